''' <summary>
''' Converts single music files through the main form and checks the results with ffprobe and the
''' run log. Each test queues a tone made by MakeTone and sets tag, renaming or codec options
''' through the form or the shared PrefsAll object, then runs StartProcessing. The output name,
''' codec and tags, and the encoder options written to lastrun.log, show how the options were
''' applied. The last test calls MusicTagInfo directly to read tags without converting anything.
''' </summary>
Public Class MusicTests
    ''' <summary>
    ''' The track tag "3/9" is expected to be read as track 3, as both tag tests check.
    ''' </summary>
    Private Const Tags As String = "-metadata artist=Art -metadata title=Tit -metadata album=Alb -metadata track=3/9"

    <Fact>
    Public Sub TaggedMp3BecomesAacNamedByItsTags()
        Dim form As M3.M3 = NewForm()
        AddFiles(form, MakeTone("tagged.mp3", "-c:a libmp3lame " & Tags))
        form.CheckMusicRename.Checked = True
        form.UpdatePrefs()
        ' The Music tab shows the file's tags, and the album is edited there.
        RunFor(60, Sub()
                       form.TabControl1.SelectedIndex = 1
                       form.ListBoxFiles.SelectedIndex = 0
                   End Sub)
        Assert.Equal("Art", form.TextMusicArtist.Text)
        form.TextMusicAlbum.Text = "Edited"
        ' The edit is stored only when the field's Leave handler runs, which Click invokes
        ' directly because no focus change happens here.
        Click(form, "TextMusicAlbum_Leave")
        form.ListBoxFiles.SelectedIndex = -1
        RunFor(120, AddressOf form.StartProcessing)
        ' With renaming on, the name is built as artist - track - title, and the default codec
        ' gives an .m4a file.
        Dim out As String = Path.Combine(form.TextBoxDest.Text, "Art - 3 - Tit.m4a")
        Assert.Equal("aac", Probe(out, "stream=codec_name", "a:0"))
        Assert.Equal({"Art", "Tit", "Edited", "3"}, {Probe(out, "format_tags=artist"), Probe(out, "format_tags=title"), Probe(out, "format_tags=album"), Probe(out, "format_tags=track")})
    End Sub

    <Fact>
    Public Sub TagsThatAreNoFileNameNameAFileInTheOutputFolder()
        ' A slash and a question mark in the tags become dashes; the track number the user
        ' cleared is left out of the name.
        Dim form As M3.M3 = NewForm()
        AddFiles(form, MakeTone("slash.mp3", "-c:a libmp3lame -metadata artist=AC/DC -metadata title=Why? -metadata track=3"))
        form.CheckMusicRename.Checked = True
        form.UpdatePrefs()
        ' Codec 0 is MP3, so the output keeps the .mp3 extension.
        CType(GetShared("PrefsAll"), M3.M3.Preferences).iMusicCodec = 0
        RunFor(60, Sub() form.ListBoxFiles.SelectedIndex = 0)
        form.TextMusicTrack.Text = ""
        RunFor(10, Sub() Click(form, "TextMusicTrack_Leave"))
        form.ListBoxFiles.SelectedIndex = -1
        RunFor(120, AddressOf form.StartProcessing)
        ' Comparing the whole folder listing also proves that exactly one file was written, with
        ' no track number in its name.
        Assert.Equal({"AC-DC - Why-.mp3"}, Directory.GetFiles(form.TextBoxDest.Text).Select(Function(f) Path.GetFileName(f)).ToArray())
    End Sub

    <Fact>
    Public Sub BitrateChoosesTheEncoderQuality()
        ' Codec 0 is MP3 (lame), 1 LC-AAC, 2 HE-AAC (Nero); then VBR (0) or CBR (1), bitrate.
        Dim cases(,) As Object = {{0, 0, 128, "-V 5 --vbr-new"}, {0, 1, 160, "--cbr -b 160"}, {1, 0, 96, "-q 0.35 -ignorelength"}, {2, 1, 64, "-cbr 64000 -he"}}
        ' Each case starts a new form on a new user folder, so lastrun.log holds only that case's
        ' run.
        For c As Integer = 0 To cases.GetLength(0) - 1
            Dim form As M3.M3 = NewForm()
            AddFiles(form, MakeTone("plain.wav", ""))
            Dim prefs As M3.M3.Preferences = CType(GetShared("PrefsAll"), M3.M3.Preferences)
            ' The Object cells convert on assignment; CBool turns 0 into VBR and 1 into CBR.
            prefs.iMusicCodec = cases(c, 0)
            prefs.bMusicCBR = CBool(cases(c, 1))
            prefs.iMusicBitrate = cases(c, 2)
            RunFor(120, AddressOf form.StartProcessing)
            Assert.Contains(CStr(cases(c, 3)), File.ReadAllText(CStr(GetShared("Userdir")) & "lastrun.log"))
            Assert.True(File.Exists(Path.Combine(form.TextBoxDest.Text, If(cases(c, 0) = 0, "plain.mp3", "plain.m4a"))))
        Next
    End Sub

    <Fact>
    Public Sub TagsAreReadFromBothReports()
        ' MP3 tags come from tag.exe, MP4 tags from mediainfo -f.
        For Each name As String In {"tagged.mp3", "tagged.m4a"}
            Dim form As M3.M3 = NewForm()
            AddFiles(form, MakeTone(name, If(name.EndsWith(".mp3"), "-c:a libmp3lame ", "-c:a aac ") & Tags))
            Dim f As M3.M3.File = CType(GetShared("Files"), M3.M3.File())(0)
            ' MusicTagInfo runs on the queued File object itself, with no conversion.
            RunFor(60, AddressOf f.MusicTagInfo)
            Assert.Equal({"Art", "Tit", "Alb", "3"}, {f.strArtist, f.strTitle, f.strAlbum, CStr(f.iTrackNumber)})
        Next
    End Sub
End Class
