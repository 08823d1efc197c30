' Runs external conversion tools as child processes for the queued files and reports their
' progress in the form's labels and progress bars. StartProcessing walks the Files array in list
' order. Each tool is launched through ProcessRunner, as DVRMSCutComms shows: ProcessRunner starts
' the tool with redirected output, starts WatchCurProcess on a second thread to estimate progress
' from file sizes on disk, and blocks until the tool exits. The shared fields sProc (which tool is
' running) and n (which Files entry is being converted) must be set before ProcessRunner is
' called, because the watcher and the clean-up steps branch on them. Other methods add DVD titles
' and CD tracks to the queue, copy files with progress, and map profile presets onto controls.
' OnWindow, the shared MsgBox and the Safe label and bar classes move control changes onto the
' window's thread.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Security

Partial Public Class M3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts sExe with sArg in a hidden window and sends both standard output and standard error
    ''' to OutputParser. The calling thread then blocks in WaitForExit, so progress is estimated
    ''' meanwhile on a separate watcher thread. The bar and labels are reset once the tool ends.
    ''' </summary>
    Public Sub ProcessRunner(ByVal sExe As String, ByVal sArg As String)

        ' The previous tool's Process object is disposed before the field is reused, so
        ' CurrentProcess only ever refers to the latest tool.
        If Not CurrentProcess Is Nothing Then CurrentProcess.Dispose()
        CurrentProcess = New Process
        Dim CPstartInfo As New ProcessStartInfo
        starttime = Now
        time = Now
        ' Both streams use one handler, so output and error lines arrive interleaved and cannot be
        ' told apart by which handler fires.
        AddHandler CurrentProcess.OutputDataReceived, AddressOf OutputParser
        AddHandler CurrentProcess.ErrorDataReceived, AddressOf OutputParser

        CPstartInfo.FileName = sExe
        ' Redirecting standard output and standard error requires UseShellExecute to be False;
        ' with True, Start throws.
        CPstartInfo.UseShellExecute = False

        CPstartInfo.RedirectStandardOutput = True
        CPstartInfo.RedirectStandardError = True


        CPstartInfo.CreateNoWindow = True
        CPstartInfo.Arguments = sArg

        CurrentProcess.StartInfo = CPstartInfo
        Try
            CurrentProcess.Start()
        Catch ex As Exception
            ' After a failed start the method returns at once, so the log rotation, the wait and
            ' the progress reset below are all skipped for this tool.
            MsgBox(ex.ToString & vbCr & vbCr & "Something went wrong executing: " & vbCrLf & sExe & " " & sArg & vbCrLf & "PLease copy lastrun.log and report the bug, thank you.")
            Exit Sub
        End Try

        ' The start time is taken again after Start, so elapsed-time estimates are measured from
        ' the moment the process exists.
        starttime = Now
        ' PriorityClass can only be set on a started process, so this must follow Start.
        CurrentProcess.PriorityClass = ProcessPriorityClass.BelowNormal

        Thread.CurrentThread.IsBackground = True

        ' For this tool the log is rotated: any older ffmpeg1.log is deleted, the current
        ' ffmpeg.log becomes ffmpeg1.log, and a fresh log opens with the source file name as its
        ' first line. TextWriter.Synchronized serialises writes to it across threads.
        If sProc = "ffmpeg" Then
            ChDir(Homedir)
            If IO.File.Exists(Userdir & "\ffmpeg1.log") Then Kill(Userdir & "\ffmpeg1.log")
            If IO.File.Exists(Userdir & "\ffmpeg.log") Then
                FileCopy(Userdir & "\ffmpeg.log", Userdir & "\ffmpeg1.log")
                Kill(Userdir & "\ffmpeg.log")
            End If
            oFfmpeg = TextWriter.Synchronized(System.IO.File.AppendText(Userdir & "\ffmpeg.log"))
            oFfmpeg.WriteLine(Files(n).strSourceFile)
        End If

        ' The asynchronous reads begin raising OutputParser only after these calls. Without them
        ' the redirected pipes could fill up and stall the tool.
        CurrentProcess.BeginErrorReadLine()
        CurrentProcess.BeginOutputReadLine()
        ' The watcher polls temp files while this thread waits for the exit.
        Dim tWatch As New Thread(AddressOf WatchCurProcess)
        tWatch.Start()
        CurrentProcess.WaitForExit()

        tWatch.Abort()
        ' Cancelling both reads after the exit stops any further handler calls for this process.
        CurrentProcess.CancelOutputRead()
        CurrentProcess.CancelErrorRead()
        Try
            If sProc = "ffmpeg" Then oFfmpeg.Close()
        Catch ex As Exception
            oDebug.WriteLine("had an oops closing the ffmpeg.log")
        End Try

        'hacky fix for mp4creator progress
        If sProc <> "mp4creator" Then
            ' Every tool except mp4creator gets its bar emptied. Maximum is set before Value, so
            ' the zero value is always in range.
            ProgressProcess.Maximum = 0
            ProgressProcess.Value = 0
        End If

        ' "-" is the idle placeholder, the same text ClearProgressBars uses.
        LabelPercent.Text = "-"
        LabelProgRateFig.Text = "-"
        LabelProgRemT.Text = "-"

    End Sub

    ''' <summary>
    ''' Runs on the watcher thread while a tool executes. For three sProc values it polls every 200
    ''' ms until CurrentProcess has exited; for any other tool it returns at once.
    ''' </summary>
    Public Sub WatchCurProcess()
        Dim tmr As TimeSpan
        Dim percent As Double
        Dim fileinftemp As IO.FileInfo
        Dim roughpercent As Integer

        If sProc = "dgindex" Or sProc = "vstrip" Then
            starttime = Now
            ' The bar is scaled 0 to 100 here, so a rounded percent can be written straight into
            ' Value.
            ProgressProcess.Maximum = 100
            If sProc = "dgindex" Then
                If Files(n).bIsDVD Then
                    ' Progress is measured by the audio file this tool writes into the temp dvd
                    ' folder, against an expected size of (iAudioBitrate / 8) * iSourceLength KB.
                    ' With 192 and 600 the expected size is 14400 KB, so a 7,372,800-byte file
                    ' (7200 KB) reads as 50 percent. The guard keeps the divisor above zero.
                    If Files(n).DVD.iAudioBitrate > 0 AndAlso Files(n).iSourceLength > 1 Then
                        If Files(n).bIsDVD Then
                            Dim dvdtfiles As IO.FileInfo()
                            Do
                                Thread.Sleep(200)
                                dvdtfiles = Nothing

                                Try
                                    Dim dvdtd As New IO.DirectoryInfo(Files(n).Prefs.strTempPath & "\dvd\")
                                    dvdtfiles = dvdtd.GetFiles("*." & Files(n).DVD.strAudioCodec)

                                Catch
                                    oDebug.WriteLine("had an oops in the dgindex parser, getting fileinfo from temp dir")
                                End Try
                                ' Only exactly one matching file is measured. With none (not
                                ' written yet) or with several, this tick is skipped.
                                If Not dvdtfiles Is Nothing AndAlso dvdtfiles.Length = 1 Then
                                    percent = (dvdtfiles(0).Length / 1024) / ((Files(n).DVD.iAudioBitrate / 8) * Files(n).iSourceLength) * 100
                                    roughpercent = percent
                                    ' Estimates of 100 or more are not shown, which keeps Value
                                    ' within the bar's Maximum of 100.
                                    If percent < 100 Then
                                        LabelPercent.Text = roughpercent & "%"
                                        ProgressProcess.Value = roughpercent
                                        time = Now()
                                        tmr = time.Subtract(starttime)

                                        Dim ts As TimeSpan
                                        Try
                                            ' Remaining time is elapsed * (100 / percent) -
                                            ' elapsed. At 25 percent after 60 s this gives 240 -
                                            ' 60 = 180 s. A zero percent makes the ratio infinite,
                                            ' and the failed Long conversion is swallowed.
                                            ts = New TimeSpan(CType((tmr.Ticks * (100 / percent)) - (tmr.Ticks), Long))
                                        Catch ex As Exception

                                        End Try
                                        ' For spans under a day, the first eight characters of the
                                        ' TimeSpan text are hh:mm:ss, with the fraction dropped.
                                        LabelProgRemT.Text = Mid(ts.ToString, 1, 8)

                                        If tmr.TotalSeconds > 0.5 Then
                                            ' The rate is the processed share of iSourceLength per
                                            ' elapsed second. Half of 600 done after 60 s shows
                                            ' "5x". The half-second floor avoids huge figures from
                                            ' tiny elapsed times.
                                            LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * percent) / tmr.TotalSeconds) & "x"
                                        End If
                                    End If
                                End If
                            Loop Until CurrentProcess.HasExited = True
                        End If
                    Else
                        oDebug.WriteLine("no dgindex progress, there's a problem with dvd audio bitrate: " & Files(n).DVD.iAudioBitrate & " or sourcelength: " & Files(n).iSourceLength)
                    End If
                End If
            End If

            ' Each source vob's size is read first, one per vobs entry, so that every output part
            ' can later be measured against its own source file.
            If sProc = "vstrip" Then
                Dim Partnumber As Integer = 1
                Dim Partsize As FileInfo = Nothing
                Dim Vobsizecounter As Long() = New Long(Files(n).DVD.vobs.Length - 1) {}
                Dim x As Integer = 0
                Do
                    Partsize = Nothing
                    Try
                        Partsize = New IO.FileInfo(Files(n).DVD.StrDVDPath & "\" & Files(n).DVD.vobs(x))
                    Catch ex As Exception
                        oDebug.WriteLine("had an oops in the vstrip parser, getting fileinfo for source vob: " & Files(n).DVD.vobs(x))
                    End Try
                    If Partsize.Length > 0 Then Vobsizecounter(x) = Partsize.Length
                    x += 1
                Loop Until x > Files(n).DVD.vobs.Length - 1
                Do
                    Thread.Sleep(200)
                    fileinftemp = Nothing

                    Try '# temp dir main files: \VTS_01_1.VOB 2.vob . . .
                        If IO.File.Exists(Files(n).Prefs.strTempPath & "\dvd\VTS_01_" & Partnumber & ".vob") Then
                            fileinftemp = New IO.FileInfo(Files(n).Prefs.strTempPath & "\dvd\VTS_01_" & Partnumber & ".vob")
                        End If
                    Catch
                        oDebug.WriteLine("had an oops in the vstrip parser, getting fileinfo for VTS_01_" & Partnumber & ".vob")
                    End Try

                    ' An output part at or above 1073741800 bytes counts as finished, and the next
                    ' VTS_01_ part is tracked. Below that, part N is measured against the size of
                    ' source vobs(N - 1). A part not written yet is waited for.
                    If fileinftemp Is Nothing Then Continue Do
                    If fileinftemp.Length < 1073741800 Then
                        ' Output part N is compared with vobs(N - 1), so part 1 uses vobs(0). The
                        ' percent therefore restarts for each part: 500 MB written against a 1000
                        ' MB source shows 50 percent.
                        percent = (fileinftemp.Length / Vobsizecounter(Partnumber - 1)) * 100
                        roughpercent = percent
                        If percent < 100 Then
                            LabelPercent.Text = roughpercent & "%"
                            ProgressProcess.Value = roughpercent
                            time = Now()
                            tmr = time.Subtract(starttime)
                            Dim ts As TimeSpan
                            Try
                                ts = New TimeSpan(CType((tmr.Ticks * (100 / percent)) - (tmr.Ticks), Long))
                            Catch ex As Exception

                            End Try
                            LabelProgRemT.Text = Mid(ts.ToString, 1, 8)

                            If tmr.TotalSeconds > 0.5 Then
                                LabelProgRateFig.Text = Convert.ToInt32((Files(n).iSourceLength / 100 * percent) / tmr.TotalSeconds) & "x"
                            End If
                        End If
                    Else
                        ' Once a part reaches the threshold, the next tick looks for the next
                        ' numbered part file.
                        Partnumber += 1
                    End If
                Loop Until CurrentProcess.HasExited = True
            End If

        End If


        ' run ogmdemuxer
        If sProc = "ogmdemuxer" Then
            ' With bOGMkill set, the tool is killed as soon as the .0.tags.txt file for the
            ' current file appears in the trans folder. Polling continues until the exit is seen.
            If bOGMkill = True Then
                Do
                    Thread.Sleep(200)
                    If IO.File.Exists(Files(n).Prefs.strTempPath & "\trans\" & Files(n).strFileName & ".0.tags.txt") Then KillProcess("ogmdemuxer")

                Loop Until CurrentProcess.HasExited = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Waits half a second, then deletes the files in the shared temp folder, but only if Dir finds
    ''' at least one. Kill removes files only, so subfolders remain.
    ''' </summary>
    Public Sub CleanTemp()
        Thread.Sleep(500)
        If Dir(PrefsAll.strTempPath & "\*") <> "" Then Kill(PrefsAll.strTempPath & "\*")
    End Sub

    ''' <summary>
    ''' Converts each listed file in order and uses the shared n as the index the other methods
    ''' read. Files and ListBoxFiles must stay parallel, entry i of one matching entry i of the
    ''' other, as addDVD and AddCD keep them.
    ''' </summary>
    Public Sub StartProcessing()
        DebugStart()
        ProgressTotal.Value = 0
        n = 0
        ProgressTotal.Maximum = ListBoxFiles.Items.Count
        For n = 0 To ListBoxFiles.Items.Count - 1
            Try
                ' Creating and deleting a scratch file proves the output folder is writable. On
                ' failure the whole run stops before the current file, and later files are not
                ' attempted.
                Dim MyfileTemp As IO.FileStream = IO.File.Create(Files(n).Prefs.strOutPath & "\writetest")
                MyfileTemp.Close()
                Kill(Files(n).Prefs.strOutPath & "\writetest")

            Catch ex As Exception
                MsgBox("It seems M3 can't write files to your output folder:" & vbCrLf & Files(n).Prefs.strOutPath & vbCrLf & "You need to make sure you have permission to save files to that folder.", MsgBoxStyle.Critical)
                Exit Sub
            End Try

            UpdateInfoTab(n)

            LabelCurFile.Text = Files(n).strFileName
            ' Entries added by addDVD already have bInfoGenerated set, so they skip probing. Crops
            ' are computed only for entries with video.
            If Files(n).bInfoGenerated = False Then Files(n).MediaInfo()
            If Files(n).bHasVideo Then Files(n).ComputeCrops()
            SelectProcess(Files(n).strSourceFile)
            ProgressTotal.Increment(1)
        Next
        ' Explorer opens on the shared output folder only when the checkbox is set and at least
        ' one file was listed.
        If CheckBoxDest.Checked = True Then If ListBoxFiles.Items.Count > 0 Then Process.Start("explorer.exe", """" & PrefsAll.strOutPath & """")
        ' The closing control updates go through OnWindow, so they land on the window's thread
        ' whichever thread finishes the run.
        OnWindow(Sub()
                     ButtonRun.Text = "Convert Files"
                     EnableControls()
                     ClearProgressBars()
                 End Sub)
        oDebug.Close()
    End Sub

    ''' <summary>
    ''' Kills every running process whose name matches, ignoring case, not only the process this
    ''' form started. ProcessName carries no ".exe", so names must be passed without it. Errors for
    ''' a single process are swallowed, so the sweep continues.
    ''' </summary>
    Public Sub KillProcess(ByVal sProcLocal As String)
        Dim i As Integer
        Dim processes() As Process = Process.GetProcesses()
        For i = 0 To processes.Length - 1
            Try
                If UCase(processes(i).ProcessName) = UCase(sProcLocal) Then processes(i).Kill()
            Catch
            End Try
        Next i
    End Sub

    ''' <summary>
    ''' Returns all three bars to zero and the four labels to the idle placeholder.
    ''' </summary>
    Public Sub ClearProgressBars()
        ProgressTotal.Value = 0
        ProgressFile.Value = 0
        ProgressProcess.Value = 0
        LabelCurFile.Text = "-"
        LabelCurProc.Text = "-"
        LabelPercent.Text = "-"
        LabelProgRateFig.Text = "-"
        LabelProgRemT.Text = "-"
    End Sub

    Public Sub EnableControls()
        TabControl1.Enabled = True
        TabControl1.SelectedIndex = 0
        GroupLists.Enabled = True
    End Sub

    ''' <summary>
    ''' This mirrors EnableControls: it locks the tabs and lists and shows tab index 4, while
    ''' EnableControls unlocks them and returns to the first tab.
    ''' </summary>
    Public Sub DisableControls()
        TabControl1.Enabled = False
        TabControl1.SelectedIndex = 4
        GroupLists.Enabled = False
    End Sub

    ''' <summary>
    ''' The processing thread is aborted first so that it cannot start another tool, and only then
    ''' are the running tools killed by name.
    ''' </summary>
    Public Sub CancelProcess()

        tProcessing.Abort()
        KillProcess(sProc)
        Try
            ' Input and Output are the shared streams FileCopier uses. Closing them here ends a
            ' copy in progress; when no copy is running, the error is logged and ignored.
            Input.Close()
            Output.Close()
        Catch ex As Exception
            oDebug.WriteLine("guess the input/output streams weren't in use when we cancelled")
        End Try
        Try
            oFfmpeg.Close()
        Catch ex As Exception

        End Try

        ' For this one sProc value, a second named process is also killed.
        If sProc = "bepipe" Then KillProcess("neroaacenc")

        oDebug.Close()
        ButtonRun.Text = "Convert Files"
        EnableControls()
        ClearProgressBars()
    End Sub

    Public Function GetPreviewSrc() As String
        Return previewsrc
    End Function

    Public Function GetPreviewOut() As String
        Return previewout
    End Function

    ''' <summary>
    ''' Shows the DVD dialog and, on OK, appends each chosen title to Files as a DVD entry copied
    ''' from its DVDFile, adding its name to the list. On No it asks for a path, stores it in
    ''' tempDVDPath and calls itself to reopen the dialog.
    ''' </summary>
    Public Sub addDVD()
        'add the dvd, if no dvd - finish subroutine
        Dim dvdchooser As New DialogDVD
        dvdchooser.ShowDialog()
        Dim nfiles As Integer
        If dvdchooser.DialogResult = DialogResult.OK Then
            If Not dvdchooser.DVDTitles Is Nothing Then
                Dim j As DVDFile() = dvdchooser.DVDTitles
                For i = 0 To j.GetLength(0) - 1
                    If Not Files Is Nothing Then
                        nfiles = Files.GetLength(0)
                        ' ReDim to the old length grows the array by one, and the new slot's index
                        ' equals nfiles. With 3 entries, nfiles is 3 and the array becomes 4 long.
                        ' When Files is Nothing, nfiles stays 0 and a one-slot array is made.
                        ReDim Preserve Files(Files.GetLength(0))
                    Else
                        ReDim Files(0)
                    End If
                    Files(nfiles) = New File("DVD")
                    Files(nfiles).bIsDVD = True
                    Files(nfiles).DVD = j(i)
                    Files(nfiles).bHasVideo = True
                    If Files(nfiles).DVD.strAudioStream <> "" Then Files(nfiles).bHasAudio = True
                    Files(nfiles).fSourceFps = Files(nfiles).DVD.fFps
                    Files(nfiles).fSourceAspect = Files(nfiles).DVD.fAspect
                    Files(nfiles).strSourceFile = Files(nfiles).DVD.StrName
                    Files(nfiles).strOutFile = Files(nfiles).DVD.StrName
                    Files(nfiles).iSourceLength = Files(nfiles).DVD.Length
                    Files(nfiles).iSourceWidth = Files(nfiles).DVD.iResX
                    Files(nfiles).iSourceHeight = Files(nfiles).DVD.iResY
                    Files(nfiles).iSourceVidBitrate = Files(nfiles).DVD.iVideoBitrate
                    Files(nfiles).strSourceVidCodec = "MPEG-2"
                    Files(nfiles).strSourceAudCodec = Files(nfiles).DVD.strAudioCodec
                    Files(nfiles).iSourceAudBitrate = Files(nfiles).DVD.iAudioBitrate
                    ' The sample rate is stored in thousands, so 48000 becomes 48.
                    Files(nfiles).iSourceAudSamplerate = Files(nfiles).DVD.iAudSamplerate / 1000
                    Files(nfiles).bInfoGenerated = True
                    Files(nfiles).strFileName = "[DVD] " & Files(nfiles).strSourceFile
                    ListBoxFiles.Items.Add(Files(nfiles).strFileName)
                Next
            End If
        End If
        ' The CSS flag is copied into the shared prefs whatever button closed the dialog.
        PrefsAll.bCSS = dvdchooser.dvdCSSbool
        dvdchooser.Dispose()
        'recurse on No
        If dvdchooser.DialogResult = DialogResult.No Then
            Dim dvdpathx As New DialogDVDpath
            dvdpathx.ShowDialog()
            Dim dvda1 As DialogResult = dvdpathx.DialogResult
            dvdpathx.Dispose()
            ' Only OK on the path dialog leads to another pass; any other answer ends here.
            If dvda1 = DialogResult.OK Then
                tempDVDPath = dvdpathx.getDVDpath
                addDVD()
            Else
                ' u cancelled or some other weirdness
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends each track the CD dialog marked "RIP" as a CD entry. This local n hides the shared
    ''' n, so the conversion index is left untouched.
    ''' </summary>
    Public Sub AddCD()

        Dim diacd As New DialogCD
        diacd.ShowDialog()
        Dim n As Integer
        If diacd.DialogResult = DialogResult.OK Then
            Dim cdlocal As oCD = diacd.TheCDobj
            For x = 0 To cdlocal.numTracks - 1
                If cdlocal.tracks(x).Rip = "RIP" Then
                    'add track to filelist
                    If Not Files Is Nothing Then
                        ' The new slot index is the old length; with Files empty, n stays 0 and
                        ' ReDim makes a one-slot array.
                        n = Files.Length
                    End If
                    ReDim Preserve Files(n)
                    Files(n) = New File(cdlocal.tracks(x).Number & " - " & cdlocal.tracks(x).Album & _
                    " - " & cdlocal.tracks(x).Artist & " - " & cdlocal.tracks(x).Title)
                    Files(n).bIsCD = True
                    Files(n).bHasAudio = True
                    Files(n).strAlbum = cdlocal.tracks(x).Album
                    Files(n).strArtist = cdlocal.tracks(x).Artist
                    Files(n).strTitle = cdlocal.tracks(x).Title
                    Files(n).iTrackNumber = cdlocal.tracks(x).Number
                    Files(n).strFileName = " [CD] " & cdlocal.tracks(x).Artist & " - " & cdlocal.tracks(x).Title
                    Files(n).strCDdrive = cdlocal.strCDdrive
                    ListBoxFiles.Items.Add(Files(n).strFileName)
                End If
            Next
        End If
        diacd.Dispose()
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Copies FileIn to FileOut in 1 KB chunks and shows progress in KB. Returns False only when
    ''' FileIn does not exist; open errors propagate. The streams are the shared fields, so
    ''' CancelProcess can close them mid-copy.
    ''' </summary>
    Public Function FileCopier(ByVal FileIn As String, ByVal FileOut As String) As Boolean


        If IO.File.Exists(FileIn) Then
            Try
                Dim fileinftemp As New IO.FileInfo(FileIn)
                ' Maximum is set in KB, so a 5 MB file gives 5120.
                ProgressProcess.Maximum = fileinftemp.Length / 1024
                ProgressProcess.Value = 0
            Catch
            End Try

        Else
            Return False
        End If
        starttime = Now
        Input = New IO.FileStream(FileIn, FileMode.Open, FileAccess.Read)
        ' Both files are closed however the copy ends.
        Try
            Output = New IO.FileStream(FileOut, FileMode.Create, FileAccess.Write)
            Dim bytesRead As Integer = 1024
            Dim buf(bytesRead - 1) As Byte, nbyte As Integer = 0
            bytesRead = Input.Read(buf, 0, bytesRead)
            Do Until bytesRead = 0
                nbyte = nbyte + 1
                Output.Write(buf, 0, bytesRead)
                bytesRead = Input.Read(buf, 0, bytesRead)
                ' The display updates every 2048 chunks, that is every 2 MB. Since each chunk is 1
                ' KB, nbyte is the KB count: for a 10240 KB file, 4096 chunks show 40 percent.
                If nbyte Mod 2048 = 0 Then
                    If ProgressProcess.Value < ProgressProcess.Maximum Then ProgressProcess.Value = nbyte
                    If ProgressProcess.Maximum > 0 Then
                        Dim percent As Double = (ProgressProcess.Value / ProgressProcess.Maximum * 100)
                        Dim roughpercent As Integer = percent
                        LabelPercent.Text = roughpercent & "%"

                        time = Now()
                        Dim tmr As TimeSpan
                        tmr = time.Subtract(starttime)
                        Dim ts As TimeSpan
                        Try
                            ts = New TimeSpan(CType((tmr.Ticks * (100 / percent)) - (tmr.Ticks), Long))
                        Catch
                        End Try
                        LabelProgRemT.Text = Mid(ts.ToString, 1, 8)
                        ' nbyte counts KB, so nbyte / 1024 is the MB copied so far.
                        If tmr.TotalSeconds > 0.5 Then LabelProgRateFig.Text = Convert.ToInt32(nbyte / 1024 / tmr.TotalSeconds) & "MB/s"
                    End If
                End If
            Loop
        Finally
            Input.Close()
            If Not Output Is Nothing Then Output.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Loads the preset that ComboMovie selects (index 0, 1 or 2) from profiles(Pn) into the video
    ''' controls. The codec fallbacks run top-down, so one pass can step from 3 to 2 to 1 to 0 when
    ''' all three flags are False.
    ''' </summary>
    Public Sub MusicMovieComboChange()
        If ComboMovie.SelectedIndex = 0 Then 'high quality
            TextVidResX.Text = profiles(Pn).cVidHQ.iResx
            TextVidResY.Text = profiles(Pn).cVidHQ.iResy
            TextVidFps.Text = profiles(Pn).cVidHQ.iFps
            ComboVidCodec.SelectedIndex = profiles(Pn).cVidHQ.iVcod
            TrackVidBitrate.Value = profiles(Pn).cVidHQ.iVbit
            TextBoxVidBitrate.Text = profiles(Pn).cVidHQ.iVbit
            ComboVidACodec.SelectedIndex = profiles(Pn).cVidHQ.iAcod
            TrackVidABitrate.Value = profiles(Pn).cVidHQ.iAbit
        End If
        If ComboMovie.SelectedIndex = 1 Then 'high frame
            TextVidResX.Text = profiles(Pn).cVidHF.iResx
            TextVidResY.Text = profiles(Pn).cVidHF.iResy
            TextVidFps.Text = profiles(Pn).cVidHF.iFps
            ComboVidCodec.SelectedIndex = profiles(Pn).cVidHF.iVcod
            TrackVidBitrate.Value = profiles(Pn).cVidHF.iVbit
            TextBoxVidBitrate.Text = profiles(Pn).cVidHF.iVbit
            ComboVidACodec.SelectedIndex = profiles(Pn).cVidHF.iAcod
            TrackVidABitrate.Value = profiles(Pn).cVidHF.iAbit
        End If
        If ComboMovie.SelectedIndex = 2 Then 'small size
            TextVidResX.Text = profiles(Pn).cVidSS.iResx
            TextVidResY.Text = profiles(Pn).cVidSS.iResy
            TextVidFps.Text = profiles(Pn).cVidSS.iFps
            ComboVidCodec.SelectedIndex = profiles(Pn).cVidSS.iVcod
            TrackVidBitrate.Value = profiles(Pn).cVidSS.iVbit
            TextBoxVidBitrate.Text = profiles(Pn).cVidSS.iVbit
            ComboVidACodec.SelectedIndex = profiles(Pn).cVidSS.iAcod
            TrackVidABitrate.Value = profiles(Pn).cVidSS.iAbit
        End If

        'disable mutually exclusive choices due to external dependencies
        If profiles(Pn).bHeaac2 = False And ComboMusicCodec.SelectedIndex = 3 Then
            ComboMusicCodec.SelectedIndex = 2
        End If

        If profiles(Pn).bHeaac = False And ComboMusicCodec.SelectedIndex = 2 Then
            ComboMusicCodec.SelectedIndex = 1
        End If
        If profiles(Pn).bLcaac = False And ComboMusicCodec.SelectedIndex = 1 Then
            ComboMusicCodec.SelectedIndex = 0
        End If

        'mp3 aac limit
        If ComboMusicCodec.SelectedIndex = 2 AndAlso TrackMusicBitrate.Value > 128 Then TrackMusicBitrate.Value = 128
        If ComboMusicCodec.SelectedIndex = 3 AndAlso TrackMusicBitrate.Value > 64 Then TrackMusicBitrate.Value = 64

        'disable post 160 aac normal options
        If ComboMusicNormal.SelectedIndex = 2 AndAlso ComboMusicCodec.SelectedIndex > 1 Then ComboMusicNormal.SelectedIndex = 1

        'radio MP3 or aac
        If ComboMusicCodec.SelectedIndex = 0 Then
            RadioMP3.Checked = True
            RadioAAC.Checked = False
        Else
            RadioAAC.Checked = True
            RadioMP3.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Accepts the chosen folder only if DVRMSToolbox.exe is in it, then saves the folder to
    ''' PrefsAll and applies it through UpdatePrefs.
    ''' </summary>
    Public Sub FindDVRMSToolPath()
        With FolderBrowserDialog1
            .Description = "Browse to the DVRMSToolbox root folder"
        End With
        Dim sPath As String
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            sPath = FolderBrowserDialog1.SelectedPath
            If IO.File.Exists(sPath & "\DVRMSToolbox.exe") Then
                PrefsAll.strDVRMStoolPath = sPath
                UpdatePrefs()
            Else
                MsgBox("It would appear you selected the wrong directory, there is no DVRMSToolbox.exe in that folder.", MsgBoxStyle.Exclamation, "DVRMSToolbox.exe Not Found")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cuts commercials from the current file into the temp folder under strFileName. strSourceFile
    ''' is then repointed to that copy and media info regenerated, so later steps work on the cut
    ''' file. sProc is set before ProcessRunner so the watcher and clean-up see this tool.
    ''' </summary>
    Public Sub DVRMSCutComms()
        LabelCurProc.Text = "Cutting commercials from DVR-MS recording..."

        ChDir(Files(n).Prefs.strTempPath)
        oDebug.WriteLine("Beginning DVRMStoMPEG run")
        sProc = "DVRMStoMPEG"
        Dim sArguments As String = " /if=""" & Files(n).strSourceFile & """" & " /of=""" & Files(n).Prefs.strTempPath & "\" & Files(n).strFileName & """ /act=dvrmscutoutcommercials"
        DebugCommand("""" & Files(n).Prefs.strDVRMStoolPath & "\DVRMStoMPEG.exe""" & sArguments)
        ProcessRunner(Files(n).Prefs.strDVRMStoolPath & "\DVRMStoMPEG.exe", sArguments)
        ChDir(Homedir)
        Files(n).strSourceFile = Files(n).Prefs.strTempPath & "\" & Files(n).strFileName
        Files(n).bInfoGenerated = False
        Files(n).MediaInfo()
    End Sub

    ' Mono's WinForms and libgdiplus are not thread-safe: a control changed, or a message box shown,
    ' from the conversion thread, a tool's output threads, WatchCurProcess or the update check
    ' corrupts the window's drawing. What these threads change is handed to the window's thread.

    ''' <summary>Changes the window's controls on the window's thread.</summary>
    Private Sub OnWindow(ByVal work As MethodInvoker)
        ' Off the window's thread, BeginInvoke queues work without waiting and queued items run in
        ' order. On the window's thread, work runs at once.
        If InvokeRequired Then BeginInvoke(work) Else work()
    End Sub

    ''' <summary>Visual Basic's MsgBox, shown on the main window's thread and answered to the caller.</summary>
    Private Shared Function MsgBox(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        ' Being a member, this shared MsgBox is found before Interaction.MsgBox for unqualified
        ' calls in this class. Invoke waits on the first open form, so the caller gets the answer.
        If Application.OpenForms.Count > 0 AndAlso Application.OpenForms(0).InvokeRequired Then
            Return CType(Application.OpenForms(0).Invoke(New Func(Of MsgBoxResult)(Function() Interaction.MsgBox(Prompt, Buttons, Title))), MsgBoxResult)
        End If
        Return Interaction.MsgBox(Prompt, Buttons, Title)
    End Function

    ''' <summary>
    ''' A label the conversion threads set: the text reaches the control on the window's thread,
    ''' and those threads read back what they set.
    ''' </summary>
    Public Class SafeLabel
        Inherits Label
        ''' <summary>
        ''' Holds the last text set, so other threads can read it back without touching the control.
        ''' </summary>
        Private strText As String

        Public Overrides Property Text() As String
            Get
                If InvokeRequired Then Return strText
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                strText = value
                If Not InvokeRequired Then
                    MyBase.Text = value
                ElseIf IsHandleCreated Then
                    ' Before the handle exists, an off-thread set is kept only in strText.
                    BeginInvoke(New MethodInvoker(Sub() MyBase.Text = value))
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A progress bar the conversion threads set: Value and Maximum are kept here, checked as the
    ''' control checks them, and shown on the window's thread.
    ''' </summary>
    Public Class SafeProgressBar
        Inherits ProgressBar
        ''' <summary>
        ''' These fields hold the real state, and the base control is a display copy. The default of
        ''' 100 matches ProgressBar's default Maximum.
        ''' </summary>
        Private iValue As Integer
        Private iMaximum As Integer = 100

        Public Shadows Property Value() As Integer
            Get
                Return iValue
            End Get
            Set(ByVal v As Integer)
                ' Checks against iMaximum with the same exception the base control throws, so
                ' callers on any thread see the same range rule.
                If v < Minimum Or v > iMaximum Then Throw New ArgumentOutOfRangeException("Value")
                iValue = v
                ShowValue()
            End Set
        End Property

        Public Shadows Property Maximum() As Integer
            Get
                Return iMaximum
            End Get
            Set(ByVal v As Integer)
                iMaximum = v
                ' Lowering Maximum below Value clamps Value: Value 80 with a new Maximum of 50
                ' becomes 50.
                If iValue > v Then iValue = v
                ShowValue()
            End Set
        End Property

        Public Shadows Sub Increment(ByVal v As Integer)
            ' Clamps instead of throwing: 98 of 100 incremented by 5 gives 100.
            Value = Math.Min(Math.Max(iValue + v, Minimum), iMaximum)
        End Sub

        Private Sub ShowValue()
            If Not InvokeRequired Then
                ' Maximum is applied before Value, so the value fits.
                MyBase.Maximum = iMaximum
                MyBase.Value = Math.Min(iValue, iMaximum)
            ElseIf IsHandleCreated Then
                ' The re-posted call reads the fields only when it runs, so several queued calls
                ' all show the newest state.
                BeginInvoke(New MethodInvoker(AddressOf ShowValue))
            End If
        End Sub
    End Class
End Class
