' Reads a source file's properties into the fields of File: duration in seconds, video codec,
' size, aspect, frame rate and bitrate, and audio codec, sample rate, channels and bitrate.
' MediaInfo picks one of two external tools by extension and flags. It either captures ffmpeg's
' console text through OutputParser into mediainfo.txt, or redirects the mediainfo command-line
' tool into that same file, and then parses the text line by line. If the mediainfo route yields
' no duration, MediaInfo calls itself once more with bFFMPEGinfo set so the ffmpeg route runs.
' DurationFromAVS runs the same ffmpeg capture on temp.avs and keeps only the duration.
Imports System.IO

Partial Public Class M3
    Inherits Form
    Partial Public Class File
#Region "MediaInfo"
        Public Sub MediaInfo()
            ' bInfoGenerated makes the probe run once per file. It is set near the end and cleared
            ' only for the single retry further down.
            If bInfoGenerated = False Then
                ' The tools are started by the relative paths bin\ffmpeg.exe and
                ' bin\mediainfo.exe, so the current directory must be Homedir before either runs.
                ChDir(Homedir)
                Dim bHasVideoInfo As Boolean = False
                Dim bHasAudioInfo As Boolean = False
                Dim strTmp() As String
                ' And binds tighter than Or in VB. The ffmpeg route is therefore taken for an
                ' untranscoded .flv, for any of .dat, .mpg, .mpeg, .vob or .dvr-ms whether
                ' transcoded or not, or whenever bFFMPEGinfo is set.
                If strFileExtension = ".flv" And bTranscoded = False Or strFileExtension = ".dat" Or strFileExtension = ".mpg" Or strFileExtension = ".mpeg" Or strFileExtension = ".vob" Or strFileExtension = ".dvr-ms" Or bFFMPEGinfo = True Then
                    Dim InputFile As String
                    If strFileExtension = ".dvr-ms" Then
                        ' For .dvr-ms, ffmpeg is given a small AviSynth script that opens the
                        ' source through the DirectShowSource plugin. Because the script is opened
                        ' for appending, it is deleted after the run so the next call does not add
                        ' a second copy to it.
                        Dim tw As TextWriter = System.IO.File.AppendText(Prefs.strTempPath + "\minfo.avs")
                        tw.WriteLine("LoadPlugin(""" + Homedir + "\Plugins\DirectShowSource.dll"")")
                        tw.WriteLine("DirectShowSource(""" + strSourceFile + """)")
                        tw.Close()
                        InputFile = Prefs.strTempPath + "\minfo.avs"
                    Else
                        InputFile = strSourceFile
                    End If
                    Dim myProcess As New Process()
                    Dim myProcessStartInfo As New ProcessStartInfo
                    AddHandler myProcess.OutputDataReceived, AddressOf OutputParser
                    AddHandler myProcess.ErrorDataReceived, AddressOf OutputParser
                    myProcessStartInfo.FileName = "bin\ffmpeg.exe"
                    myProcessStartInfo.UseShellExecute = False
                    myProcessStartInfo.RedirectStandardOutput = True
                    myProcessStartInfo.RedirectStandardError = True
                    myProcessStartInfo.CreateNoWindow = True
                    ' ffmpeg is told to write the input to a throwaway null.wav in the temp
                    ' folder. Only the text it prints about the input is used, and the wav is
                    ' deleted once the process has exited.
                    myProcessStartInfo.Arguments = " -i """ + InputFile + """ """ + Prefs.strTempPath + "\null.wav"""
                    myProcess.StartInfo = myProcessStartInfo
                    ' The writer is opened before the process starts and closed only after both
                    ' reads are cancelled. Both reads write to it from their own threads, so it is
                    ' synchronized.
                    oFfmpeg = TextWriter.Synchronized(System.IO.File.AppendText(Prefs.strTempPath + "\mediainfo.txt"))
                    myProcess.Start()
                    myProcess.BeginErrorReadLine()
                    myProcess.BeginOutputReadLine()
                    myProcess.WaitForExit()
                    myProcess.CancelOutputRead()
                    myProcess.CancelErrorRead()
                    oFfmpeg.Close()
                    If System.IO.File.Exists(Prefs.strTempPath + "\null.wav") = True Then
                        Kill(Prefs.strTempPath + "\null.wav")
                    End If
                    If System.IO.File.Exists(Prefs.strTempPath + "\minfo.avs") = True Then
                        Kill(Prefs.strTempPath + "\minfo.avs")
                    End If
                    ' The report is read back only after the writer is closed, so every captured
                    ' line is in the file.
                    strTmp = System.IO.File.ReadAllLines(PrefsAll.strTempPath + "\mediainfo.txt")
                    For i As Integer = 0 To strTmp.GetLength(0) - 1
                        If InStr(strTmp(i), "Duration:", CompareMethod.Text) <> 0 Then
                            Try
                                Dim strTmpArr() As String
                                strTmpArr = Split(strTmp(i), "start:")
                                ' The time is expected in characters 13 to 20 as hh:mm:ss. For
                                ' example, "00:01:23" gives 0*3600 + 1*60 + 23 = 83 seconds.
                                ' Fractions of a second after that slice are dropped.
                                strTmpArr(0) = Mid(strTmpArr(0), 13, 8)
                                ' An N/A duration leaves iSourceLength unchanged. If it is still 0
                                ' at the end, this triggers the retry with bFFMPEGinfo further
                                ' down.
                                If InStr(strTmpArr(0), "N/A") = 0 Then
                                    Dim iHours As Integer
                                    Dim iMins As Integer
                                    Dim iSecs As Integer
                                    iHours = CInt(Mid(strTmpArr(0), 1, 2))
                                    iMins = CInt(Mid(strTmpArr(0), 4, 2))
                                    iSecs = CInt(Mid(strTmpArr(0), 7, 2))
                                    iSourceLength = (iHours * 60 * 60) + (iMins * 60) + iSecs
                                End If
                            Catch ex As Exception
                                MsgBox("error retrieving media length" & vbCrLf & vbCrLf & ex.ToString)
                            End Try
                        End If
                        ' Only the first line containing Video: is parsed, so later streams cannot
                        ' overwrite the values taken from the first one.
                        If InStr(strTmp(i), "Video:", CompareMethod.Text) <> 0 And bHasVideoInfo = False Then
                            bHasVideo = True
                            bHasVideoInfo = True
                            Dim strVideoTotal() As String
                            Dim strVideoKeys() As String
                            Dim strVideoResolution() As String
                            Try
                                strVideoTotal = Split(strTmp(i), "Video:")
                                ' After the text following Video: is split on commas, field 0 is
                                ' the codec and field 2 is WxH. The bitrate and fps fields follow,
                                ' and their positions depend on whether a bitrate is present.
                                strVideoKeys = Split(strVideoTotal(1), ",")
                                strSourceVidCodec = strVideoKeys(0)
                                If strFileExtension = ".dvr-ms" Then
                                    strSourceVidCodec = "mpeg2"
                                End If
                                If InStr(strVideoKeys(2), "x") <> 0 Then
                                    strVideoResolution = Split(strVideoKeys(2), "x")
                                    ' A field such as " 640x480" splits into " 640" and "480".
                                    ' These convert to 640 and 480, and the aspect becomes 640/480
                                    ' ≈ 1.333.
                                    iSourceWidth = strVideoResolution(0)
                                    iSourceHeight = strVideoResolution(1)
                                    fSourceAspect = iSourceWidth / iSourceHeight
                                End If
                                'find video bitrate
                                Dim iPad As Integer
                                ' iPad is the index of the field where fps is looked for. It is 3
                                ' when field 3 holds no kb/s value, and 4 when field 3 holds the
                                ' bitrate.
                                iPad = 3
                                If InStr(strVideoKeys(3), "kb/s") <> 0 Then
                                    ' Dropping the last four characters of " 800 kb/s" leaves "
                                    ' 800 ", which CInt reads as 800.
                                    strVideoKeys(3) = strVideoKeys(3).Remove(strVideoKeys(3).Length - 4, 4)
                                    iSourceVidBitrate = CInt(strVideoKeys(3))
                                    If strFileExtension = ".dvr-ms" Then
                                        iSourceVidBitrate = 0
                                    End If
                                    iPad = 4
                                End If
                                If InStr(strVideoKeys(iPad), "fps") <> 0 Then
                                    Dim strFps() As String
                                    strFps = Split(strVideoKeys(iPad), "fps")
                                    ' The text before "fps" is trimmed and parsed, and
                                    ' strSourceFps takes the same number converted back to text.
                                    fSourceFps = Convert.ToDouble(Trim(strFps(0)))
                                    strSourceFps = fSourceFps
                                End If
                            Catch ex As Exception
                                MsgBox("error retrieving video properties" & vbCrLf & vbCrLf & ex.ToString)
                            End Try
                        End If
                        ' As with video, only the first Audio: line is used.
                        If InStr(strTmp(i), "Audio:", CompareMethod.Text) <> 0 And bHasAudioInfo = False Then
                            bHasAudio = True
                            bHasAudioInfo = True
                            Dim strAudioTotal() As String
                            Dim strAudioKeys() As String
                            Try
                                strAudioTotal = Split(strTmp(i), "Audio:")
                                strAudioKeys = Split(strAudioTotal(1), ",")
                                strSourceAudCodec = strAudioKeys(0)
                                If strFileExtension = ".dvr-ms" Then
                                    strSourceAudCodec = "mp2"
                                End If
                                If InStr(strAudioKeys(1), "Hz") <> 0 Then
                                    ' " 44100 Hz" loses its last two characters and becomes 44100,
                                    ' then it is divided by 1000 to express the rate in kHz.
                                    strAudioKeys(1) = strAudioKeys(1).Remove(strAudioKeys(1).Length - 2, 2)
                                    iSourceAudSamplerate = CInt(strAudioKeys(1))
                                    iSourceAudSamplerate = iSourceAudSamplerate / 1000
                                End If
                                ' The channel count changes only when the third field says Stereo
                                ' or mono. Any other layout keeps whatever value
                                ' iSourceAudChannels already had.
                                If InStr(strAudioKeys(2), "Stereo") <> 0 Then
                                    iSourceAudChannels = 2
                                End If
                                If InStr(strAudioKeys(2), "mono") <> 0 Then
                                    iSourceAudChannels = 1
                                End If
                                If InStr(strAudioKeys(3), "kb/s") <> 0 Then
                                    strAudioKeys(3) = strAudioKeys(3).Remove(strAudioKeys(3).Length - 4, 4)
                                    iSourceAudBitrate = CInt(strAudioKeys(3))
                                    If strFileExtension = ".dvr-ms" Then
                                        iSourceAudBitrate = 0
                                    End If
                                End If
                            Catch ex As Exception
                                MsgBox("error retrieving audio properties" & vbCrLf & vbCrLf & ex.ToString)
                            End Try
                        End If
                        ' Lines from this header on describe the null.wav output rather than the
                        ' source, so scanning stops here.
                        If InStr(strTmp(i), "Output #0, wav,") Then
                            Exit For
                        End If
                    Next
                Else
                    ' For a transcoded .mov or .flv, the intermediate tempmov.mov is examined
                    ' instead of the source. For other transcoded files the name stays empty.
                    Dim strInfoFile As String = ""
                    If bTranscoded Then
                        If strFileExtension = ".mov" Or strFileExtension = ".flv" Then
                            strInfoFile = Prefs.strTempPath + "\tempmov.mov"
                        End If
                    Else
                        strInfoFile = strSourceFile
                    End If
                    ' The command runs through the command interpreter so that > can redirect the
                    ' report into mediainfo.txt, replacing any earlier content. Shell waits for it
                    ' to finish because its third argument is True.
                    sCommand = Environ("comspec") + " /c bin\mediainfo.exe """ + strInfoFile + """ > """ + PrefsAll.strTempPath + "\mediainfo.txt"""
                    Shell(sCommand, AppWinStyle.Hide, True)
                    strTmp = System.IO.File.ReadAllLines(PrefsAll.strTempPath + "\mediainfo.txt")
                    For i As Integer = 0 To strTmp.GetLength(0) - 1 Step 1
                        Try
                            ' The value after column 24 is split on spaces. "1h 23mn" gives 3600 +
                            ' 23*60 = 4980 seconds, and "5mn 30s" gives 300 + 30 = 330.
                            If InStr(strTmp(i), "PlayTime", CompareMethod.Text) <> 0 Then
                                Dim strTmpArr() As String
                                strTmpArr = Split(Mid(strTmp(i), 24), " ")
                                Dim iHours As Integer
                                Dim iMins As Integer
                                Dim iSecs As Integer
                                Dim strSecs As String
                                If InStr(strTmpArr(0), "h") <> 0 Then
                                    iHours = Convert.ToInt32(strTmpArr(0).Remove(strTmpArr(0).Length - 1))
                                    If strTmpArr.GetLength(0) > 1 Then
                                        iMins = Convert.ToInt32(strTmpArr(1).Remove(strTmpArr(1).Length - 2))
                                    End If
                                End If
                                If InStr(strTmpArr(0), "mn") <> 0 Then
                                    iMins = Convert.ToInt32(strTmpArr(0).Remove(strTmpArr(0).Length - 2))
                                    If strTmpArr.GetLength(0) > 1 Then
                                        iSecs = Convert.ToInt32(strTmpArr(1).Remove(strTmpArr(1).Length - 1))
                                    End If
                                End If
                                ' This case handles a single-token value such as "45s", which
                                ' gives 45. A token whose remainder still contains m is not read
                                ' as seconds here.
                                If InStr(strTmpArr(0), "s") <> 0 Then
                                    strSecs = strTmpArr(0).Remove(strTmpArr(0).Length - 1)
                                    If InStr(strSecs, "m") = 0 Then
                                        iSecs = Convert.ToInt32(strSecs)
                                    End If
                                End If
                                iSourceLength = (iHours * 60 * 60) + (iMins * 60) + iSecs
                            End If
                            If InStr(strTmp(i), "Video #0") <> 0 Then
                                bHasVideo = True
                            End If
                            ' These labels are padded to a fixed width, so the value starts at
                            ' column 24. Each matching line overwrites the last one, and because
                            ' the loop stops at Audio #0, the last Codec and Bit rate lines before
                            ' the audio part win.
                            If InStr(strTmp(i), "Codec                :") <> 0 Then
                                strSourceVidCodec = Mid(strTmp(i), 24)
                            End If
                            If InStr(strTmp(i), "Bit rate             :") <> 0 Then
                                iSourceVidBitrate = Convert.ToInt32(Mid(strTmp(i).Remove(strTmp(i).Length - 5, 5), 24))
                            End If
                            ' Width matches anywhere in a line, while Height must start the line.
                            ' Both read four characters from column 24.
                            If InStr(strTmp(i), "Width") <> 0 Then
                                iSourceWidth = Convert.ToInt32(Mid(strTmp(i), 24, 4))
                            End If
                            If InStr(strTmp(i), "Height") = 1 Then
                                iSourceHeight = Convert.ToInt32(Mid(strTmp(i), 24, 4))
                            End If
                            If InStr(strTmp(i), "Frame rate") <> 0 Then
                                Dim strTmpStr As String
                                strTmpStr = Mid(strTmp(i).Remove(strTmp(i).Length - 4, 4), 24)
                                strSourceFps = strTmpStr
                                ' The value is built from the digits on each side of the dot, so
                                ' the result does not depend on the current culture's decimal
                                ' separator. For example, "29.970" gives 29 + 970/1000 = 29.97.
                                If InStr(strTmpStr, ".") <> 0 Then
                                    Dim strTmpArr() As String
                                    strTmpArr = Split(strTmpStr, ".")
                                    fSourceFps = CInt(strTmpArr(0))
                                    Dim currentDivider As Double
                                    currentDivider = 10 ^ strTmpArr(1).Length
                                    fSourceFps += CInt(strTmpArr(1)) / currentDivider
                                Else
                                    fSourceFps = strTmpStr
                                End If
                            End If
                            ' A ratio such as "4/3" is divided out to about 1.333. Otherwise the
                            ' text is read as a decimal number.
                            If InStr(strTmp(i), "Aspect ratio") <> 0 Then
                                If InStr(Mid(strTmp(i), 24), "/") <> 0 Then
                                    Dim strTmpArr() As String
                                    strTmpArr = Split(Mid(strTmp(i), 24), "/")
                                    fSourceAspect = (CInt(strTmpArr(0)) / CInt(strTmpArr(1)))
                                Else
                                    fSourceAspect = Convert.ToDouble(Convert.ToDecimal(Mid(strTmp(i), 24)))
                                End If
                            End If
                            ' This runs on every line, so 30 stands as the default until a Frame
                            ' rate line sets a real value.
                            If fSourceFps = 0 Then
                                fSourceFps = 30.0
                            End If
                            ' Stopping at the audio part keeps the audio Codec and Bit rate lines
                            ' from overwriting the video values.
                            If InStr(strTmp(i), "Audio #0") <> 0 Then
                                Exit For
                            End If
                        Catch ex As Exception
                            MsgBox(strTmp(i) & vbCrLf & vbCrLf & "error retrieving VIDEO information! email support@example.com with the contents of this message." & vbCrLf & vbCrLf & ex.ToString)
                        End Try
                    Next
                    ' This pass scans the whole report again from the top. The last Codec and Bit
                    ' rate lines it meets from the audio part on are the ones kept as the audio
                    ' values; a file without audio keeps none.
                    For i As Integer = 0 To strTmp.GetLength(0) - 1 Step 1
                        Try
                            If InStr(strTmp(i), "Audio #0") <> 0 Then
                                bHasAudio = True
                            End If
                            If bHasAudio AndAlso InStr(strTmp(i), "Codec                :") <> 0 Then
                                strSourceAudCodec = Mid(strTmp(i), 24)
                            End If
                            If bHasAudio AndAlso InStr(strTmp(i), "Bit rate             :") <> 0 Then
                                iSourceAudBitrate = Convert.ToInt32(Mid(strTmp(i).Remove(strTmp(i).Length - 5, 5), 24))
                            End If
                            ' Sampling rate and channel lines are read whether or not the audio
                            ' part has been reached.
                            If InStr(strTmp(i), "Sampling rate        :") <> 0 Then
                                iSourceAudSamplerate = Convert.ToInt32(Mid(strTmp(i).Remove(strTmp(i).Length - 4, 4), 24))
                            End If
                            If InStr(strTmp(i), "Channel(s)           :") <> 0 Then
                                iSourceAudChannels = Convert.ToInt32(Mid(strTmp(i).Remove(strTmp(i).Length - 8, 8), 24, 2))
                            End If
                        Catch ex As Exception
                            MsgBox(strTmp(i) & vbCrLf & vbCrLf & "error retrieving Audio information! email support@example.com with the contents of this message." & vbCrLf & vbCrLf & ex.ToString)
                        End Try
                    Next
                End If
                ' Any rate below 44 is stored as 43, whichever route produced it.
                If iSourceAudSamplerate < 44 Then
                    iSourceAudSamplerate = 43
                End If
                ' On the ffmpeg route the report was appended to, so it must be removed before the
                ' next probe.
                If System.IO.File.Exists(PrefsAll.strTempPath + "\mediainfo.txt") Then
                    Kill(PrefsAll.strTempPath + "\mediainfo.txt")
                End If
                bInfoGenerated = True
                ' This reads as (audio without video) or an .mp3 extension. Either case also pulls
                ' the tag data through MusicTagInfo.
                If bHasAudio = True And bHasVideo = False Or strFileExtension = ".mp3" Then
                    bHasAudio = True
                    MusicTagInfo()
                End If
                ' A zero duration from the mediainfo route causes one retry through ffmpeg. That
                ' retry finds bFFMPEGinfo set and clears it, so the recursion goes only one level
                ' deep. After it returns, this call still runs the steps below with its own
                ' strTmp.
                If iSourceLength = 0 And bFFMPEGinfo = False Then
                    bFFMPEGinfo = True
                    bInfoGenerated = False
                    MediaInfo()
                Else
                    bFFMPEGinfo = False
                End If
                ' Rates strictly between 24 and 24.2 are snapped to 23.976. For example, 24.1
                ' becomes 23.976, while exactly 24 is left as it is.
                If fSourceFps > 24 And fSourceFps < 24.2 Then
                    fSourceFps = 23.976
                    strSourceFps = fSourceFps
                End If
                ' Converting a Double to text uses the current culture, which may give "23,976". A
                ' single comma is turned back into a dot, and text with more than one comma is
                ' left unchanged.
                If InStr(strSourceFps, ",") <> 0 Then
                    Try
                        Dim strFpsArr() As String
                        strFpsArr = Split(strSourceFps, ",")
                        If strFpsArr.Length = 2 Then
                            strSourceFps = strFpsArr(0) & "." & strFpsArr(1)
                        End If
                    Catch

                    End Try
                End If
                ' The raw report lines are kept in strSourceInfo. The ReDim leaves the array one
                ' slot longer than strTmp, with that last slot empty.
                If Not strTmp Is Nothing Then
                    For i As Integer = 0 To (strTmp.Length - 1)
                        ReDim Preserve strSourceInfo(i + 1)
                        strSourceInfo(i) = strTmp(i)
                    Next
                End If
            End If
        End Sub
#End Region
        ''' <summary>
        ''' The Duration lines of the script's description set iSourceLength, the last one read
        ''' winning. mediainfo.txt is deleted afterwards, as MediaInfo deletes it, so the next file's
        ''' report does not begin with this one.
        ''' </summary>
        Public Sub DurationFromAVS()
            Dim MyProcess As New Process()
            Dim myProcessStartInfo As New ProcessStartInfo
            AddHandler MyProcess.OutputDataReceived, AddressOf OutputParser
            AddHandler MyProcess.ErrorDataReceived, AddressOf OutputParser
            ' The relative tool path depends on the current directory, which MediaInfo sets to
            ' Homedir. This method does not set it itself.
            myProcessStartInfo.FileName = "bin\ffmpeg.exe"
            myProcessStartInfo.UseShellExecute = False
            myProcessStartInfo.RedirectStandardOutput = True
            myProcessStartInfo.RedirectStandardError = True
            myProcessStartInfo.CreateNoWindow = True
            ' The input is temp.avs in the temp folder, and the converted audio again goes to a
            ' null.wav that is deleted after the run.
            myProcessStartInfo.Arguments = " -i """ + Prefs.strTempPath + "\temp.avs"" """ + Prefs.strTempPath + "\null.wav"""
            MyProcess.StartInfo = myProcessStartInfo
            oFfmpeg = TextWriter.Synchronized(System.IO.File.AppendText(Prefs.strTempPath + "\mediainfo.txt"))
            MyProcess.Start()
            MyProcess.BeginErrorReadLine()
            MyProcess.BeginOutputReadLine()
            MyProcess.WaitForExit()
            MyProcess.CancelOutputRead()
            MyProcess.CancelErrorRead()
            oFfmpeg.Close()
            If System.IO.File.Exists(Prefs.strTempPath + "\null.wav") = True Then
                Kill(Prefs.strTempPath + "\null.wav")
            End If
            If System.IO.File.Exists(Prefs.strTempPath + "\minfo.avs") = True Then
                Kill(Prefs.strTempPath + "\minfo.avs")
            End If
            Dim strTmp() As String
            strTmp = System.IO.File.ReadAllLines(Prefs.strTempPath + "\mediainfo.txt")
            ' Unlike MediaInfo, this loop does not stop at the output header, so it reads every
            ' line of the captured report.
            For i As Integer = 0 To strTmp.GetLength(0) - 1
                If InStr(strTmp(i), "Duration:", CompareMethod.Text) <> 0 Then
                    Try
                        Dim strTmpArr() As String
                        strTmpArr = Split(strTmp(i), "start:")
                        ' The same column slice as in MediaInfo applies here. For example,
                        ' "00:01:23" becomes 83 seconds, and an N/A duration leaves iSourceLength
                        ' unchanged.
                        strTmpArr(0) = Mid(strTmpArr(0), 13, 8)
                        If InStr(strTmpArr(0), "N/A") = 0 Then
                            Dim iHours As Integer
                            Dim iMins As Integer
                            Dim iSecs As Integer
                            iHours = CInt(Mid(strTmpArr(0), 1, 2))
                            iMins = CInt(Mid(strTmpArr(0), 4, 2))
                            iSecs = CInt(Mid(strTmpArr(0), 7, 2))
                            iSourceLength = (iHours * 60 * 60) + (iMins * 60) + iSecs
                        End If
                    Catch ex As Exception
                        MsgBox("error retrieving media length" & vbCrLf & vbCrLf & ex.ToString)
                    End Try
                End If
            Next
            If System.IO.File.Exists(Prefs.strTempPath + "\mediainfo.txt") Then
                Kill(Prefs.strTempPath + "\mediainfo.txt")
            End If
        End Sub
    End Class
End Class
