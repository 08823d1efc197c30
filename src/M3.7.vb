Imports System.IO
Imports System.Text
Imports System.Math
Imports Microsoft.Win32
Partial Public Class M3
    Inherits System.Windows.Forms.Form

    Sub CheckNero()
        ' The encoder's presence in Userdir\Nero is the only test. bNero is set to True only in
        ' the Else branch, so it is never set in the same call that installs the encoder; it is
        ' set by the recursive call that follows a successful install.
        If Not IO.File.Exists(Userdir & "\Nero\neroAacEnc.exe") Then
            If MsgBox("This program requires the Nero AAC encoder to process videos and music.  The encoder can be downloaded and installed automatically, but first you must agree to the Nero EULA." & vbCr & _
        vbCr & "Would you like to install the nero codec automatically?" & vbCr & vbCr & "Alternatively, you can click No here to download the codec in your browser manually.  You must then tell M3 the location of NeroDigitalAudio.zip on your computer.", _
       MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' A zip left from an earlier attempt is deleted first, so the File.Exists check
                ' after this If sees only a zip fetched or chosen in this call.
                If IO.File.Exists(Path.GetTempPath & "\neroaacenc.zip") Then Kill(Path.GetTempPath & "\neroaacenc.zip")
                Dim dia As New DialogNero
                dia.ShowDialog()
                If dia.DialogResult = DialogResult.OK Then
                    ' strDLurl and strDLfile are set just before DialogDL is shown; CheckUpdate
                    ' sets the same pair before showing its own DialogDL.
                    strDLurl = dia.TheUrl
                    strDLfile = Path.GetTempPath & "\neroaacenc.zip"
                    If IO.File.Exists(Path.GetTempPath & "\nerourl.txt") Then Kill(Path.GetTempPath & "\nerourl.txt")
                    IO.File.WriteAllText(Path.GetTempPath & "\nerourl.txt", dia.TheUrl)
                    Dim dl As New DialogDL
                    dl.ShowDialog()
                    dl.Dispose()
                End If
            Else
                Process.Start("http://www.nero.com/nerodigital/eng/down-ndaudio.php")
                OpenFileDialog1.Title = "Browse to neroaacenc.zip"
                OpenFileDialog1.Filter = "Zip files (*.zip) |*.zip"
                OpenFileDialog1.FilterIndex = 1
                OpenFileDialog1.FileName = ""
                OpenFileDialog1.ShowDialog()
                ' When the browse dialog is cancelled, FileName stays at the empty string it was
                ' reset to above, and nothing is copied.
                If Not OpenFileDialog1.FileName = Nothing Then
                    If OpenFileDialog1.CheckFileExists Then
                        ' InStr is 1-based and returns 0 when the text is absent, so only a picked
                        ' file whose path contains "NeroDigital" is copied; any other pick leaves
                        ' no zip, and the install block below is skipped.
                        If Not InStr(OpenFileDialog1.FileName, "NeroDigital") = 0 Then FileCopy(OpenFileDialog1.FileName, Path.GetTempPath & "\neroaacenc.zip")
                    End If
                End If
            End If
            If IO.File.Exists(Path.GetTempPath & "\neroaacenc.zip") Then
                ChDir(Homedir)
                Dim sCommandLine As String
                ' Shell takes a single command string, so every path is wrapped in quotes because
                ' the temp folder may contain spaces.
                sCommandLine = "bin\unzip.exe -o """ & Path.GetTempPath & "\neroaacenc.zip"" -d """ & Path.GetTempPath & """"
                ' GetTempPath ends in a backslash, so the string ends in \". Cutting the last two
                ' characters and adding a quote back turns -d "C:\Temp\" into -d "C:\Temp", so the
                ' closing quote cannot be read as escaped.
                sCommandLine = Mid(sCommandLine, 1, sCommandLine.Length - 2)
                sCommandLine &= """"
                ' Waiting for unzip to exit is what lets the FileCopy calls below find the
                ' extracted files; the window is hidden.
                Shell(sCommandLine, AppWinStyle.Hide, True)

                ' The archive must unpack to a win32 folder holding both executables; if either is
                ' absent, FileCopy throws and CheckNero ends without the recursive check.
                FileCopy(Path.GetTempPath & "\win32\neroAacEnc.exe", Userdir & "\Nero\neroAacEnc.exe")
                FileCopy(Path.GetTempPath & "\win32\neroAacEnc_SSE2.exe", Userdir & "\Nero\neroAacEnc_SSE2.exe")
                Try
                    ' Cleanup of the extracted folder is best effort: any failure is swallowed so
                    ' that the zip deletion and the re-check still run.
                    Kill(Path.GetTempPath & "\win32\*")
                    RmDir(Path.GetTempPath & "\win32")
                Catch
                End Try
                ' Asked again only after an install was tried, with that zip gone; declined or
                ' cancelled, M3 goes on without the encoder.
                Kill(Path.GetTempPath & "\neroaacenc.zip")
                CheckNero()
            End If
        Else
            bNero = True
        End If
    End Sub
    Sub CheckUpdate()

        Dim objCheck As New Net.WebClient
        ' Any download failure, such as no network or a missing file, makes the update check end
        ' silently.
        Try
            objCheck.DownloadFile("http://updates.example/w900i/m3-version.txt", Path.GetTempPath & "\m3-version.txt")
        Catch
            Exit Sub
        Finally
            objCheck.Dispose()
        End Try
        Dim versionLines() As String
        versionLines = IO.File.ReadAllLines(Path.GetTempPath & "\m3-version.txt")
        ' Only a web address is offered: it is downloaded, or opened in the browser.
        If CInt(Trim(versionLines(0))) > version AndAlso (LCase(versionLines(1)).StartsWith("http://") Or LCase(versionLines(1)).StartsWith("https://")) Then
            Dim answer As Microsoft.VisualBasic.MsgBoxResult = MsgBox("A new version of M3 is available, would you like to upgrade now?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, "M³ Updater")
            If answer = MsgBoxResult.Yes Then
                If MsgBox("would you like M3 to download this update automatically?" & vbCrLf & vbCrLf & _
                    "If you click no, the download will start in your default web browser and you must manually install it.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    strDLurl = versionLines(1)
                    strDLfile = Path.GetTempPath & "\m3-update.exe"
                    Dim dl As New DialogDL
                    ' Invoke runs ShowDialog on the form's thread and returns only after the
                    ' dialog closes, so Dispose and the File.Exists check follow the finished
                    ' download.
                    Invoke(New MethodInvoker(AddressOf dl.ShowDialog))
                    dl.Dispose()
                    ' The downloaded installer is started only if the file exists; a failed
                    ' download starts nothing, but the form is still closed below.
                    If IO.File.Exists(strDLfile) Then Process.Start(strDLfile)
                Else
                    Process.Start(versionLines(1))
                End If
                ' After a Yes, M3 is closed through Invoke whichever way the update was fetched.
                Dim x As New MethodInvoker(AddressOf Me.Close)
                Me.Invoke(x)
            End If

        End If

    End Sub
    Sub CheckQT()
        Dim yup As Boolean = False
        ' Two registry locations are checked, and either one alone sets yup; a key that is absent
        ' is skipped.
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Apple Computer, Inc.\QuickTime")
        If Not key Is Nothing Then
            Dim test As String
            Try
                ' If InstallDir is missing, GetValue returns Nothing and ToString throws; the
                ' empty Catch treats that location as not installed.
                test = key.GetValue("InstallDir").ToString
                test = test & "\QuickTimePlayer.exe"
                If IO.File.Exists(test) Then yup = True
            Catch
            End Try
            key.Close()
        End If
        key = Registry.LocalMachine.OpenSubKey("Software\QTAlternative")
        If Not key Is Nothing Then
            Dim test As String
            Try
                test = key.GetValue("installdir").ToString
                test = test & "\QuickTimePlayer.exe"
                If IO.File.Exists(test) Then yup = True
            Catch
            End Try
            key.Close()
        End If

        If Not yup Then
            MsgBox("This software requires Apple Quicktime to convert MOV, MP4, and FLV files, and it does not appear to be installed on your computer." & vbCrLf & vbCrLf & _
                   "M3 will now open the Quicktime website in your browser, where it can be downloaded free of charge.", , "Quicktime Required")
            Process.Start("http://www.apple.com/quicktime/")
        Else
            ' bQT is True only when QuickTimePlayer.exe was found under one of the two install
            ' folders.
            bQT = True
        End If
    End Sub

    Sub CheckFFDshow()
        ' Only the ffdshow.ax filter file in Program Files is tested.
        If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\ffdshow\ffdshow.ax") = False Then
            If MsgBox("It's possible a needed codec is not available on your computer." & vbCrLf & vbCrLf & _
                      "While you can install a different codec for every kind of video format, or so called 'codec packs' that try to achieve that, that can cause even more issues.  Instead it is suggested to use a single codec that supports many formats called ffdshow.  M3 can open the link to download ffdshow in your browser.  Would you like to install it now? (recommended)" & vbCrLf & vbCrLf & _
                      "(Note:  ffdshow can be removed at any time through it's start menu entry)", MsgBoxStyle.YesNo, "Unable to Decode Video") = MsgBoxResult.Yes Then
                Process.Start("http://www.afterdawn.com/software/video_software/codecs_and_filters/ffdshow.cfm/rev__610__20061201")
                ' This MsgBox blocks until the user clicks OK, then the current file Files(n) is
                ' converted again. A No answer returns without a retry.
                MsgBox("Click Ok once FFDshow is installed, and M3 will retry converting your video.")
                ProcessVid(Files(n).strSourceFile)
            End If
        End If
    End Sub

    Sub checkDVRMStb()
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\DVRMSToolbox")
        If Not key Is Nothing Then
            Dim test As String
            Try
                test = key.GetValue("InstallDir").ToString
                ' strDVRMStoolPath changes only when DVRMStoMPEG.exe is actually present in the
                ' registered folder; otherwise it keeps its earlier value.
                If IO.File.Exists(test & "\DVRMStoMPEG.exe") Then PrefsAll.strDVRMStoolPath = test
            Catch
            End Try
            key.Close()
        End If
    End Sub
    Sub CheckVobRun()
        If IO.File.Exists(Userdir & "\RunVobSub.exe") = False Then
            Try
                ' The copied rundll32.exe is the RunVobSub.exe that ProcessDVD starts with the
                ' VSfilter.dll,Configure argument, so DVD subtitles need this copy.
                FileCopy(System.Environment.SystemDirectory & "\rundll32.exe", Userdir & "\RunVobSub.exe")
            Catch ex As Exception
                MsgBox(ex.ToString + vbCrLf + vbCrLf + "Couldn't copy rundll32, please report the bug.")
            End Try
        End If
    End Sub

    Sub SelectProcess(ByVal sFileIn As String)
        OnWindow(Sub() ButtonRun.Text = "Cancel Conversion")
        ' ProgressFile.Maximum is the number of steps for this file: one more for a DVD with
        ' subtitles, and one fewer for video when Prefs.bNormal is off.
        If Files(n).bIsDVD Then
            If Files(n).DVD.bUseSubs Then
                ProgressFile.Maximum = 10
            Else : ProgressFile.Maximum = 9
            End If
            ProcessDVD()
        End If
        ' A DVD skips MediaInfo, so its bHasVideo and bHasAudio are whatever they held before.
        If Files(n).bIsDVD = False Then Files(n).MediaInfo()

        ' These are separate Ifs, not ElseIf, so more than one branch can run. A DVD with
        ' bHasVideo runs ProcessDVD and then ProcessVid, and keeps the DVD maximum because the
        ' inner test skips it.
        If Files(n).bHasVideo Then
            If Not Files(n).bIsDVD Then
                ProgressFile.Maximum = 6
                If Not Files(n).Prefs.bNormal Then ProgressFile.Maximum = 5
            End If
            ProcessVid(sFileIn)
        End If

        If Files(n).bIsCD = True Then
            ProgressFile.Maximum = 6
            ProcessCD()
        End If

        ' And binds tighter than Or, so this reads as (no video And audio) Or .mp3. An .mp3 goes
        ' to ProcessMusic even when bHasVideo is set.
        If Files(n).bHasVideo = False AndAlso Files(n).bHasAudio = True Or Files(n).strFileExtension = ".mp3" Then

            ProgressFile.Maximum = 6
            ProcessMusic(sFileIn)
        End If
    End Sub

    ''' <summary>
    ''' Copies the title's VOBs into temp\dvd (vstrip), indexes them as VTS_01.d2v and demuxes the
    ''' chosen audio stream there (dgindex), and makes the VobSub pair DVDsubs.idx/.sub of the chosen
    ''' subtitles (RunVobSub); WriteAVS's DVD branch reads what this leaves.
    ''' </summary>
    Sub ProcessDVD()
        Dim strDVDtemp As String = Files(n).Prefs.strTempPath & "\dvd"
        ' Clearing the folder keeps files from an earlier title out of the VTS_01_*.vob and audio
        ' file lists below.
        If Directory.Exists(strDVDtemp) Then Directory.Delete(strDVDtemp, True)
        Directory.CreateDirectory(strDVDtemp)
        ' The tools are started by relative bin\ paths, which resolve against Homedir.
        ChDir(Homedir)

        ProgressFile.Increment(1)
        LabelCurProc.Text = "Copying DVD title..."
        sProc = "vstrip"
        Dim strParam As String = ""
        For Each strVob As String In Files(n).DVD.vobs
            ' Each VOB name is quoted and appended in the order of DVD.vobs, for example
            ' "D:\VIDEO_TS\VTS_01_1.VOB", and vstrip writes one combined output.
            strParam = strParam & " """ & Files(n).DVD.StrDVDPath & "\" & strVob & """"
        Next
        strParam = strParam & " -o""" & strDVDtemp & "\VTS_01_1.vob"""
        DebugCommand("bin\vstrip.exe" & strParam)
        ProcessRunner("bin\vstrip.exe", strParam)

        ProgressFile.Increment(1)
        LabelCurProc.Text = "Indexing DVD title and extracting audio..."
        sProc = "dgindex"
        Dim strParts As String = ""
        ' In the order Windows lists them, by name (Mono lists a folder in directory order).
        Dim fiParts() As FileInfo = New DirectoryInfo(strDVDtemp).GetFiles("VTS_01_*.vob")
        Array.Sort(fiParts, Function(x, y) String.Compare(x.Name, y.Name))
        For Each fiPart As FileInfo In fiParts
            ' Each part gets a leading comma. For example, parts A and B give ",A,B", and
            ' Mid(strParts, 2) drops the first comma to give "A,B" for -AIF.
            strParts = strParts & "," & fiPart.FullName
        Next
        ' -TN selects the chosen audio stream, -AIF lists the input parts, and -OF sets the output
        ' base name, which gives the VTS_01.d2v that WriteAVS reads.
        strParam = " -IA=2 -FO=0 -TN=" & Files(n).DVD.strAudioStream & " -OM=1 -AIF=[" & Mid(strParts, 2) & "]" _
            & " -OF[" & strDVDtemp & "\VTS_01] -hide -exit"
        DebugCommand("bin\dgindex.exe" & strParam)
        ProcessRunner("bin\dgindex.exe", strParam)
        ' dgindex names the audio after its stream and delay, e.g. "VTS_01 T80 2_0ch 192Kbps DELAY -40ms.ac3".
        Dim fiAudio() As FileInfo = New DirectoryInfo(strDVDtemp).GetFiles("*." & Files(n).DVD.strAudioCodec)
        If fiAudio.Length > 0 Then
            ' Only the first file with the audio codec's extension is used.
            Files(n).DVD.strAudioFileName = fiAudio(0).FullName
            Dim mDelay As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(fiAudio(0).Name, "DELAY (-?\d+)ms")
            ' The delay is taken from the file name, so "DELAY -40ms" sets iAudioDelay to -40.
            ' With no match, iAudioDelay keeps its earlier value.
            If mDelay.Success Then Files(n).DVD.iAudioDelay = CInt(mDelay.Groups(1).Value)
            ' Surround AC3 is decoded to a two-channel WAV.
            If Files(n).DVD.strAudioCodec = "ac3" AndAlso Files(n).DVD.iAudioChans > 2 Then
                sProc = "ffmpeg"
                strParam = " -i """ & fiAudio(0).FullName & """ -ac 2 """ & strDVDtemp & "\2chac3.wav"""
                DebugCommand("bin\ffmpeg.exe" & strParam)
                ProcessRunner("bin\ffmpeg.exe", strParam)
                ' bAC3wav is True only if ffmpeg actually produced 2chac3.wav, so a failed decode
                ' leaves it False.
                Files(n).DVD.bAC3wav = IO.File.Exists(strDVDtemp & "\2chac3.wav")
            End If
        Else
            oDebug.WriteLine("dgindex extracted no DVD audio")
        End If

        If Files(n).DVD.bUseSubs Then
            ProgressFile.Increment(1)
            LabelCurProc.Text = "Extracting DVD subtitles..."
            sProc = "RunVobSub"
            ' VobSub's Configure reads the IFO, the output name, the program chain, the angle and the
            ' subtitle stream from a file.
            IO.File.WriteAllLines(strDVDtemp & "\vobsub.txt", New String() {Files(n).DVD.StrDVDPath & "\VTS_" & Files(n).DVD.strVTS & "_0.IFO", _
                strDVDtemp & "\DVDsubs", CStr(Files(n).DVD.PGC), "0", Files(n).DVD.strSubStream, "CLOSE"})
            ' The argument follows the rundll32 form "dll path",entry, then the entry point's own
            ' argument: here the path of vobsub.txt.
            strParam = " """ & Homedir & "\Plugins\VSfilter.dll"",Configure """ & strDVDtemp & "\vobsub.txt"""
            DebugCommand(Userdir & "\RunVobSub.exe" & strParam)
            ProcessRunner(Userdir & "\RunVobSub.exe", strParam)
        End If
    End Sub

    Sub ProcessCD()
        ProgressFile.Increment(1)
        ' The old rip is deleted so that the File.Exists check after ripping reflects only this
        ' track.
        If IO.File.Exists(Files(n).Prefs.strTempPath & "\ripped.wav") Then Kill(Files(n).Prefs.strTempPath & "\ripped.wav")
        LabelCurProc.Text = "Ripping CD audio track " & Files(n).iTrackNumber & "..."
        sProc = "cdda2wav"
        ' cdda2wav runs under cmd.exe /c. Track 3 becomes "-t 3", and the output is quoted
        ' ripped.wav in the temp path.
        Dim sCommandLineC As String = " /c bin\cdda2wav.exe -D " & Files(n).strCDdrive & " -t " & Files(n).iTrackNumber & " " & """" & _
        Files(n).Prefs.strTempPath & "\ripped.wav" & """"
        DebugCommand("cmd.exe" & sCommandLineC)
        ProcessRunner("cmd.exe", sCommandLineC)
        If IO.File.Exists(Files(n).Prefs.strTempPath & "\ripped.wav") Then
            ' On success, later steps treat the rip as a .wav source. If the rip fails,
            ' strSourceFile and strFileExtension are left unchanged.
            Files(n).strSourceFile = Files(n).Prefs.strTempPath & "\ripped.wav"
            Files(n).strFileExtension = ".wav"
        End If
    End Sub
End Class
