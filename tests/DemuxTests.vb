''' <summary>
''' Checks the sources that are split into streams before conversion: MPEG with MP2 or AC3 audio,
''' Matroska and OGM files with a chosen audio track, and a recording converted with and without
''' commercial cutting. Queue makes a form with the Phone QVGA profile, adds one file and sets the
''' shared n to 0; Convert then runs StartProcessing and checks the MP4 it leaves. For MKV and OGM
''' the DialogDemux answer must be registered before GetMKVTracks or GetOGMTracks runs, since that
''' answer picks the track. The tools used are checked by their names in lastrun.log.
''' </summary>
Public Class DemuxTests
    Private Shared Function Convert(ByVal form As M3.M3, ByVal src As String) As String
        RunFor(240, AddressOf form.StartProcessing)
        Dim out As String = Path.Combine(form.TextBoxDest.Text, Path.GetFileNameWithoutExtension(src) & ".mp4")
        ' Every source here ends as 320x240 with AAC audio under the QVGA profile.
        Assert.Equal("320,240", Probe(out, "stream=width,height"))
        Assert.Equal("aac", Probe(out, "stream=codec_name", "a:0"))
        Return out
    End Function

    Private Shared Function Queue(ByVal src As String) As M3.M3
        Dim form As M3.M3 = NewForm()
        SelectProfile(form, "Phone QVGA 320x240")
        AddFiles(form, src)
        SetShared("n", 0)
        Return form
    End Function

    <Fact>
    Public Sub MpegIsIndexedWithItsAudio()
        ' MP2 audio is demuxed as .mpa; an MPEG with AC3 audio is relabelled .vob and demuxed as .ac3.
        For Each media As String() In {New String() {"mp2.mpg", "-c:a mp2"}, New String() {"ac3.mpg", "-c:a ac3 -f vob"}}
            Dim src As String = MakeMedia(media(0), 8, "-c:v mpeg2video -b:v 2M -ar 48000 " & media(1))
            Dim form As M3.M3 = Queue(src)
            Convert(form, src)
            ' The log must show dgindex.exe for both audio kinds.
            Assert.Contains("dgindex.exe", File.ReadAllText(CStr(GetShared("Userdir")) & "lastrun.log"))
        Next
    End Sub

    <Fact>
    Public Sub MkvTrackChoiceIsDemuxed()
        ' The file holds one H.264 video, an AAC track titled First, a Vorbis track titled Second
        ' and an SRT subtitle.
        Dim src As String = MakeMedia("tracks.mkv", 8, "-f lavfi -i sine=frequency=880:duration=8 -i """ & SubtitleFile() & """ -map 0:v -map 1:a -map 2:a -map 3:s -c:v libx264 -c:a:0 aac -c:a:1 libvorbis -metadata:s:a:0 title=First -metadata:s:a:1 title=Second -c:s srt")
        Dim form As M3.M3 = Queue(src)
        AnswerDialog(Of M3.DialogDemux)(Sub(d) OnUI(d, Sub()
                                                            ' Index 1 picks the second audio track, stream 3, as
                                                            ' the asserts below check.
                                                            d.ComboBox2.SelectedIndex = 1
                                                            d.OK_Button.PerformClick()
                                                        End Sub))
        RunFor(60, AddressOf form.GetMKVTracks)
        Dim list As M3.M3.DemuxStreamList = form.theDemuxList
        ' Streams are numbered from 1 in file order: video, the two audio tracks, then the
        ' subtitle.
        Assert.Equal({1, 2, 3, 4}, {list.Video(0).stream, list.Audio(0).stream, list.Audio(1).stream, list.Subtitle(0).stream})
        Assert.Equal({"First", "Second"}, {list.Audio(0).name, list.Audio(1).name})
        Dim f As M3.M3.File = CType(GetShared("Files"), M3.M3.File())(0)
        ' The file takes video 1, the chosen audio 3 and subtitle 4.
        Assert.Equal({1, 3, 4}, {f.iDemuxVidTrack, f.iDemuxAudTrack, f.iDemuxSubTrack})
        Convert(form, src)
        ' The second audio track (Vorbis) was extracted, and the subtitle reached the script.
        Assert.EndsWith(".ogg.wav", f.strDemuxAudTrack)
        Assert.EndsWith(".srt", f.strSubs)
    End Sub

    <Fact>
    Public Sub OgmTracksAreDemuxed()
        ' English audio is a 440 Hz tone, German 1200 Hz; German is chosen.
        Dim src As String = MakeMedia("voices.ogm", 8, "-f lavfi -i sine=frequency=1200:duration=8 -map 0:v -map 1:a -map 2:a -c:v libtheora -q:v 6 -c:a libvorbis -metadata:s:a:0 language=eng -metadata:s:a:1 language=ger -f ogg")
        Dim form As M3.M3 = Queue(src)
        AnswerDialog(Of M3.DialogDemux)(Sub(d) OnUI(d, Sub()
                                                            ' The track is chosen by its language label rather
                                                            ' than by its position.
                                                            d.ComboBox2.SelectedIndex = d.ComboBox2.Items.IndexOf("ger")
                                                            d.OK_Button.PerformClick()
                                                        End Sub))
        RunFor(60, AddressOf form.GetOGMTracks)
        Dim out As String = Convert(form, src)
        ' German passes when its band is more than 10 dB louder than English's, for example -20 dB
        ' against -35 dB.
        Assert.True(Level(out, 1200) > Level(out, 440) + 10, "the German track is converted")
    End Sub

    <Fact>
    Public Sub RecordingConvertsWithAndWithoutCuttingCommercials()
        ' The recording is MPEG-2 video with MP2 audio in a transport stream named .dvr-ms.
        Dim src As String = MakeMedia("show.dvr-ms", 8, "-c:v mpeg2video -b:v 2M -c:a mp2 -ar 48000 -f mpegts")
        For Each cut As Boolean In {False, True}
            Dim form As M3.M3 = Queue(src)
            form.CheckDVRMStool.Checked = cut
            Convert(form, src)
            ' DVRMStoMPEG.exe appears in the log only when cutting is checked.
            Assert.Equal(cut, File.ReadAllText(CStr(GetShared("Userdir")) & "lastrun.log").Contains("DVRMStoMPEG.exe"))
            ' The recording is described through a script, with the size of the clip it loads.
            Dim f As M3.M3.File = CType(GetShared("Files"), M3.M3.File())(0)
            Assert.Equal({640, 480}, {f.iSourceWidth, f.iSourceHeight})
        Next
    End Sub

    Private Shared Function SubtitleFile() As String
        Dim srt As String = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "m3media")).FullName, "subs.srt")
        ' The file holds one cue, shown from 0.5 s to 5 s.
        File.WriteAllText(srt, "1" & vbLf & "00:00:00,500 --> 00:00:05,000" & vbLf & "Hello Phone" & vbLf & vbLf)
        Return srt
    End Function

    ''' <summary>The RMS level (dB) of the output's audio around one frequency.</summary>
    Private Shared Function Level(ByVal file As String, ByVal frequency As Integer) As Double
        ' A 100 Hz band around the frequency is measured. With reset=0, each printed RMS value
        ' covers all the audio so far, so the text after the last = is the level of the whole
        ' track.
        Dim levels() As String = Run("ffmpeg", "-v error -i """ & file & """ -vn -af ""bandpass=f=" & frequency & ":width_type=h:w=100,astats=metadata=1:reset=0,ametadata=print:key=lavfi.astats.Overall.RMS_level:file=-"" -f null -").Trim().Split("="c)
        Return Double.Parse(levels(levels.Length - 1), Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
