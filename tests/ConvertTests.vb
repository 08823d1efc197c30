''' <summary>
''' Converts generated clips with the phone profiles through a whole StartProcessing run and probes
''' the outputs. One AVI becomes a 320x240 MP4 with AAC audio, and two sources with different frame
''' rates become 640x480 files.
''' </summary>
Public Class ConvertTests
    <Fact>
    Public Sub AviBecomesPhoneMp4()
        Dim form As M3.M3 = NewForm()
        SelectProfile(form, "Phone QVGA 320x240")
        Dim src As String = MakeMedia("xvid-mp3.avi", 8, "-c:v mpeg4 -vtag XVID -b:v 800k -c:a libmp3lame -b:a 128k")
        AddFiles(form, src)
        RunFor(180, AddressOf form.StartProcessing)
        Dim out As String = Path.Combine(form.TextBoxDest.Text, "xvid-mp3.mp4")
        Assert.Equal("320,240", Probe(out, "stream=width,height"))
        Assert.Equal("aac", Probe(out, "stream=codec_name", "a:0"))
        ' The 8 s source must give an output lasting 7.5 to 8.5 s.
        Assert.InRange(Double.Parse(Probe(out, "format=duration", "a:0"), Globalization.CultureInfo.InvariantCulture), 7.5, 8.5)
        ' The log handed to the user shows the script.
        Assert.Contains("LanczosResize(320,240)", File.ReadAllText(CStr(GetShared("Userdir")) & "lastrun.log"))
    End Sub

    <Fact>
    Public Sub EachFileKeepsItsOwnRate()
        ' A 15 fps source is not raised to the profile's 25 fps; the 25 fps file after it keeps 25.
        Dim form As M3.M3 = NewForm()
        SelectProfile(form, "Phone VGA 640x480")
        AddFiles(form, MakeMedia("slow.3gp", 8, "-r 15 -c:v mpeg4 -c:a aac -ar 22050"), MakeMedia("xvid-mp3.avi", 8, "-c:v mpeg4 -vtag XVID -b:v 800k -c:a libmp3lame -b:a 128k"))
        RunFor(240, AddressOf form.StartProcessing)
        For Each result As String() In {New String() {"slow.mp4", "15/1"}, New String() {"xvid-mp3.mp4", "25/1"}}
            ' Frame rates are read as fractions: 15/1 for the 15 fps source and 25/1 for the XVID
            ' file after it.
            Assert.Equal("640,480," & result(1), Probe(Path.Combine(form.TextBoxDest.Text, result(0)), "stream=width,height,r_frame_rate"))
        Next
    End Sub
End Class
