''' <summary>
''' Checks the CD path end to end. A temp folder is built to look like an audio CD, and DialogCD is
''' answered with titles for three of its four tracks. The queued tracks are then converted twice,
''' to .m4a and to .mp3. MakeCD must run before the dialog reads the folder, and the dialog's answer
''' is registered before AddCD runs. Each output's tags and duration are then read back.
''' </summary>
Public Class CdTests
    ''' <summary>
    ''' The CD drive stand-in: a folder holding four tracks as Windows shows them (TrackNN.cda: a
    ''' RIFF CDDA header with the track number at byte 22 and the length in 1/75 s at byte 32) and
    ''' their audio beside them.
    ''' </summary>
    Private Shared Function MakeCD() As String
        ' The folder is reused between runs, since CreateDirectory leaves an existing one in
        ' place, and the audio is made only when it is missing.
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "m3media", "cd")).FullName
        For t As Integer = 1 To 4
            Dim name As String = Path.Combine(dir, "Track" & Format(t, "00"))
            ' Track t is a 300·t Hz stereo tone lasting 2 + t seconds, so track 1 runs 3 s and
            ' track 4 runs 6 s.
            If Not File.Exists(name & ".wav") Then Run("ffmpeg", "-v error -y -f lavfi -i sine=frequency=" & 300 * t & ":duration=" & 2 + t & " -ac 2 -ar 44100 """ & name & ".wav""")
            Dim cda(43) As Byte
            Text.Encoding.ASCII.GetBytes("RIFF").CopyTo(cda, 0)
            BitConverter.GetBytes(36).CopyTo(cda, 4)
            Text.Encoding.ASCII.GetBytes("CDDAfmt ").CopyTo(cda, 8)
            BitConverter.GetBytes(24).CopyTo(cda, 16)
            BitConverter.GetBytes(CShort(1)).CopyTo(cda, 20)
            BitConverter.GetBytes(CShort(t)).CopyTo(cda, 22)
            ' The length is in 1/75 s sectors, matching the tone: track 3 writes 375, which
            ' DialogCD divides by 75 to list 0:05.
            BitConverter.GetBytes((2 + t) * 75).CopyTo(cda, 32)
            File.WriteAllBytes(name & ".cda", cda)
        Next
        Return dir
    End Function

    <Fact>
    Public Sub TickedTracksRipAndConvertWithTheirTitles()
        Dim form As M3.M3 = NewForm()
        form.CheckMusicRename.Checked = True
        form.UpdatePrefs()
        Dim cd As String = MakeCD()
        Dim listed As New List(Of String)
        AnswerDialog(Of M3.DialogCD)(Sub(d) OnUI(d, Sub()
                                                        d.ComboDrive.Text = cd
                                                        d.ButtonRead.PerformClick()
                                                        d.TextArtist.Text = "Band"
                                                        d.TextAlbum.Text = "Record"
                                                        ' Each track is selected before its title is typed,
                                                        ' because TextTitle's change handler writes to the
                                                        ' selected track.
                                                        For i As Integer = 0 To 2
                                                            d.ListTracks.SelectedIndex = i
                                                            d.TextTitle.Text = "Song " & i + 1
                                                            d.ListTracks.SetItemChecked(i, True)
                                                        Next
                                                        ' The list is copied while the dialog is still open,
                                                        ' before OK closes it.
                                                        listed.AddRange(d.ListTracks.Items.Cast(Of String)())
                                                        d.OK_Button.PerformClick()
                                                    End Sub))
        RunFor(60, AddressOf form.AddCD)
        Assert.Equal({"Track 01 (0:03)", "Track 02 (0:04)", "Track 03 (0:05)", "Track 04 (0:06)"}, listed)
        ' Only the three ticked tracks are queued; track 04 stays unticked.
        Assert.Equal({" [CD] Band - Song 1", " [CD] Band - Song 2", " [CD] Band - Song 3"}, form.ListBoxFiles.Items.Cast(Of String)().ToArray())
        ' One batch to AAC, then one to MP3.
        For Each ext As String In {".m4a", ".mp3"}
            ' The second pass sets the shared preferences' music codec to 0, which is expected to
            ' give .mp3.
            If ext = ".mp3" Then CType(GetShared("PrefsAll"), M3.M3.Preferences).iMusicCodec = 0
            RunFor(240, AddressOf form.StartProcessing)
            For t As Integer = 1 To 3
                Dim out As String = Path.Combine(form.TextBoxDest.Text, "Band - " & t & " - Song " & t & ext)
                ' The track tag may carry a total after a slash, so only the part before it is
                ' compared.
                Assert.Equal({"Band", "Song " & t, "Record", CStr(t)}, {Probe(out, "format_tags=artist"), Probe(out, "format_tags=title"), Probe(out, "format_tags=album"), Probe(out, "format_tags=track").Split("/"c)(0)})
                ' Each output must last within half a second of its tone: track 2 lasts 4 s, so
                ' 3.5 to 4.5 is accepted.
                Assert.InRange(Double.Parse(Probe(out, "format=duration"), Globalization.CultureInfo.InvariantCulture), 1.5 + t, 2.5 + t)
            Next
        Next
    End Sub
End Class
