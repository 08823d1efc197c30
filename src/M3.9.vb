' Converts the current queue entry, Files(n), into an MP4 file by running a chain of external
' command-line tools, with every intermediate file kept in Prefs.strTempPath. Control passes
' through fixed stages. Leftovers are cleared, then the source is prepared (demuxing, the asfchop
' step, ffmpeg transcoding, dgindex indexing), then video is encoded to temp.avi or temp.h264 and
' audio to temp.m4a. Those are muxed by mp4box into tempout.mp4, which may then be split and
' rebuilt with mp4creator, and is finally copied to the output folder. State is shared through
' class members: the index n, profiles, the progress bars, LabelCurProc, oDebug, and
' sProc/sCommand, which are set before each tool runs. Several failure checks leave with Exit Sub,
' and an MPEG source whose encode fails is retried once by a recursive call.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Threading
Imports System.IO
Partial Public Class M3
    ''' <summary>
    ''' Works on the entry Files(n) rather than on sFilein, which is only logged. The working
    ''' directory is switched between Homedir and the temp folder, because the tool and file names
    ''' used below are relative.
    ''' </summary>
    Public Sub ProcessVid(ByVal sFilein As String)
        oDebug.WriteLine("we started processvid")
        ' Every temp file is deleted first, so the later existence checks (tempmov.mov,
        ' tempmpg.d2v, temp.avi, temp.m4a, tempout.mp4) only see output produced by this run,
        ' including on the recursive retry.
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.mp3") = True Then Kill(Files(n).Prefs.strTempPath & "\temp.mp3")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.m4a") = True Then Kill(Files(n).Prefs.strTempPath & "\temp.m4a")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.avs") = True Then Kill(Files(n).Prefs.strTempPath & "\temp.avs")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.wav") = True Then Kill(Files(n).Prefs.strTempPath & "\temp.wav")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.avi") = True Then Kill(Files(n).Prefs.strTempPath & "\temp.avi")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempout.mp4") = True Then Kill(Files(n).Prefs.strTempPath & "\tempout.mp4")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\pass1.txt") = True Then Kill(Files(n).Prefs.strTempPath & "\pass1.txt")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\pass1.stats") = True Then Kill(Files(n).Prefs.strTempPath & "\pass1.stats")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempmov.mov") = True Then Kill(Files(n).Prefs.strTempPath & "\tempmov.mov")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempmpg.d2v") = True Then Kill(Files(n).Prefs.strTempPath & "\tempmpg.d2v")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempmpg.mpa") = True Then Kill(Files(n).Prefs.strTempPath & "\tempmpg.mpa")
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempmpg.ac3") = True Then Kill(Files(n).Prefs.strTempPath & "\tempmpg.ac3")
        ' Removes split parts from an earlier run, for example tempout_001.mp4 and
        ' tempout_012.mp4. These follow the same naming that the split and copy loops at the end
        ' build from "tempout_0" plus a two-digit counter.
        For Each strPart As String In Directory.GetFiles(Files(n).Prefs.strTempPath, "tempout_0*.mp4")
            Kill(strPart)
        Next
        oDebug.WriteLine(sFilein)
        oDebug.WriteLine()
        oDebug.Flush()
        oDebug.WriteLine("profile: " & profiles(Files(n).Prefs.iProfile).strName)
        oDebug.WriteLine("bisdvd = " & Files(n).bIsDVD)
        ' DVD entries skip the video-info dump; all other sources are logged here before any
        ' preparation changes them.
        If Files(n).bIsDVD = False Then DebugVideoInfo(sFilein)
        oDebug.WriteLine()
        oDebug.Flush()
        oDebug.WriteLine("done debugvideoinfo")

        ' Container-specific preparation runs before the AVS script is written. The .dvr-ms step
        ' only runs when the bDVRMStool preference is on.
        If Files(n).strFileExtension = ".dvr-ms" AndAlso Files(n).Prefs.bDVRMStool = True Then DVRMSCutComms()
        If Files(n).strFileExtension = ".ogm" Then DemuxOGM()
        If Files(n).strFileExtension = ".mkv" Then DemuxMKV()
        ' Returns to Homedir, because every tool below is launched through a path relative to it,
        ' such as "bin\ffmpeg.exe".
        ChDir(Homedir)

        ' Widens the file progress bar for stages that only some settings add. The second encoding
        ' pass adds one step, and splitting adds one when the length divided by 60 exceeds
        ' iVideoSplit: a length of 1500 gives 25, which is above a split of 20, so Maximum grows
        ' by one.
        If Files(n).Prefs.b2Pass = True Then ProgressFile.Maximum = ProgressFile.Maximum + 1
        oDebug.WriteLine("passed 2pass progress change")
        If Files(n).Prefs.iVideoSplit > 0 Then
            If Files(n).iSourceLength / 60 > Files(n).Prefs.iVideoSplit Then
                ProgressFile.Maximum = ProgressFile.Maximum + 1
            End If
        End If
        oDebug.WriteLine("passed video split")
        If Files(n).Prefs.bAppendProf = True Then
            ' The profile name is appended only when it is not already a substring of the output
            ' name. For example "clip" with profile "P" becomes "clip-P", and a second pass
            ' through here, as in the recursive retry, leaves it unchanged.
            If InStr(Files(n).strOutFile, profiles(Files(n).Prefs.iProfile).strName) = 0 Then
                Files(n).strOutFile = Files(n).strOutFile & "-" & profiles(Files(n).Prefs.iProfile).strName
            End If
        End If
        oDebug.WriteLine("passed appendprof")
        oDebug.WriteLine("FPS IS CURRENTLY:" & Files(n).fSourceFps)
        oDebug.WriteLine("strFPS IS CURRENTLY:" & Files(n).strSourceFps)
        oDebug.WriteLine("ASPECT IS CURRENTLY:" & Files(n).fSourceAspect)
        ' Writes temp.avs from the current source info. Several branches below change the source
        ' and call WriteAVS again so the script follows them.
        Files(n).WriteAVS(False)
        DebugAVS()
        If Files(n).strFileExtension = ".wmv" Then
            ' The asfchop step runs when the length is zero or when bytes per length unit times 8
            ' is under 10000. For example, a 5,000,000-byte file of length 600 gives about 66,667,
            ' so it is skipped.
            If Files(n).iSourceLength = 0 Or ((FileLen(Files(n).strSourceFile) / Files(n).iSourceLength) * 8) < 10000 Then
                oDebug.WriteLine("applying asfchop fix")
                Try
                    If Directory.Exists(Files(n).Prefs.strTempPath & "\trans") = False Then Directory.CreateDirectory(Files(n).Prefs.strTempPath & "\trans")
                    ' asfchop works on a copy under temp\trans, and strSourceFile is repointed to
                    ' that copy. bInfoGenerated is cleared before MediaInfo and WriteAVS are
                    ' called again, so every later stage reads the processed copy.
                    FileCopy(Files(n).strSourceFile, Files(n).Prefs.strTempPath & "\trans\" & Files(n).strFileName)
                    Shell("bin\asfchop """ & Files(n).Prefs.strTempPath & "\trans\" & Files(n).strFileName & """", AppWinStyle.Hide, True)
                    Files(n).strSourceFile = Files(n).Prefs.strTempPath & "\trans\" & Files(n).strFileName
                    Files(n).bInfoGenerated = False
                    Files(n).MediaInfo()
                    Files(n).WriteAVS(False)
                    DebugAVS()
                Catch ex As Exception
                    ' A failure here is only logged, and processing goes on with the original
                    ' source and script.
                    oDebug.WriteLine("asfchop fix failed, the source is used as it is: " & ex.ToString)
                End Try
            End If
        End If

        If Files(n).bHasVideo = True Then
            ' QDesign audio (matched without case) or an .flv container is first re-encoded by
            ' ffmpeg into tempmov.mov. Success is judged only by whether that file exists
            ' afterwards.
            If InStr(Files(n).strSourceAudCodec, "Qdesign", CompareMethod.Text) <> 0 Or Files(n).strFileExtension = ".flv" Then
                If Files(n).strFileExtension = ".flv" Then LabelCurProc.Text = "Transcoding flashvideo file..." Else LabelCurProc.Text = "Transcoding quicktime file..."
                sProc = "ffmpeg"
                Dim ffparam As String
                ffparam = " -i """ & Files(n).strSourceFile & """ -b 1500 -qscale 2" _
                    & " -ab 128 """ & Files(n).Prefs.strTempPath & "\tempmov.mov"""
                sCommand = "bin\ffmpeg.exe" & ffparam
                DebugCommand(sCommand)
                ProcessRunner("bin\ffmpeg.exe", ffparam)
                If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempmov.mov") = True Then
                    ' bTranscoded and bInfoGenerated are only set this way while MediaInfo,
                    ' WriteAVS and the info tab are refreshed for tempmov.mov. Both flags are
                    ' cleared again afterwards.
                    Files(n).bTranscoded = True
                    Files(n).bInfoGenerated = False
                    Files(n).MediaInfo()
                    Files(n).WriteAVS(False)
                    DebugAVS()
                    DebugVideoInfo(Files(n).Prefs.strTempPath & "\tempmov.mov")
                    UpdateInfoTab(n)
                    Files(n).bInfoGenerated = False
                    Files(n).bTranscoded = False
                End If
            End If
            If Files(n).strFileExtension = ".mpg" Or Files(n).strFileExtension = ".mpeg" Or Files(n).strFileExtension = ".dat" Then
                ' An MPEG-family file with AC3 audio is relabelled .vob. It then takes the dgindex
                ' path and the AC3 branch below, and crops and script are recomputed after the
                ' change.
                If InStr(LCase(Files(n).strSourceAudCodec), "ac3") <> 0 Then
                    Files(n).strFileExtension = ".vob"
                    Files(n).ComputeCrops()
                    Files(n).WriteAVS(False)
                End If
            End If

            ' In VB, And binds tighter than Or, so this jumps to skipmpg when the extension is not
            ' an MPEG type or when bMPEGdshow is already set. The retry path sets bMPEGdshow to
            ' bypass dgindex.
            If Files(n).strFileExtension <> ".mpeg" And Files(n).strFileExtension <> ".mpg" And Files(n).strFileExtension <> ".dat" And Files(n).strFileExtension <> ".vob" Or Files(n).bMPEGdshow = True Then GoTo skipmpg
            sProc = "dgindex"
            Dim dgparam As String
            ' dgindex indexes the source into tempmpg.d2v in the temp folder and writes the audio
            ' it extracts beside it under names it chooses itself.
            dgparam = " -IA=2 -FO=0 -TN=1 -OM=1 -AIF=[" & Files(n).strSourceFile & "]" _
                & " -OF[" & Files(n).Prefs.strTempPath & "\tempmpg] -hide -exit"
            sCommand = "bin\dgindex.exe" & dgparam
            DebugCommand(sCommand)
            ProcessRunner("bin\dgindex.exe", dgparam)
            ' Waits one second before the index file is checked.
            Threading.Thread.Sleep(1000)
            If Not System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempmpg.d2v") Then
                oDebug.WriteLine("no d2v was generated, exiting the processing thread")
                oDebug.Flush()
                MsgBox("There was a problem indexing the mpg file, processing aborted.")
                ' Aborting tProcessing is the only stop on this path; there is no Exit Sub after
                ' it.
                tProcessing.Abort()
            End If
            oDebug.WriteLine("dgindex finished successfully")
            If Files(n).strFileExtension <> ".vob" Then
                oDebug.WriteLine("changing the mpa audio filename to tempmpg.mpa")
                oDebug.Flush()
                ' The audio file dgindex wrote is found by extension, and the first match is
                ' copied to the fixed name tempmpg.mpa. If GetFiles throws, the list stays Nothing
                ' and the second Try catches the resulting error.
                Dim strMPAlist() As System.IO.FileInfo = Nothing
                Try
                    Dim di As New IO.DirectoryInfo(Files(n).Prefs.strTempPath)
                    strMPAlist = di.GetFiles("*.mpa")
                Catch ex As Exception
                    oDebug.WriteLine(ex.ToString & "couldn't find any mpa files!")
                    oDebug.Flush()
                End Try
                Try
                    If strMPAlist.Length <> 0 Then
                        FileCopier(strMPAlist(0).FullName, Files(n).Prefs.strTempPath & "\tempmpg.mpa")
                        Kill(strMPAlist(0).FullName)
                    End If
                Catch ex As Exception
                    oDebug.WriteLine(ex.ToString & vbCrLf & vbCrLf & "Error finding and renaming the extracted mpg audio.")
                    oDebug.Flush()
                End Try
            Else
                oDebug.WriteLine("changing the ac3 audio filename to tempmpg.ac3")
                oDebug.Flush()
                ' Same renaming as above for .vob sources, whose extracted audio is AC3 and ends
                ' up as tempmpg.ac3.
                Dim strAC3list() As System.IO.FileInfo = Nothing
                Try
                    Dim di As New IO.DirectoryInfo(Files(n).Prefs.strTempPath)
                    strAC3list = di.GetFiles("*.ac3")
                Catch ex As Exception
                    oDebug.WriteLine(ex.ToString & "couldn't find any ac3 files!")
                    oDebug.Flush()
                End Try
                Try
                    If strAC3list.Length <> 0 Then
                        FileCopier(strAC3list(0).FullName, Files(n).Prefs.strTempPath & "\tempmpg.ac3")
                        Kill(strAC3list(0).FullName)
                    End If
                Catch ex As Exception
                    oDebug.WriteLine(ex.ToString & vbCrLf & vbCrLf & "Error finding and renaming the extracted mpg audio.")
                    oDebug.Flush()
                End Try
            End If
skipmpg:
            ' AVI files with AC3 audio have their audio stream copied unchanged by ffmpeg into
            ' tempmpg.ac3, the same name the VOB path produces.
            If Files(n).strFileExtension = ".avi" AndAlso InStr(LCase(Files(n).strSourceAudCodec), "ac3") <> 0 Then
                LabelCurProc.Text = "Decoding audio stream..."
                sProc = "ffmpeg"
                Dim ac3Param As String
                ac3Param = " -i """ & Files(n).strSourceFile & """ -acodec copy """ _
                    & Files(n).Prefs.strTempPath & "\tempmpg.ac3"""
                sCommand = "bin\ffmpeg.exe" & ac3Param
                DebugCommand(sCommand)
                ProcessRunner("bin\ffmpeg.exe", ac3Param)
            End If

            ' Video codec 0 encodes with xvid_encraw from temp.avs into temp.avi. Codec 1 below
            ' uses x264 instead.
            If Files(n).Prefs.iVideoCodec = 0 Then
                If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.avi") = True Then
                    Kill(Files(n).Prefs.strTempPath & "\temp.avi")
                End If
                ProgressFile.Increment(1)
                sProc = "xvid_encraw"
                Dim strParam As String = ""
                ' bXvidsmooth 1 adds the reaction, averaging and smoother options, and 0 leaves
                ' them out. Any other value leaves strParam empty apart from the output options
                ' appended next.
                If profiles(Files(n).Prefs.iProfile).bXvidsmooth = 1 Then
                    strParam = " -i """ & Files(n).Prefs.strTempPath & "\temp.avs"" -single -bitrate " _
                        & Files(n).Prefs.iVideoBitrate & " -notrellis -lumimasking -noclosed_gop -max_bframes 0" _
                        & " -threads 0 -nopacked" _
                        & " -reaction 2 -averaging 2 -smoother 2 "
                End If
                If profiles(Files(n).Prefs.iProfile).bXvidsmooth = 0 Then
                    strParam = " -i """ & Files(n).Prefs.strTempPath & "\temp.avs"" -single -bitrate " _
                        & Files(n).Prefs.iVideoBitrate & " -notrellis -lumimasking -noclosed_gop -max_bframes 0" _
                        & " -threads 0 -nopacked "
                End If
                If Files(n).Prefs.b2Pass = False Then
                    ' Both the single-pass and first-pass option strings end with the zone spec
                    ' "-zones 0,w,1,O", so the cartoon flag appended below turns its last letter
                    ' into "OC".
                    strParam = strParam & "-avi """ & Files(n).Prefs.strTempPath & "\temp.avi"" -zones 0,w,1,O"
                    LabelCurProc.Text = "Encoding video stream..."
                End If
                If Files(n).Prefs.b2Pass = True Then
                    ' The VBV maximum is i2PassMax percent of the bitrate, times 1000. For
                    ' example, 150 and 500 give 150/100*500*1000 = 750000, and the "/" operator
                    ' makes this a Double before it is concatenated.
                    strParam = strParam & "-pass1 """ & Files(n).Prefs.strTempPath & "\pass1.txt""" _
                        & " -vbvsize 256000 -vbvmax " & Files(n).Prefs.i2PassMax / 100 * Files(n).Prefs.iVideoBitrate * 1000 & " -zones 0,w,1,O"
                    LabelCurProc.Text = "First pass on video stream..."
                End If
                If Files(n).Prefs.bXvidCartoon = True Then strParam = strParam & "C"
                sCommand = "bin\xvid_encraw.exe" & strParam
                DebugCommand(sCommand)
                ProcessRunner("bin\xvid_encraw.exe", strParam)
                If Files(n).Prefs.b2Pass = True Then
                    ProgressFile.Increment(1)
                    LabelCurProc.Text = "Second pass encoding video stream..."
                    ' The second pass rebuilds its options from scratch without the smoothing
                    ' options, whatever bXvidsmooth says. It reads pass1.txt and writes temp.avi.
                    strParam = " -i """ & Files(n).Prefs.strTempPath & "\temp.avs"" -single -bitrate " _
                        & Files(n).Prefs.iVideoBitrate & " -notrellis -lumimasking -noclosed_gop -max_bframes 0" _
                        & " -threads 0 -nopacked "
                    strParam = strParam & "-avi """ & Files(n).Prefs.strTempPath & "\temp.avi"""
                    strParam = strParam & " -pass2 """ & Files(n).Prefs.strTempPath & "\pass1.txt""" _
                        & " -vbvsize 256000 -vbvmax " & Files(n).Prefs.i2PassMax / 100 * Files(n).Prefs.iVideoBitrate * 1000 & " -zones 0,w,1,O"
                    If Files(n).Prefs.bXvidCartoon = True Then strParam = strParam & "C"
                    sCommand = "bin\xvid_encraw.exe" & strParam
                    DebugCommand(sCommand)
                    ProcessRunner("bin\xvid_encraw.exe", strParam)
                End If
                'check here for temp avi failed to encode
                If Not System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.avi") Then
                    oDebug.WriteLine("there's still no video output, skipping file!")
                    bDebugOutput = True
                    ProcessRunner("bin\xvid_encraw.exe", strParam)
                    bDebugOutput = False
                    If Files(n).strFileExtension = ".avi" _
                    Or Files(n).strFileExtension = ".divx" _
                    Or Files(n).strFileExtension = ".ogm" _
                    Or Files(n).strFileExtension = ".mkv" Then CheckFFDshow()
                    ' An MPEG-family source that has not yet used the DirectShow path is retried
                    ' once. The flag is set and the method is called again, which clears temp
                    ' files and, by the check at 107, skips dgindex. Once the flag is set, a
                    ' second failure cannot recurse.
                    If (Files(n).strFileExtension = ".mpeg" Or Files(n).strFileExtension = ".mpg" Or Files(n).strFileExtension = ".dat") AndAlso Files(n).bMPEGdshow = False Then
                        Files(n).bMPEGdshow = True
                        ProcessVid(Files(n).strSourceFile)
                    End If
                    ' Every failure path here ends this call, so no audio, muxing or copying
                    ' happens for the failed attempt.
                    Exit Sub
                End If
            End If
        End If

        ' x264 path. Stale temp.h264 and pass1.stats are removed, so the size check below and the
        ' second pass only see files from this encode.
        If Files(n).Prefs.iVideoCodec = 1 Then
            If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.h264") = True Then
                Kill(Files(n).Prefs.strTempPath & "\temp.h264")
            End If
            If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\pass1.stats") = True Then
                Kill(Files(n).Prefs.strTempPath & "\pass1.stats")
            End If
            ProgressFile.Increment(1)
            sProc = "x264"
            Dim strParam As String = ""
            ' The same base options are rebuilt for the second pass, since strParam is overwritten
            ' after the first run.
            strParam = " --bitrate " & Files(n).Prefs.iVideoBitrate & " --no-cabac --analyse p8x8,b8x8,i4x4 --progress --no-psnr --level 1 "
            If Files(n).Prefs.b2Pass = False Then
                strParam = strParam & "--output """ & Files(n).Prefs.strTempPath & "\temp.h264"" """ & Files(n).Prefs.strTempPath & "\temp.avs"""
                LabelCurProc.Text = "Encoding video stream..."
            End If
            If Files(n).Prefs.b2Pass = True Then
                ' The first pass writes only statistics to pass1.stats and sends video output to
                ' the NUL device. The maximum rate uses the same percentage formula as the Xvid
                ' path.
                strParam = strParam & "--pass 1 --stats """ & Files(n).Prefs.strTempPath & "\pass1.stats" _
                    & """ --vbv-bufsize 150 --vbv-maxrate " & Files(n).Prefs.i2PassMax / 100 * Files(n).Prefs.iVideoBitrate * 1000 & ""
                strParam = strParam & " --output NUL """ & Files(n).Prefs.strTempPath & "\temp.avs"""
                LabelCurProc.Text = "First pass on video stream..."
            End If
            sCommand = "bin\x264.exe" & strParam
            DebugCommand(sCommand)
            ProcessRunner("bin\x264.exe", strParam)
            If Files(n).Prefs.b2Pass = True Then
                ProgressFile.Increment(1)
                LabelCurProc.Text = "Second pass encoding video stream..."
                strParam = " --bitrate " & Files(n).Prefs.iVideoBitrate & " --no-cabac --analyse p8x8,b8x8,i4x4 --progress --no-psnr --level 1 "
                strParam = strParam & "--pass 2 --stats """ & Files(n).Prefs.strTempPath & "\pass1.stats" _
                    & """ --vbv-bufsize 150 --vbv-maxrate " & Files(n).Prefs.i2PassMax / 100 * Files(n).Prefs.iVideoBitrate * 1000 & ""
                strParam = strParam & " --output """ & Files(n).Prefs.strTempPath & "\temp.h264"" """ & Files(n).Prefs.strTempPath & "\temp.avs"""

                sCommand = "bin\x264.exe" & strParam
                DebugCommand(sCommand)
                ProcessRunner("bin\x264.exe", strParam)
            End If

            'check here for temp h264 failed to encode
            Try
                Dim finfo As New System.IO.FileInfo(Files(n).Prefs.strTempPath & "\temp.h264")
                ' OrElse reads Length only when the file exists, and an output under 10000 bytes
                ' counts as failed. The handling after that matches the Xvid failure path.
                If Not System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.h264") OrElse finfo.Length < 10000 Then
                    oDebug.WriteLine("there's still no video output, skipping file!")
                    bDebugOutput = True
                    ProcessRunner("bin\x264.exe", strParam)
                    bDebugOutput = False
                    If Files(n).strFileExtension = ".avi" _
                    Or Files(n).strFileExtension = ".divx" _
                    Or Files(n).strFileExtension = ".ogm" _
                    Or Files(n).strFileExtension = ".mkv" Then CheckFFDshow()
                    If (Files(n).strFileExtension = ".mpeg" Or Files(n).strFileExtension = ".mpg" Or Files(n).strFileExtension = ".dat") AndAlso Files(n).bMPEGdshow = False Then
                        Files(n).bMPEGdshow = True
                        ProcessVid(Files(n).strSourceFile)
                    End If
                    Exit Sub
                End If
            Catch ex As Exception
                oDebug.WriteLine("had an oops checking on x264 output:" & ex.ToString)
            End Try
        End If
        ' Audio goes to temp.m4a through the Nero encoder named by NeroEnc. The bitrate is
        ' iVideoAudBitrate with "000" appended, so 96 is sent as -cbr 96000.
        If Files(n).bHasAudio = True Then
            ProgressFile.Increment(1)
            If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.m4a") = True Then
                Kill(Files(n).Prefs.strTempPath & "\temp.m4a")
            End If
            ' MPEG audio inside .avi or .divx is decoded by ffmpeg to temp.wav and normalized.
            ' lame then decodes that wav to standard output, which cmd pipes into the encoder.
            If InStr(LCase(Files(n).strSourceAudCodec), "mpeg") <> 0 And (Files(n).strFileExtension = ".avi" Or Files(n).strFileExtension = ".divx") Then
                LabelCurProc.Text = "Decoding audio stream..."
                sProc = "ffmpeg"
                Dim wavParam As String
                wavParam = " -i """ & Files(n).strSourceFile & """ -f wav """ _
                    & Files(n).Prefs.strTempPath & "\temp.wav"""
                sCommand = "bin\ffmpeg.exe" & wavParam
                DebugCommand(sCommand)
                ProcessRunner("bin\ffmpeg.exe", wavParam)
                If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.wav") = True Then
                    LabelCurProc.Text = "Normalising audio volume..."
                    sProc = "normalize"
                    Dim strParam As String = " """ & Files(n).Prefs.strTempPath & "\temp.wav"""
                    DebugCommand("bin\normalize.exe" & strParam)
                    ProcessRunner("bin\normalize.exe", strParam)
                Else
                    oDebug.WriteLine("There was no wav!")
                    ' Without temp.wav the method ends before muxing, so this file produces no
                    ' output.
                    Exit Sub
                End If
                LabelCurProc.Text = "Encoding audio stream..."
                sProc = "lame"
                Dim strParam2 As String
                strParam2 = "/c bin\lame.exe --decode """ & Files(n).Prefs.strTempPath & "\temp.wav"" - | """ _
                    & NeroEnc & """ -ignorelength -cbr " & Files(n).Prefs.iVideoAudBitrate & "000 "
                ' ivideoAudCodec 0, 1 and 2 select -lc, -he and -hev2. Any other value adds no
                ' profile option.
                If Files(n).Prefs.ivideoAudCodec = 0 Then strParam2 = strParam2 & "-lc "
                If Files(n).Prefs.ivideoAudCodec = 1 Then strParam2 = strParam2 & "-he "
                If Files(n).Prefs.ivideoAudCodec = 2 Then strParam2 = strParam2 & "-hev2 "
                strParam2 = strParam2 & "-if - -of """ & Files(n).Prefs.strTempPath & "\temp.m4a"""
                sCommand = "cmd.exe" & strParam2
                DebugCommand(sCommand)
                ProcessRunner("cmd.exe", strParam2)
            Else
                LabelCurProc.Text = "Encoding audio stream..."
                sProc = "bepipe"
                ' All other audio is read by bepipe from the temp.avs script and piped through cmd
                ' into the same encoder with the same bitrate and profile options.
                Dim neroParam As String = " /c bin\bepipe.exe --script ""import(^" & Files(n).Prefs.strTempPath & "\temp.avs^)"" - | "
                neroParam = neroParam & """" & NeroEnc & """ -ignorelength -cbr " & Files(n).Prefs.iVideoAudBitrate & "000 "
                If Files(n).Prefs.ivideoAudCodec = 0 Then neroParam = neroParam & "-lc "
                If Files(n).Prefs.ivideoAudCodec = 1 Then neroParam = neroParam & "-he "
                If Files(n).Prefs.ivideoAudCodec = 2 Then neroParam = neroParam & "-hev2 "

                neroParam = neroParam & "-if - -of """ & Files(n).Prefs.strTempPath & "\temp.m4a"""
                sCommand = "cmd.exe" & neroParam
                DebugCommand(sCommand)
                ProcessRunner("cmd.exe", neroParam)
            End If

            ' A source that has audio but no temp.m4a afterwards is dropped here, before any mux.
            If Not System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.m4a") Then
                oDebug.WriteLine("Nero didn't encode audio")
                oDebug.WriteLine("there's no audio when we expect there to be, skipping file!")
                Exit Sub
            End If
        End If

        'delete any d2a files found in the source dir
        Try
            ' The source folder is the full path with the file name's length cut off the end. For
            ' example, "C:\v\a.avi" (10 characters) minus "a.avi" (5) gives "C:\v\", including the
            ' trailing backslash.
            Dim dirtransfer As New DirectoryInfo(Mid(Files(n).strSourceFile, 1, Files(n).strSourceFile.Length - Files(n).strFileName.Length))
            Dim filesTrans As FileInfo() = dirtransfer.GetFiles("*.d2a")
            Dim i As Integer = 0
            If Not filesTrans Is Nothing Then
                For i = 0 To filesTrans.Length - 1
                    Kill(filesTrans(i).FullName)
                Next
            End If
        Catch ex As Exception
            oDebug.WriteLine(ex.ToString & vbCrLf & vbCrLf & "error deleting d2a files.")
        End Try
        sProc = "mp4box"

        ' A zero length is filled in from the AVS script, because the split part count further
        ' down divides by it.
        If Files(n).iSourceLength = 0 Then Files(n).DurationFromAVS()

        Dim strFPS As String
        strFPS = Files(n).Prefs.ivideoFps
        ' A decimal comma in the frame rate is turned into a point for the tool command lines, so
        ' "29,97" becomes "29.97". Only the first two pieces of the split are kept.
        If InStr(strFPS, ",") <> 0 Then
            Dim words() As String
            words = Split(strFPS, ",")
            strFPS = words(0) & "." & words(1)
        End If

        ' mp4box is copied into the temp folder, which then becomes the current directory, so the
        ' bare names mp4box.exe, temp.avi and tempout.mp4 resolve there.
        FileCopy("bin\mp4box.exe", Files(n).Prefs.strTempPath & "\mp4box.exe")
        ChDir(Files(n).Prefs.strTempPath & "\")
        If Not System.IO.File.Exists(Files(n).Prefs.strTempPath & "\mp4box.exe") Then oDebug.WriteLine("mp4box.exe was never copied?!")
        If Files(n).bHasVideo = True Then
            ' The Xvid result is added when temp.avi exists and codec 0 is chosen. Otherwise
            ' temp.h264 is added with the frame rate given explicitly by -fps.
            If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.avi") AndAlso Files(n).Prefs.iVideoCodec = 0 Then
                Dim finfo As New System.IO.FileInfo(Files(n).Prefs.strTempPath & "\temp.avi")
                oDebug.WriteLine("temp.avi filesize :" & finfo.Length)
                ProgressFile.Increment(1)
                sCommand = "mp4box.exe -nodrop -add temp.avi tempout.mp4 -tmp """ & Files(n).Prefs.strTempPath & """"
                DebugCommand(sCommand)
                ChDir(Files(n).Prefs.strTempPath)
                ProcessRunner("mp4box.exe", " -nodrop -add temp.avi tempout.mp4 -tmp """ & Files(n).Prefs.strTempPath & """")
            Else
                Dim finfo As New System.IO.FileInfo(Files(n).Prefs.strTempPath & "\temp.h264")
                oDebug.WriteLine("temp.H264 filesize :" & finfo.Length)
                ProgressFile.Increment(1)
                sCommand = "mp4box.exe -fps " & strFPS & " -add temp.h264 tempout.mp4 " _
                    & " -tmp """ & Files(n).Prefs.strTempPath & """"
                DebugCommand(sCommand)
                ChDir(Files(n).Prefs.strTempPath)
                ProcessRunner("mp4box.exe", " -fps " & strFPS & " -add temp.h264 tempout.mp4 -tmp """ & Files(n).Prefs.strTempPath & """")
            End If
            Try
                Dim finfo As New System.IO.FileInfo(Files(n).Prefs.strTempPath & "\tempout.mp4")
                oDebug.WriteLine("tempout.mp4 filesize with video:" & finfo.Length)
            Catch ex As Exception
                oDebug.WriteLine("couldn't get tempout filesize, error was: " & ex.ToString)
            End Try
        End If

        ' Adds the audio track into the same tempout.mp4 that the video was muxed into, when audio
        ' was expected and temp.m4a exists.
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.m4a") = True AndAlso Files(n).bHasAudio = True Then
            Dim finfo As New IO.FileInfo(Files(n).Prefs.strTempPath & "\temp.m4a")
            oDebug.WriteLine("temp.m4a filesize :" & finfo.Length)
            ProgressFile.Increment(1)
            sCommand = "mp4box.exe -add temp.m4a tempout.mp4 -tmp """ & Files(n).Prefs.strTempPath & """"
            DebugCommand(sCommand)
            ChDir(Files(n).Prefs.strTempPath)
            ProcessRunner("mp4box.exe", " -add temp.m4a tempout.mp4 -tmp """ & Files(n).Prefs.strTempPath & """")
        Else
            oDebug.WriteLine("there was no temp.m4a!")
        End If
        Try
            Dim finfo As New System.IO.FileInfo(Files(n).Prefs.strTempPath & "\tempout.mp4")
            oDebug.WriteLine("tempout.mp4 filesize with video and audio:" & finfo.Length)
        Catch ex As Exception
            oDebug.WriteLine("couldn't get tempout filesize, error was: " & ex.ToString)
        End Try



        ' The mp4 info is only logged when tempout.mp4 exists; otherwise the user is told.
        ' Processing continues in both cases.
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempout.mp4") Then
            DebugMp4Info(Files(n).Prefs.strTempPath & "\tempout.mp4")
        Else
            MsgBox("There was no output?! Copy lastrun.txt and report the bug, thank you.")
        End If


        If Files(n).Prefs.iVideoSplit > 0 Then
            ProgressFile.Increment(1)
            Dim iSecs As Integer
            ' iVideoSplit counts minutes and is turned into seconds for mp4box, so 20 becomes
            ' 1200.
            iSecs = Files(n).Prefs.iVideoSplit * 60
            sCommand = "mp4box.exe -split " & iSecs & " tempout.mp4  -tmp """ & Files(n).Prefs.strTempPath & """"
            DebugCommand(sCommand)
            ChDir(Files(n).Prefs.strTempPath & "\")
            ProcessRunner("mp4box.exe", " -split " & iSecs & " tempout.mp4 -tmp """ & Files(n).Prefs.strTempPath & """")
            ' tempout.mp4 is deleted only once the first part exists. Later steps decide between
            ' whole-file and split handling by which of these files is present.
            If My.Computer.FileSystem.FileExists(Files(n).Prefs.strTempPath & "\tempout_001.mp4") Then Kill(Files(n).Prefs.strTempPath & "\tempout.mp4")
        End If

        ' The UIQ3 delay stages rebuild each MP4 with mp4creator. Tracks are extracted, renamed
        ' from tempout.mp4.t<track> to an extension naming their type, re-imported into a new
        ' file, and the file is then optimized.
        If profiles(Files(n).Prefs.iProfile).bMuxer = 1 And Files(n).Prefs.iVideoCodec = 0 Then
            LabelCurProc.Text = "Applying UIQ3 video delay fix..."
            ChDir(Files(n).Prefs.strTempPath & "\")
            FileCopy(Homedir & "\bin\mp4creator.exe", "mp4creator.exe")
            sProc = "mp4creator"
            Dim videoType As String = "divx"
            Dim videoTrack As String = "201"
            Dim audioTrack As String = "101"
            If Files(n).Prefs.iVideoCodec = 1 Then
                videoType = "h264"
                videoTrack = "1"
                audioTrack = "2"
            End If
            ' ProgressProcess is reused as a stage counter from 0 to 5, and Update() repaints the
            ' form so each stage shows before its tool runs.
            ProgressProcess.Maximum = 6
            ProgressProcess.Value = 0
            Update()
            If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempout.mp4") Then
                LabelCurProc.Text = "Applying UIQ3 delay fix - Stage 1..."
                ProgressProcess.Value = 1
                Update()
                sCommand = "mp4creator.exe -extract=" & videoTrack & " tempout.mp4"
                DebugCommand(sCommand)
                ProcessRunner("mp4creator.exe", " -extract=" & videoTrack & " tempout.mp4")
                System.IO.File.Move("tempout.mp4.t" & videoTrack, "tempout.mp4." & videoType)
                If Files(n).bHasAudio Then
                    LabelCurProc.Text = "Applying UIQ3 delay fix - Stage 2..."
                    ProgressProcess.Value = 2
                    Update()
                    sCommand = "mp4creator.exe -extract=" & audioTrack & " tempout.mp4"
                    DebugCommand(sCommand)
                    ProcessRunner("mp4creator.exe", " -extract=" & audioTrack & " tempout.mp4")
                    System.IO.File.Move("tempout.mp4.t" & audioTrack, "tempout.mp4.aac")
                End If
                ' The original container is deleted before stage 3, so mp4creator builds
                ' tempout.mp4 fresh from the extracted streams.
                Kill(Files(n).Prefs.strTempPath & "\tempout.mp4")
                LabelCurProc.Text = "Applying UIQ3 delay fix - Stage 3..."
                ProgressProcess.Value = 3
                Update()
                sCommand = "mp4creator.exe -H -i -I -c tempout.mp4." & videoType & " -r " & strFPS & " tempout.mp4"
                DebugCommand(sCommand)
                ProcessRunner("mp4creator.exe", " -H -i -I -c tempout.mp4." & videoType & " -r " & strFPS & " tempout.mp4")
                If Files(n).bHasAudio Then
                    LabelCurProc.Text = "Applying UIQ3 delay fix - Stage 4..."
                    ProgressProcess.Value = 4
                    Update()
                    sCommand = "mp4creator.exe -H -i -I -c tempout.mp4.aac tempout.mp4"
                    DebugCommand(sCommand)
                    ProcessRunner("mp4creator.exe", " -H -i -I -c tempout.mp4.aac tempout.mp4")
                End If
                LabelCurProc.Text = "Applying UIQ3 delay fix - Stage 5..."
                ProgressProcess.Value = 5
                Update()
                sCommand = "mp4creator.exe -optimize tempout.mp4"
                DebugCommand(sCommand)
                ProcessRunner("mp4creator.exe", " -optimize tempout.mp4")
                ' Extracted stream files are deleted once the rebuilt file is optimized.
                If System.IO.File.Exists("tempout.mp4." & videoType) Then
                    Kill("tempout.mp4." & videoType)
                End If
                If System.IO.File.Exists("tempout.mp4.aac") Then
                    Kill("tempout.mp4.aac")
                End If
            ElseIf Files(n).Prefs.iVideoSplit > 0 Then
                Dim iOutputFiles As Integer
                ' CInt rounds halves to even. A length of 1500 with 10-minute splits gives 2.5,
                ' which rounds to 2, so 3 parts are tried; 1800 gives 3, so 4 are tried. Missing
                ' parts are skipped by the existence check below.
                iOutputFiles = CInt(Files(n).iSourceLength / (Files(n).Prefs.iVideoSplit * 60)) + 1
                Dim iVideoCount As Integer = 1
                Dim strIncrement As String
                For iVideoCount = 1 To iOutputFiles

                    ' The counter is padded to two digits after the fixed "0", so 7 gives
                    ' tempout_007.mp4 and 12 gives tempout_012.mp4.
                    If iVideoCount < 10 Then
                        strIncrement = "0" & iVideoCount
                    Else
                        strIncrement = iVideoCount
                    End If
                    If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempout_0" & strIncrement & ".mp4") Then
                        ProgressProcess.Value = 0
                        Update()
                        LabelCurProc.Text = "Applying UIQ3 delay fix - File " & iVideoCount & "/" & iOutputFiles & " - Stage 1..."
                        ProgressProcess.Value = 1
                        Update()
                        sCommand = "mp4creator.exe -extract=" & videoTrack & " tempout_0" & strIncrement & ".mp4"
                        DebugCommand(sCommand)
                        ProcessRunner("mp4creator.exe", " -extract=" & videoTrack & " tempout_0" & strIncrement & ".mp4")
                        System.IO.File.Move("tempout_0" & strIncrement & ".mp4.t" & videoTrack, "tempout_0" & strIncrement & ".mp4." & videoType)
                        If Files(n).bHasAudio Then
                            LabelCurProc.Text = "Applying UIQ3 delay fix - File " & iVideoCount & "/" & iOutputFiles & " - Stage 2..."
                            ProgressProcess.Value = 2
                            Update()
                            sCommand = "mp4creator.exe -extract=" & audioTrack & " tempout_0" & strIncrement & ".mp4"
                            DebugCommand(sCommand)
                            ProcessRunner("mp4creator.exe", " -extract=" & audioTrack & " tempout_0" & strIncrement & ".mp4")
                            System.IO.File.Move("tempout_0" & strIncrement & ".mp4.t" & audioTrack, "tempout_0" & strIncrement & ".mp4.aac")
                        End If
                        Kill(Files(n).Prefs.strTempPath & "\tempout_0" & strIncrement & ".mp4")
                        LabelCurProc.Text = "Applying UIQ3 delay fix - File " & iVideoCount & "/" & iOutputFiles & " - Stage 3..."
                        ProgressProcess.Value = 3
                        Update()
                        sCommand = "mp4creator.exe -H -i -I -c tempout_0" & strIncrement & ".mp4." & videoType & " -r " & strFPS & " tempout_0" & strIncrement & ".mp4"
                        DebugCommand(sCommand)
                        ProcessRunner("mp4creator.exe", " -H -i -I -c tempout_0" & strIncrement & ".mp4." & videoType & " -r " & strFPS & " tempout_0" & strIncrement & ".mp4")
                        If Files(n).bHasAudio Then
                            LabelCurProc.Text = "Applying UIQ3 delay fix - File " & iVideoCount & "/" & iOutputFiles & " - Stage 4..."
                            ProgressProcess.Value = 4
                            Update()
                            sCommand = "mp4creator.exe -H -i -I -c tempout_0" & strIncrement & ".mp4.aac tempout_0" & strIncrement & ".mp4"
                            DebugCommand(sCommand)
                            ProcessRunner("mp4creator.exe", " -H -i -I -c tempout_0" & strIncrement & ".mp4.aac tempout_0" & strIncrement & ".mp4")
                        End If
                        LabelCurProc.Text = "Applying UIQ3 delay fix - File " & iVideoCount & "/" & iOutputFiles & " - Stage 5..."
                        ProgressProcess.Value = 5
                        Update()
                        sCommand = "mp4creator.exe -optimize tempout_0" & strIncrement & ".mp4"
                        DebugCommand(sCommand)
                        ProcessRunner("mp4creator.exe", " -optimize tempout_0" & strIncrement & ".mp4")
                        If System.IO.File.Exists("tempout_0" & strIncrement & ".mp4." & videoType) Then
                            Kill("tempout_0" & strIncrement & ".mp4." & videoType)
                        End If
                        If System.IO.File.Exists("tempout_0" & strIncrement & ".mp4.aac") Then
                            Kill("tempout_0" & strIncrement & ".mp4.aac")
                        End If
                    End If
                Next
            End If
        End If

        ' Removes the copied mp4box and returns to Homedir before the output folder is handled.
        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\mp4box.exe") Then Kill(Files(n).Prefs.strTempPath & "\mp4box.exe")
        ChDir(Homedir)

        If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempout.mp4") Then
            Try
                Dim strDestination As String = Files(n).Prefs.strOutPath & "\" & Files(n).strOutFile & ".mp4"
                ' When the overwrite box is checked, an existing output is renamed using its
                ' creation time instead of being replaced. The short date has "/" replaced by "-",
                ' and the first five characters of the time, such as "14:05", become "14.05".
                If System.IO.File.Exists(strDestination) Then
                    If CheckBoxOverWrite.Checked = True Then
                        Dim FileProps As System.IO.FileInfo
                        FileProps = My.Computer.FileSystem.GetFileInfo(strDestination)
                        Dim strAppend As String = "-"
                        strAppend = strAppend & FileProps.CreationTime.Date.ToShortDateString()
                        strAppend = strAppend.Replace("/", "-")
                        Dim strTime As String = Mid(FileProps.CreationTime.TimeOfDay.ToString, 1, 5)
                        strTime = strTime.Replace(":", ".")
                        strAppend = strAppend & "-" & strTime
                        System.IO.File.Move(strDestination, Files(n).Prefs.strOutPath & "\" & Files(n).strOutFile & strAppend & ".mp4")
                    End If
                End If
            Catch ex As Exception
                ' A failed rename is only logged, and the copy below is still attempted.
                oDebug.WriteLine("error deleting/moving old file in output dir")
                oDebug.WriteLine(ex.ToString)
            End Try

            LabelCurProc.Text = "Copying video to destination folder..."
            Try
                FileCopier(Files(n).Prefs.strTempPath & "\tempout.mp4", Files(n).Prefs.strOutPath & "\" & Files(n).strOutFile & ".mp4")
                ' The converted file is deleted only once it is copied; after a failed copy it
                ' stays in the temp folder until the next conversion.
                Kill(Files(n).Prefs.strTempPath & "\tempout.mp4")
            Catch ex As Exception
                ' Any exception from the copy or the delete shows this disk-space message,
                ' whatever the actual cause.
                MsgBox("You ran out of disk space in your output folder! Delete some files and/or empty the Recycle Bin for that drive.", MsgBoxStyle.Critical)
            End Try
        Else
            'if no mp4 exists, then look for a split mp4
            If System.IO.File.Exists(Files(n).Prefs.strTempPath & "\tempout_001.mp4") Then
                LabelCurProc.Text = "Copying split video to destination folder..."
                Dim iOutputFiles As Integer
                ' The part count is recomputed with the same formula as in the split stage above.
                ' Each part is copied as <outfile>_0NN.mp4 and then deleted from the temp folder.
                iOutputFiles = CInt(Files(n).iSourceLength / (Files(n).Prefs.iVideoSplit * 60)) + 1
                Dim iVideoCount As Integer = 1
                Dim strIncrement As String
                For iVideoCount = 1 To iOutputFiles
                    If iVideoCount < 10 Then
                        strIncrement = "0" & iVideoCount
                    Else
                        strIncrement = iVideoCount
                    End If
                    Try
                        FileCopier(Files(n).Prefs.strTempPath & "\tempout_0" & strIncrement & ".mp4", Files(n).Prefs.strOutPath & "\" & Files(n).strOutFile & "_0" & strIncrement & ".mp4")
                        Kill(Files(n).Prefs.strTempPath & "\tempout_0" & strIncrement & ".mp4")
                        oDebug.WriteLine("copied part 0" & strIncrement & " to output dir")
                    Catch ex As Exception
                        ' A failed copy is logged as a missing part, and the loop moves on to the
                        ' next number.
                        oDebug.WriteLine("oops! part 0" & strIncrement & " doesn't exist")
                    End Try
                Next
            Else
                oDebug.WriteLine("neither tempout.mp4 or tempout_001.mp4 exist?!")
            End If

        End If

    End Sub
End Class
