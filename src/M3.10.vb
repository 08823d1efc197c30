' Turns each line of text read from a running external tool into progress on the form: the
' percentage label, the progress bar, the estimated time remaining and a rate figure. The
' form-level string sProc names the running tool, and each branch parses that tool's own line
' layout. Calls are linked by two shared dates. time holds the moment of the last displayed
' update, so most branches refresh at most every 0.1 or 0.2 seconds. starttime is reset when a
' branch sees early progress, and later lines measure elapsed time from it. The debug log, the
' ffmpeg log and the MKVinfo collection receive lines whether or not the refresh interval has
' passed.
Imports System.IO
Partial Public Class M3
    Inherits System.Windows.Forms.Form

    ' does the output parsing for button_Click sub
    Sub OutputParser(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)

        ' Time since the last displayed update, used as the throttle. Branches that redraw set
        ' time = Now, so a gap of 0.15 seconds passes the 0.1 second legacy check but not the 0.2
        ' second checks further down.
        Dim timerefresh As TimeSpan = Now.Subtract(time)
        Dim outstring As String = outLine.Data
        ' The raw line is logged before any parsing, and a failed write is swallowed so logging
        ' can never stop progress handling.
        If bDebugOutput = True Then
            Try
                oDebug.WriteLine(outstring)
            Catch
            End Try
        End If

        ' DataReceivedEventArgs.Data is Nothing when the redirected stream closes, so every branch
        ' below can assume a real string.
        If outstring Is Nothing Then Exit Sub  ' no idea why this happens, but don't put it in above debug outputting line

        ' Legacy video
        If timerefresh.TotalSeconds > 0.1 AndAlso (sProc = "xvid_encraw") Then
            ' Stays 0 when the line has no "time=" or cannot be parsed, and the display block
            ' below then skips the line.
            Dim iCurFrame As Integer  ' define here as compiler was whingeing

            ' xvid_encraw reports on the source frames
            If InStr(outstring, "time=") <> 0 Then
                Try
                    ' Takes the text before the first colon as the frame number, so "125: ..."
                    ' gives 125. With no colon, Mid gets a length of -1 and throws; that failure
                    ' and a non-numeric prefix are both swallowed, leaving iCurFrame at 0.
                    iCurFrame = Mid(outstring, 1, InStr(outstring, ":") - 1)
                Catch
                End Try
            End If

            ' iCurFrame is the current frame we are on - Files(n).iSourceLength is the length in seconds
            Dim gtotalframes As Integer = Files(n).iSourceLength * Files(n).Prefs.ivideoFps
            If gtotalframes <= 0 Then
                ' then we can't work out the total number of frames - which happens sometimes
                ProgressProcess.Maximum = 100  ' and we just use a percent go-around for consistency
            Else
                ProgressProcess.Maximum = gtotalframes
            End If
            ' Frames 20 and below are ignored. Each line from 21 to 29 restarts the clock, so
            ' elapsed time is measured from the last of those frames and not from the very start.
            If iCurFrame > 20 Then
                If iCurFrame < 30 Then
                    ' start countdown of time
                    starttime = Now
                End If
                ' Clamping matters because a ProgressBar throws if Value is set above Maximum, and
                ' the frame count can pass the estimated total.
                If iCurFrame < ProgressProcess.Maximum Then
                    ProgressProcess.Value = iCurFrame
                Else : ProgressProcess.Value = ProgressProcess.Maximum
                End If
                ' For example, 750 of 1500 frames shows 50%.
                LabelPercent.Text = CInt(ProgressProcess.Value / ProgressProcess.Maximum * 100) & "%"
                time = Now
                Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                ' Remaining time is the elapsed time scaled by total over current, minus the
                ' elapsed part. With 30 seconds elapsed at frame 500 of 1500, that is 90 − 30 = 60
                ' seconds.
                Dim remainingtime As New TimeSpan(((elapsedtime.Ticks * (gtotalframes / iCurFrame)) - elapsedtime.Ticks))
                LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                If elapsedtime.TotalSeconds > 1 Then
                    ' Frames per second since the clock started, such as 500 frames in 20 seconds
                    ' giving 25 fps. Under one second elapsed, the old figure is kept.
                    LabelProgRateFig.Text = System.Convert.ToInt16(iCurFrame / elapsedtime.TotalSeconds) & " fps"
                End If

            End If
        End If
        ' end if legacy code

        ' mp4box text handling
        If sProc = "mp4box" Then
            Dim videoprogress As Boolean = True  ' it's really audio=false but saves time w/ exceptions for current code
            Dim percentdone As Integer  ' declared here as compiler complained otherwise
            ProgressProcess.Maximum = 100
            ' The comparison ignores case. Arguments that name "temp.m4a" switch the stage labels
            ' below to audio.
            If InStr(CurrentProcess.StartInfo.Arguments, "temp.m4a", CompareMethod.Text) <> 0 Then
                videoprogress = False
            End If

            If outstring.StartsWith("Importing") Then
                ' Reads the two characters at column 36 as the percent, so the figure must sit at
                ' that position in mp4box's "Importing" line.
                percentdone = Mid(outstring, 36, 2)
                LabelPercent.Text = percentdone & "%"
                ' Keeps Value within the Maximum of 100 set above.
                If percentdone < 101 Then ProgressProcess.Value = percentdone
                If videoprogress = True Then
                    LabelCurProc.Text = "Importing video stream..."
                End If
                If videoprogress = False Then
                    LabelCurProc.Text = "Importing audio stream..."
                End If
            End If

            If outstring.StartsWith("Writing") Then
                ' "Writing" lines carry their two-digit figure at column 34, two places earlier
                ' than the other two line types.
                percentdone = Mid(outstring, 34, 2)
                LabelPercent.Text = percentdone & "%"
                If percentdone < 101 Then ProgressProcess.Value = percentdone
                If videoprogress = True Then
                    LabelCurProc.Text = "Muxing video stream..."
                End If
                If videoprogress = False Then
                    LabelCurProc.Text = "Muxing audio stream..."
                End If
            End If

            If outstring.StartsWith("Splitting") Then
                percentdone = Mid(outstring, 36, 2)
                LabelPercent.Text = percentdone & "%"
                If percentdone < 101 Then ProgressProcess.Value = percentdone
                If videoprogress = True Then
                    LabelCurProc.Text = "Splitting video stream..."
                End If
                If videoprogress = False Then
                    LabelCurProc.Text = "Splitting audio stream..."
                End If
            End If


            ' Lines matching none of the three prefixes leave percentdone at 0, which skips
            ' timing. The clock restarts when exactly 1% is read.
            If percentdone > 0 Then
                If percentdone = 1 Then starttime = Now
                Dim timenow As Date = Now

                Dim elapsedtime As TimeSpan = timenow.Subtract(starttime)
                Dim remainingtime As TimeSpan
                ' If the tick count cannot be built, remainingtime keeps its default of zero and
                ' the label shows 00:00:00.
                Try
                    remainingtime = New TimeSpan(((elapsedtime.Ticks * (100 / percentdone)) - elapsedtime.Ticks))
                Catch
                End Try
                LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                If elapsedtime.TotalSeconds > 0.5 Then
                    ' The rate is seconds of source handled per second of wall time. A 600 second
                    ' source at 50% after 60 seconds gives 300 / 60 = 5x.
                    LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * percentdone) / elapsedtime.TotalSeconds) & "x"
                End If
            End If

        End If

        ' Every ffmpeg line reaches the ffmpeg log, throttled or not, and write or flush
        ' failures are ignored.
        If sProc = "ffmpeg" Then
            Try
                oFfmpeg.WriteLine(outstring)
                ' Flushing after each line keeps the log file current while ffmpeg is still
                ' running.
                oFfmpeg.Flush()
            Catch
            End Try
        End If

        ' bepipe and ffmpeg refresh at most every 0.2 seconds. Lines arriving sooner are dropped
        ' from the display.
        If timerefresh.TotalSeconds > 0.2 Then
            If sProc = "bepipe" Then

                ProgressProcess.Maximum = 100
                If InStr(outstring, "%", CompareMethod.Text) <> 0 Then

                    ' The text before the first "%" is read as a Double, and the Integer
                    ' conversion uses banker's rounding. So "37.5%" displays 38 and "36.5%"
                    ' displays 36.
                    Dim newpercentage As Double = CDbl(Mid(outstring, 1, InStr(outstring, "%", CompareMethod.Text) - 1))
                    Dim iCurDecode As Integer = newpercentage
                    If newpercentage < 1 Then
                        ' start countdown of time
                        starttime = Now
                    End If
                    LabelPercent.Text = iCurDecode & "%"
                    If iCurDecode < 101 Then ProgressProcess.Value = iCurDecode

                    time = Now
                    Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                    Dim remainingtime As TimeSpan
                    Try
                        ' A 0% reading makes the factor 100/0 infinite. Converting that to ticks
                        ' fails, and the catch leaves the estimate at zero.
                        remainingtime = New TimeSpan(((elapsedtime.Ticks * (100 / newpercentage)) - elapsedtime.Ticks))
                    Catch
                    End Try
                    LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                    If elapsedtime.TotalSeconds > 0.5 Then
                        LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * newpercentage) / elapsedtime.TotalSeconds) & "x"
                    End If
                End If
            End If

            ' ffmpeg
            If sProc = "ffmpeg" Then
                ProgressProcess.Maximum = 100
                Try
                    ' Needs both a "time=" field and a nonzero source length, so the division
                    ' below never has a zero length.
                    If Not (InStr(outstring, "time=") = 0 OrElse Files(n).iSourceLength = 0) Then  ' this is false if it does not contain time
                        Dim iCurFrame As Integer  ' define here as compiler was whingeing

                        Dim loc1, loc3 As Integer
                        loc3 = InStr(outstring, "time=")
                        loc1 = InStr(outstring, "bitrate=")
                        ' The text between "time=" and "bitrate=" is trimmed and converted to an
                        ' Integer count of seconds. "123.45" becomes 123. A line without
                        ' "bitrate=" gives a negative Mid length and falls into the catch below.
                        iCurFrame = Trim(Mid(outstring, loc3 + 5, loc1 - loc3 - 5))
                        ' Progress is the position over the source length plus 2. At 59 seconds
                        ' into a 60 second source, 59 / 62 × 100 ≈ 95.2, shown as 95.
                        Dim percentage As Double = iCurFrame / (Files(n).iSourceLength + 2) * 100
                        Dim percentdone As Integer = percentage
                        LabelPercent.Text = percentdone & "%"
                        If percentdone < 101 Then ProgressProcess.Value = percentdone
                        time = Now

                        ' This branch never resets starttime, so elapsed time runs from whatever
                        ' value starttime already holds.
                        Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                        ' There is no local Try here. A zero percentage makes this constructor
                        ' throw, and the outer catch logs it.
                        Dim remainingtime As New TimeSpan(((elapsedtime.Ticks * (100 / percentage)) - elapsedtime.Ticks))
                        LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                        If elapsedtime.TotalSeconds > 0.5 Then
                            LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * percentage) / elapsedtime.TotalSeconds) & "x"
                        End If

                    End If
                Catch generr As Exception
                    ' Any parse or display failure in this branch is written to the debug log with
                    ' the offending line and the exception, instead of leaving the handler.
                    oDebug.WriteLine("*********************** the ffmpeg output parsing screwed up, here it comes!*********************")
                    oDebug.WriteLine(outstring)
                    oDebug.WriteLine(generr.ToString)
                    oDebug.Flush()
                End Try

            End If
            ' end ffmpeg stuff
        End If
        ' end bepipe vs videoencoder check

        ' midway post-processors
        If timerefresh.TotalSeconds > 0.2 Then
            If sProc = "lame" Then
                ProgressProcess.Maximum = 100
                If outstring.StartsWith("Frame#") Then

                    Dim totalframes As Integer
                    ' "Frame#" lines hold the current frame in the six characters from column 7
                    ' and the total in the six from column 14. A line with 250 of 1000 frames
                    ' gives 25%.
                    totalframes = Trim(Mid(outstring, 14, 6))
                    Dim CurFrame As Integer
                    CurFrame = Trim(Mid(outstring, 7, 6))
                    Dim cpercentdone As Double
                    Dim percentdone As Integer
                    cpercentdone = (CurFrame / totalframes) * 100
                    percentdone = cpercentdone
                    LabelPercent.Text = percentdone & "%"
                    If percentdone < 101 Then ProgressProcess.Value = percentdone

                    time = Now

                    Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                    Dim remainingtime As TimeSpan
                    Try
                        ' Like the ffmpeg branch, lame never resets starttime, so this estimate
                        ' depends on the value starttime already holds.
                        remainingtime = New TimeSpan(((elapsedtime.Ticks * (100 / cpercentdone)) - elapsedtime.Ticks))
                    Catch
                    End Try
                    LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                    If elapsedtime.TotalSeconds > 0.5 Then
                        LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * cpercentdone) / elapsedtime.TotalSeconds) & "x"
                    End If
                End If
            End If
            If sProc = "aacgain" Then
                ' doesn't say very much
                LabelCurProc.Text = "Normalising LC-AAC audio..."
                ProgressProcess.Maximum = 100
                If InStr(outstring, "%", CompareMethod.Text) <> 0 Then
                    Dim preP As Double
                    ' Same parsing as bepipe: the text before the first "%" becomes the percent,
                    ' and readings below 1 restart the clock.
                    preP = CDbl(Mid(outstring, 1, InStr(outstring, "%", CompareMethod.Text) - 1))

                    Dim percentdone As Integer
                    percentdone = preP
                    If preP < 1 Then
                        ' start countdown of time
                        starttime = Now
                    End If
                    LabelPercent.Text = percentdone & "%"
                    If percentdone < 101 Then ProgressProcess.Value = percentdone
                    time = Now
                    Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                    Dim remainingtime As TimeSpan
                    Try
                        remainingtime = New TimeSpan(((elapsedtime.Ticks * (100 / preP)) - elapsedtime.Ticks))
                    Catch
                    End Try
                    LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                    If elapsedtime.TotalSeconds > 0.5 Then
                        LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * preP) / elapsedtime.TotalSeconds) & "x"
                    End If
                End If
            End If
            If sProc = "mp3gain" Then
                LabelCurProc.Text = "Normalising MP3 audio..."
                ProgressProcess.Maximum = 100
                If InStr(outstring, "%", CompareMethod.Text) <> 0 Then
                    Dim preP As Double
                    ' Here the string is assigned straight to a Double by implicit conversion,
                    ' where the aacgain branch uses CDbl. The parsed value is the same.
                    preP = Mid(outstring, 1, InStr(outstring, "%", CompareMethod.Text) - 1)

                    Dim percentdone As Integer
                    percentdone = preP

                    If preP < 1 Then
                        ' start countdown of time
                        starttime = Now
                    End If
                    LabelPercent.Text = percentdone & "%"
                    If percentdone < 101 Then ProgressProcess.Value = percentdone
                    time = Now
                    Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                    Dim remainingtime As TimeSpan
                    Try
                        remainingtime = New TimeSpan(((elapsedtime.Ticks * (100 / preP)) - elapsedtime.Ticks))
                    Catch
                    End Try
                    LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                    If elapsedtime.TotalSeconds > 0.5 Then
                        LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * preP) / elapsedtime.TotalSeconds) & "x"
                    End If
                End If
            End If
            If sProc = "normalize" Then
                LabelCurProc.Text = "Normalising audio stream..."
                ProgressProcess.Maximum = 100
                If InStr(outstring, "%", CompareMethod.Text) <> 0 Then
                    Dim preP As Double
                    ' The parse, clock reset and estimate follow the mp3gain branch.
                    preP = Mid(outstring, 1, InStr(outstring, "%", CompareMethod.Text) - 1)

                    Dim percentdone As Integer
                    percentdone = preP
                    If preP < 1 Then
                        ' start countdown of time
                        starttime = Now
                    End If
                    LabelPercent.Text = percentdone & "%"
                    If percentdone < 101 Then ProgressProcess.Value = percentdone
                    time = Now
                    Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                    Dim remainingtime As TimeSpan
                    Try
                        remainingtime = New TimeSpan(((elapsedtime.Ticks * (100 / preP)) - elapsedtime.Ticks))
                    Catch ex As Exception

                    End Try
                    LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                    If elapsedtime.TotalSeconds > 0.5 Then
                        LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * preP) / elapsedtime.TotalSeconds) & "x"
                    End If
                End If
            End If
            If sProc = "x264" Then

                ProgressProcess.Maximum = 100
                If InStr(outstring, "encoded frames:") <> 0 Then

                    ' Expects the "current/total" pair as the third space-separated token.
                    ' "450/1800" gives frame 450 and 25%.
                    Dim x264Tokens() As String = Split(outstring, " ")
                    Dim x264Tokens2() As String = Split(x264Tokens(2), "/")

                    Dim CurFrame As Integer = x264Tokens2(0)
                    ' Both parts are converted from text for the division, so a total of "0"
                    ' yields an infinite percentage and a zero estimate through the catch below.
                    Dim cpercentdone As Double = (x264Tokens2(0) / x264Tokens2(1)) * 100
                    Dim percentdone As Integer = cpercentdone

                    ' The clock restarts on each line below frame 30. The fps figure then counts
                    ' frames from that point.
                    If CurFrame < 30 Then
                        ' start countdown of time
                        starttime = Now
                    End If

                    LabelPercent.Text = percentdone & "%"
                    If percentdone < 101 Then ProgressProcess.Value = percentdone
                    time = Now

                    Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                    Dim remainingtime As TimeSpan
                    Try
                        remainingtime = New TimeSpan(((elapsedtime.Ticks * (100 / cpercentdone)) - elapsedtime.Ticks))
                    Catch er As Exception

                    End Try
                    LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                    If elapsedtime.TotalSeconds > 1 Then
                        LabelProgRateFig.Text = System.Convert.ToInt16(CurFrame / elapsedtime.TotalSeconds) & " fps"
                    End If

                End If
            End If
            ' end x264 method
            If sProc = "cdda2wav" Then

                ProgressProcess.Maximum = 100
                ' Only the first four characters are kept, so a "%" must appear within them. "
                ' 42%" gives 42.
                outstring = Mid(outstring, 1, 4)
                If InStr(outstring, "%", CompareMethod.Text) <> 0 Then
                    Dim newpercentage As Double = CDbl(Mid(outstring, 1, InStr(outstring, "%", CompareMethod.Text) - 1))
                    Dim iCurDecode As Integer = newpercentage
                    ' This branch restarts the clock below 2%, not 1%.
                    If newpercentage < 2 Then
                        ' start countdown of time
                        starttime = Now
                    End If
                    LabelPercent.Text = iCurDecode & "%"
                    If iCurDecode < 101 Then ProgressProcess.Value = iCurDecode

                    time = Now
                    Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                    Dim remainingtime As TimeSpan
                    Try
                        remainingtime = New TimeSpan(((elapsedtime.Ticks * (100 / newpercentage)) - elapsedtime.Ticks))
                    Catch ex As Exception

                    End Try
                    LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                    If elapsedtime.TotalSeconds > 0.5 Then
                        LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * newpercentage) / elapsedtime.TotalSeconds) & "x"
                    End If
                End If
            End If
            ' end cdda2wav method
            If sProc = "vstrip" Then  ' vdr index reading

                Try
                    oDebug.WriteLine(outstring)
                    oDebug.Flush()
                Catch ex As Exception
                    MsgBox("vstrip output logging took a dump!" & vbCrLf & vbCrLf & ex.ToString)
                End Try
                Try
                    ' The first two characters of the temp path are taken as the drive, such as
                    ' "C:", and its free space is logged in megabytes. A path without a drive
                    ' letter makes DriveInfo throw, which shows the message box.
                    Dim ldrive As String = Mid(Files(n).Prefs.strTempPath, 1, 2)
                    Dim tempdisk As New DriveInfo(ldrive)
                    ' Bytes divided by 1024 twice gives megabytes. 5,368,709,120 bytes logs as
                    ' 5120MB.
                    Dim freespace As Integer = Convert.ToInt32((tempdisk.TotalFreeSpace / 1024) / 1024)
                    oDebug.WriteLine(freespace & "MB free")
                    oDebug.Flush()
                Catch ex As Exception
                    MsgBox("failed to check disk space during vstrip!" & vbCrLf & vbCrLf & ex.ToString)
                End Try

            End If
            ' end vstrip method
            ' dvrmstoolbox - should be done better
            If sProc = "DVRMStoMPEG" Then
                ' No progress is parsed for this tool. Its lines are only written to the debug
                ' log.
                Try
                    oDebug.WriteLine(outstring)
                    oDebug.Flush()
                Catch ex As Exception
                    MsgBox("dvrmstoolbox output logging took a dump!" & vbCrLf & vbCrLf & ex.ToString)
                End Try
                ' end dvrmstoolbox method
            End If
            ' ogm demuxer doesn't really do anything
            If sProc = "ogmdemuxer" Then
            End If
            ' end ogmdemuxer method
            If sProc = "mkvextract" Then

                ProgressProcess.Maximum = 100

                If InStr(outstring, "%", CompareMethod.Text) <> 0 Then

                    ' Takes the number between the last space and "%", for example "45" from
                    ' "Progress: 45%" and "100" from "Progress: 100%".
                    Dim newpercentage As Double = Val(Mid(outstring, InStrRev(outstring, " ", InStr(outstring, "%", CompareMethod.Text)) + 1))
                    ' Rounded for display, while the unrounded value drives the time estimate and
                    ' rate.
                    Dim iCurDecode As Integer = newpercentage
                    ' The clock restarts below 2%, as in the cdda2wav branch.
                    If newpercentage < 2 Then
                        ' start countdown of time
                        starttime = Now
                    End If
                    LabelPercent.Text = iCurDecode & "%"
                    If iCurDecode < 101 Then ProgressProcess.Value = iCurDecode

                    time = Now
                    Dim elapsedtime As TimeSpan = time.Subtract(starttime)
                    Dim remainingtime As TimeSpan
                    Try
                        remainingtime = New TimeSpan(((elapsedtime.Ticks * (100 / newpercentage)) - elapsedtime.Ticks))
                    Catch ex As Exception

                    End Try
                    LabelProgRemT.Text = Mid(remainingtime.ToString(), 1, 8)  ' displays hours, minutes, seconds remaining ticks out otherwise
                    If elapsedtime.TotalSeconds > 0.5 Then
                        LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * newpercentage) / elapsedtime.TotalSeconds) & "x"
                    End If
                End If
            End If
            ' end mkvextract method
        End If

        ' Runs on every line, throttled or not, so the collection holds mkvinfo's complete output
        ' in order.
        If sProc = "mkvinfo" Then
            ' Grows the array by one slot and fills the new last slot. MKVinfo must already be an
            ' array, possibly empty, before the first line arrives, since reading Length on
            ' Nothing throws.
            ReDim Preserve MKVinfo(MKVinfo.Length)
            MKVinfo(MKVinfo.Length - 1) = outstring
        End If
        ' end mkvinfo method
    End Sub


End Class
