''' <summary>
''' Checks that preferences survive SavePrefs and LoadPrefs and that the form keeps them steady
''' under edits that should change nothing. The tests work on the shared PrefsAll object and the
''' form's controls, calling UpdatePrefs or a Leave handler as a user's edit would.
''' </summary>
Public Class PrefsTests
    <Fact>
    Public Sub SavedPrefsComeBackWithTheirVersion()
        Dim dir As String = NewUserdir()
        Dim saved As New M3.M3.Preferences
        ' The values include a space, an equals sign and an empty string, all of which must come
        ' back unchanged.
        saved.strOutPath = dir & "\out put"
        saved.iProfile = 2
        saved.bNormal = True
        saved.iMusicNormalDb = 92
        saved.strDVRMStoolPath = "C:\a=b"
        saved.strTempPath = dir
        saved.strProfName = "2"
        saved.strRecPath = ""
        saved.SavePrefs()

        ' Clearing PrefsVersion shows that LoadPrefs itself sets it.
        SetShared("PrefsVersion", Nothing)
        Dim loaded As New M3.M3.Preferences
        loaded.LoadPrefs()

        ' Every public field is compared, so a field added to Preferences is checked without
        ' changing this test.
        For Each f As Reflection.FieldInfo In GetType(M3.M3.Preferences).GetFields()
            Assert.Equal(f.GetValue(saved), f.GetValue(loaded))
        Next
        Assert.Equal("898", GetShared("PrefsVersion"))
    End Sub

    <Fact>
    Public Sub OddInputLeavesThePreferencesAsTheyWere()
        ' Keeping the aspect of a file without a picture keeps the profile's height.
        Dim form As M3.M3 = NewForm()
        AddFiles(form, MakeTone("plain.wav", ""))
        ' Index 3 is the aspect-keeping setting named above; selecting the picture-less file with
        ' it must finish within RunFor without throwing.
        form.ComboAdvVidWide.SelectedIndex = 3
        form.UpdatePrefs()
        RunFor(60, Sub() form.ListBoxFiles.SelectedIndex = 0)
        ' An emptied field applies nothing.
        RunFor(60, Sub() form.ListBoxFiles.SelectedIndex = -1)
        Dim before As Object = GetShared("PrefsAll")
        form.TextSplitTime.Text = ""
        form.UpdatePrefs()
        ' Assert.Same requires the very same Preferences object, not merely an equal one.
        Assert.Same(before, GetShared("PrefsAll"))
    End Sub

    <Fact>
    Public Sub TypedAudioBitrateKeepsTheCodecCap()
        ' HE-AAC (codec 1) goes to 96 kbps at most, as the slider keeps it.
        Dim form As M3.M3 = NewForm()
        form.ComboVidACodec.SelectedIndex = 1
        form.TextBoxVidABitrate.Text = "128"
        Click(form, "TextBoxVidABitrate_Leave")
        ' The codec stays HE-AAC and the slider stops at its 96 kbps cap.
        Assert.Equal({96, 1}, {form.TrackVidABitrate.Value, form.ComboVidACodec.SelectedIndex})
        Assert.Equal("96", form.TextBoxVidABitrate.Text)
    End Sub

    <Fact>
    Public Sub RestoredPhoneIsTheOneUsed()
        Dim form As M3.M3 = NewForm()
        SelectProfile(form, "Phone VGA 640x480")
        CType(GetShared("PrefsAll"), M3.M3.Preferences).SavePrefs()
        ' A new start on the same user folder converts with the phone it shows.
        form = StartForm()
        Assert.Equal("Phone VGA 640x480", form.ComboProfiles.Text)
        AddFiles(form, MakeMedia("xvid-mp3.avi", 8, "-c:v mpeg4 -vtag XVID -b:v 800k -c:a libmp3lame -b:a 128k"))
        RunFor(180, AddressOf form.StartProcessing)
        ' The 640x480 source must come out at the chosen phone's 640x480.
        Assert.Equal("640,480", Probe(Path.Combine(form.TextBoxDest.Text, "xvid-mp3.mp4"), "stream=width,height"))
    End Sub
End Class
