Public Class PrefsTests
    <Fact>
    Public Sub SavedPrefsComeBackWithTheirVersion()
        Dim dir As String = NewUserdir()
        Dim saved As New M3.M3.Preferences
        saved.strOutPath = dir & "\out put"
        saved.iProfile = 2
        saved.bNormal = True
        saved.iMusicNormalDb = 92
        saved.strDVRMStoolPath = "C:\a=b"
        saved.strTempPath = dir
        saved.strProfName = "2"
        saved.strRecPath = ""
        saved.SavePrefs()

        SetShared("PrefsVersion", Nothing)
        Dim loaded As New M3.M3.Preferences
        loaded.LoadPrefs()

        For Each f As Reflection.FieldInfo In GetType(M3.M3.Preferences).GetFields()
            Assert.Equal(f.GetValue(saved), f.GetValue(loaded))
        Next
        Assert.Equal("898", GetShared("PrefsVersion"))
    End Sub
End Class
