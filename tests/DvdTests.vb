''' <summary>
''' Drives the DVD import from start to finish against a disc folder that MakeDisc builds. AddTitles
''' answers the two dialogs that form.addDVD opens. It collects the title list that DialogDVD shows
''' and lets each test tick titles and pick audio or subtitles before OK. The queued titles then sit
''' in M3's shared Files array, which Queued reads back. One test converts the titles and checks the
''' output files, the run log and a frame's brightness, and the other checks the fields read from
''' the disc's IFO files.
''' </summary>
Public Class DvdTests
    ''' <summary>
    ''' Add DVD Title as a user runs it with no disc in a drive: DialogDVD closes with No, the
    ''' folder is given in DialogDVDpath (Retry), and DialogDVD lists the folder's titles.
    ''' </summary>
    Private Shared Function AddTitles(ByVal form As M3.M3, ByVal choose As Action(Of M3.DialogDVD)) As String()
        ' MakeDisc reuses the disc folder once it is built, so only the first call runs ffmpeg,
        ' spumux and dvdauthor.
        Dim disc As String = MakeDisc()
        ' Resets the shared tempDVDPath, which an earlier test in the same process may have left
        ' set.
        SetShared("tempDVDPath", Nothing)
        Dim listed As New List(Of String)
        ' Both watchers start before addDVD runs, because addDVD blocks while its dialogs are
        ' open. The disc folder is written straight into DialogDVDpath's private shared DVDpath
        ' field before OK is clicked.
        AnswerDialog(Of M3.DialogDVDpath)(Sub(d) OnUI(d, Sub()
                                                              GetType(M3.DialogDVDpath).GetField("DVDpath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, disc)
                                                              d.OK_Button.PerformClick()
                                                          End Sub))
        AnswerDialog(Of M3.DialogDVD)(Sub(d) OnUI(d, Sub()
                                                         ' Titles are copied before choose runs, so the
                                                         ' returned list is what the dialog first showed.
                                                         For Each item As Object In d.ListTitles.Items
                                                             listed.Add(CStr(item))
                                                         Next
                                                         choose(d)
                                                         d.OK_Button.PerformClick()
                                                     End Sub))
        ' If either dialog is never answered, addDVD does not return and RunFor fails after 60
        ' seconds.
        RunFor(60, AddressOf form.addDVD)
        Return listed.ToArray()
    End Function

    Private Shared Function Queued() As M3.M3.File()
        Return CType(GetShared("Files"), M3.M3.File())
    End Function

    <Fact>
    Public Sub TitleWithSecondAudioAndSubtitlesConverts()
        Dim form As M3.M3 = NewForm()
        SelectProfile(form, "Phone QVGA 320x240")
        Dim subs() As String = Nothing
        AddTitles(form, Sub(d)
                            d.ListTitles.SetItemChecked(0, True)
                            d.ListTitles.SetItemChecked(1, True)
                            ' Title 1 is selected so that the audio and subtitle choices below are
                            ' made for it, which the log checks later rely on.
                            d.ListTitles.SelectedIndex = 0
                            d.ComboAudio.SelectedIndex = 1
                            ' Subtitle names are captured before index 1 is chosen; MakeDisc
                            ' authors English first and German second, shown as "0: en" and "1:
                            ' de".
                            subs = d.ComboSubs.Items.Cast(Of String)().ToArray()
                            d.ComboSubs.SelectedIndex = 1
                            d.CheckSubs.Checked = True
                        End Sub)
        Assert.Equal({"0: en", "1: de"}, subs)
        Assert.Equal({"[DVD] DISC - Title 1", "[DVD] DISC - Title 2"}, form.ListBoxFiles.Items.Cast(Of String)().ToArray())
        RunFor(300, AddressOf form.StartProcessing)
        For Each title As String In {"DISC - Title 1", "DISC - Title 2"}
            Dim out As String = Path.Combine(form.TextBoxDest.Text, title & ".mp4")
            Assert.Equal("aac", Probe(out, "stream=codec_name", "a:0"))
        Next
        ' Title 1 went through its second (French) audio stream and its subtitles.
        Dim log As String = File.ReadAllText(CStr(GetShared("Userdir")) & "lastrun.log")
        ' IfoFilesGiveTheTitles finds title 1's first audio stream as 80, and with ComboAudio at
        ' index 1 the log is expected to name 81.
        Assert.Contains("-TN=81", log)
        Assert.Contains("RunVobSub.exe", log)
        ' The title's audio is normalised and its picture resized to its aspect before they are dubbed.
        Assert.Contains("audio = normalize(audio)", log)
        ' A 720-wide picture at 16:9 gives 720 × 9 / 16 = 405 rows, and the log is expected to
        ' show 404.
        Assert.Contains("video = BilinearResize(video,720,404)", log)
        ' The German subtitle (the bar at the top) is burned in, not the English one (at the bottom).
        Dim frame As String = Path.Combine(form.TextBoxDest.Text, "DISC - Title 1.mp4")
        ' In the 576-row source the German bar is at y = 40, inside the top quarter, and the
        ' English bar at y = 480, inside the bottom quarter from row 432. The frame at 2.5 s falls
        ' within the 1 to 4 s the subtitles are shown, so the top quarter must be brighter by more
        ' than 10.
        Assert.True(Brightness(frame, "0") > Brightness(frame, "ih*3/4") + 10, "the German subtitle is shown, the English one not")
    End Sub

    ''' <summary>The mean luma of a quarter of the frame at 2.5 s, from the given row down.</summary>
    Private Shared Function Brightness(ByVal file As String, ByVal y As String) As Double
        ' crop keeps the full width and a quarter of the height starting at row y, an ffmpeg
        ' expression such as "0" or "ih*3/4"; signalstats measures that strip and metadata=print
        ' writes its YAVG line to standard output.
        Dim stats As String = Run("ffmpeg", "-v error -ss 2.5 -i """ & file & """ -frames:v 1 -vf ""crop=iw:ih/4:0:" & y & ",signalstats,metadata=print:key=lavfi.signalstats.YAVG:file=-"" -f null -")
        ' The number runs from just after "YAVG=" up to the next line feed. It is parsed with the
        ' invariant culture so that a decimal point reads the same in any locale.
        Return Double.Parse(stats.Substring(stats.IndexOf("YAVG=") + 5).Split(ChrW(10))(0), Globalization.CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub IfoFilesGiveTheTitles()
        Dim form As M3.M3 = NewForm()
        Dim listed() As String = AddTitles(form, Sub(d)
                                                      d.ListTitles.SetItemChecked(0, True)
                                                      d.ListTitles.SetItemChecked(1, True)
                                                  End Sub)
        ' The lengths 6 and 4 s match the durations MakeDisc gives the two titles, and "DISC" is
        ' the folder name it authors into.
        Assert.Equal({"DISC - Title 1  (00:00:06)", "DISC - Title 2  (00:00:04)"}, listed)
        Dim one As M3.M3.DVDFile = Queued()(0).DVD, two As M3.M3.DVDFile = Queued()(1).DVD
        ' Title 1's first audio (English AC3) and title 2's only audio (German MPEG) are reported
        ' as shown, with the title set number as two digits.
        Assert.Equal({"01", "80", "en", "ac3"}, {one.strVTS, one.strAudioStream, one.strAudioLang, one.strAudioCodec})
        Assert.Equal({"02", "C0", "de", "mpa"}, {two.strVTS, two.strAudioStream, two.strAudioLang, two.strAudioCodec})
        Assert.Equal({720, 576, 2, 1, 6}, {one.iResX, one.iResY, one.iAudioChans, one.PGC, one.Length})
        ' The third argument is the number of decimal places compared, so the aspects must match
        ' 1.778 and 1.333.
        Assert.Equal(16 / 9, one.fAspect, 3)
        Assert.Equal(4 / 3, two.fAspect, 3)
        Assert.Equal(25.0, one.fFps)
        Assert.Equal({"VTS_01_1.VOB"}, one.vobs)
        ' No subtitle was ticked in this test, so the title is queued without subtitles.
        Assert.False(one.bUseSubs)
        Assert.True(CBool(GetShared("PrefsAll").bCSS) = False)
    End Sub
End Class
