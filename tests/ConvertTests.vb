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
        Assert.InRange(Double.Parse(Probe(out, "format=duration", "a:0"), Globalization.CultureInfo.InvariantCulture), 7.5, 8.5)
        ' The log handed to the user shows the script.
        Assert.Contains("LanczosResize(320,240)", File.ReadAllText(CStr(GetShared("Userdir")) & "lastrun.log"))
    End Sub
End Class
