''' <summary>
''' Checks that profiles written by SaveProfile are read back by loadprofiles, and that
''' PopulateProfiles drops a profile whose file is gone. The first test builds a Profile in memory
''' and saves it as the only entry of the shared profiles array. It then moves the file to a new
''' folder and loads it from there.
''' </summary>
Public Class ProfileTests
    <Fact>
    Public Sub SavedProfileReadsBack()
        Dim p As New M3.M3.Profile
        ' A unique name keeps the saved file from clashing with one already on the desktop.
        p.strName = "Test Phone " & Guid.NewGuid.ToString("N")
        p.bXvid = True : p.bHeaac2 = True
        p.cXvid.iMaxbit = 700 : p.cX264.iMaxfps = 24
        p.cVidHQ.iResx = 320 : p.cVidHF.iFps = 25 : p.cVidSS.iAbit = 48
        p.bXvidsmooth = 1 : p.iSplit = 10 : p.bMuxer = 1
        p.cMusST.iCod = 2 : p.cMusSS.iBit = 64
        SetShared("profiles", New M3.M3.Profile() {p})
        SetShared("Pn", 0)
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

        Using form As New M3.M3
            form.SaveProfile()
            Dim dir As String = NewUserdir()
            ' SaveProfile writes the profile's name plus .m3p to the desktop, so the file is moved
            ' into a new folder before loading.
            File.Move(Path.Combine(desktop, p.strName & ".m3p"), Path.Combine(dir, p.strName & ".m3p"))
            SetShared("profiles", Nothing)
            form.loadprofiles(dir)
        End Using

        Dim q As M3.M3.Profile = CType(GetShared("profiles"), M3.M3.Profile())(0)
        Assert.Equal(p.strName, q.strName)
        ' Flags that were never set must come back False.
        Assert.Equal({True, False, False, False, False, True}, {q.bXvid, q.bX264, q.bMp3, q.bLcaac, q.bHeaac, q.bHeaac2})
        Assert.Equal({700, 24, 320, 25, 48, 1, 10, 1, 2, 64}, {q.cXvid.iMaxbit, q.cX264.iMaxfps, q.cVidHQ.iResx, q.cVidHF.iFps, q.cVidSS.iAbit, q.bXvidsmooth, q.iSplit, q.bMuxer, q.cMusST.iCod, q.cMusSS.iBit})
    End Sub

    <Fact>
    Public Sub ListReloadsAfterTheChosenProfileIsGone()
        Dim form As M3.M3 = NewForm()
        Dim mine As String = CStr(GetShared("Userdir")) & "Profiles\Mine.m3p"
        ' A copy of a shipped profile under a new name can be deleted without touching the shipped
        ' file.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Profiles", "Phone VGA 640x480.m3p"), mine)
        RunFor(60, AddressOf form.PopulateProfiles)
        ' The list shows the profile file's name without its extension.
        SelectProfile(form, "Mine")
        File.Delete(mine)
        RunFor(60, AddressOf form.PopulateProfiles)
        Assert.DoesNotContain("Mine", form.ComboProfiles.Items.Cast(Of String)())
    End Sub
End Class
