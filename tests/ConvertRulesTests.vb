''' <summary>
''' Checks how a queued File reads its source and builds its AviSynth script. Queued adds a
''' generated clip, sets the shared n to 0 and runs MediaInfo on the first queued File. Script then
''' has that File write temp.avs so its lines can be searched. The tests cover reading .avi and .flv
''' sources, the length read back from a script, crop sizes, and the widescreen, trim and frame-rate
''' lines of the script.
''' </summary>
Public Class ConvertRulesTests
    Private Shared Function Queued(ByVal form As M3.M3, ByVal src As String) As M3.M3.File
        AddFiles(form, src)
        SetShared("n", 0)
        Dim f As M3.M3.File = CType(GetShared("Files"), M3.M3.File())(0)
        RunFor(60, AddressOf f.MediaInfo)
        Return f
    End Function

    Private Shared Function Script(ByVal f As M3.M3.File) As String()
        RunFor(60, Sub() f.WriteAVS(False))
        Return File.ReadAllLines(Path.Combine(f.Prefs.strTempPath, "temp.avs"))
    End Function

    <Fact>
    Public Sub MediaInfoReadsBothReportLayouts()
        ' .avi is read from the mediainfo report, .flv from ffmpeg's description.
        For Each name As String In {"xvid-mp3.avi", "flv-mp3.flv"}
            Dim form As M3.M3 = NewForm()
            Dim args As String = If(name.EndsWith(".flv"), "-c:v flv1 -c:a libmp3lame -ar 44100", "-c:v mpeg4 -vtag XVID -b:v 800k -c:a libmp3lame -b:a 128k")
            Dim f As M3.M3.File = Queued(form, MakeMedia(name, 8, args))
            ' The sample rate is expected in kHz, so 44100 Hz reads as 44.
            Assert.Equal({8, 640, 480, 44}, {f.iSourceLength, f.iSourceWidth, f.iSourceHeight, f.iSourceAudSamplerate})
            Assert.Equal(25.0, f.fSourceFps)
            ' The aspect is compared to three decimal places, so 1.333 matches.
            Assert.Equal(4 / 3, f.fSourceAspect, 3)
            Assert.True(f.bHasVideo And f.bHasAudio)
            Assert.Contains("mp", LCase(f.strSourceAudCodec))
        Next
    End Sub

    <Fact>
    Public Sub LengthFromTheScriptLeavesNoReportBehind()
        ' The next file read through ffmpeg's description is described by its own report.
        Dim form As M3.M3 = NewForm()
        Dim f As M3.M3.File = Queued(form, MakeMedia("xvid-mp3.avi", 8, "-c:v mpeg4 -vtag XVID -b:v 800k -c:a libmp3lame -b:a 128k"))
        Script(f)
        RunFor(60, AddressOf f.DurationFromAVS)
        Assert.Equal(8, f.iSourceLength)
        AddFiles(form, MakeMedia("small.mpg", 4, "-s 320x240 -c:v mpeg2video -c:a mp2 -ar 48000"))
        Dim g As M3.M3.File = CType(GetShared("Files"), M3.M3.File())(1)
        RunFor(60, AddressOf g.MediaInfo)
        ' The second file must show its own 4 s and 320x240, not the 8 s and 640x480 of the first.
        Assert.Equal({4, 320, 240}, {g.iSourceLength, g.iSourceWidth, g.iSourceHeight})
    End Sub

    <Fact>
    Public Sub CropsMakeWideSourcesFourByThree()
        Dim f As New M3.M3.File("DVD")
        f.iSourceWidth = 720 : f.iSourceHeight = 480
        f.ComputeCrops()
        ' At 720x480 the 4:3 width is 640, so 80 columns go, 40 per side.
        Assert.Equal({40, 60, 100}, {f.iCropH, f.iCropVl, f.iCropHl})
        ' A DVD takes its height from the aspect: 720 / (16/9) = 405.
        f.bIsDVD = True : f.fSourceAspect = 16 / 9
        f.ComputeCrops()
        ' At height 405 the 4:3 width is 540, so 180 columns go, 90 per side.
        Assert.Equal({90, 50, 140}, {f.iCropH, f.iCropVl, f.iCropHl})
        ' Narrower than 4:3 needs no crop.
        f.bIsDVD = False : f.iSourceWidth = 480
        f.ComputeCrops()
        Assert.Equal(0, f.iCropH)
    End Sub

    <Fact>
    Public Sub ScriptFollowsWidescreenTrimAndFps()
        Dim form As M3.M3 = NewForm()
        SelectProfile(form, "Phone QVGA 320x240")
        Dim f As M3.M3.File = Queued(form, MakeMedia("wide.mp4", 8, "-vf scale=640:360,setsar=1 -c:v libx264 -c:a aac"))
        f.ComputeCrops()
        ' There is one expected line per widescreen mode for the 640x360 source: mode 0 crops 80
        ' from each side to 480x360, mode 1 pads 60 above and below to 640x480, and mode 3 keeps
        ' 16:9 at 320x180.
        Dim expected() As String = {"Crop(80, 0, -80, 0)", "Addborders(0, 60, 0, 60)", "Crop(124, 44, -124, -44)", "LanczosResize(320,180)"}
        For mode As Integer = 0 To 3
            f.Prefs.iWidescreen = mode
            f.Prefs.iVideoResY = 240
            Assert.Contains(expected(mode), Script(f))
        Next
        ' Trim seconds become frames at the source rate; 15 fps from 25 drops frames.
        f.TrimVid.TrimStart = 2 : f.TrimVid.TrimEnd = 6
        Dim lines() As String = Script(f)
        ' A start of 2 s and an end of 6 s at 25 fps give frames 50 and 150.
        Assert.Contains("Trim(50,150)", lines)
        Assert.Contains("ChangeFPS(15)", lines)
        ' At 20 fps the script uses ConvertFPS instead of ChangeFPS.
        f.Prefs.ivideoFps = 20
        Assert.Contains("ConvertFPS(20)", Script(f))
    End Sub
End Class
