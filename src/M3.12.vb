' Methods on the M3 form that keep a source file's trim range within its length and let the user
' pick video, audio and subtitle tracks from OGM and Matroska sources. ComputeFrameTrim and
' ClearFrameTrim work on the file selected in ListBoxFiles and on the six start/end hour, minute
' and second controls. GetOGMTracks and GetMKVTracks work on the entry at index n. Each fills the
' shared DemuxList, shows DialogDemux, and stores the chosen track numbers in iDemuxVidTrack,
' iDemuxAudTrack and iDemuxSubTrack. DemuxOGM reads those numbers later, so GetOGMTracks has to
' run first; DemuxOGM then extracts the chosen tracks and turns the audio into WAV.
Imports System.IO

Partial Public Class M3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clamps the trim controls to the selected file's length (iSourceLength, in seconds) and
    ''' copies the range into that file's TrimVid, so each call both corrects the controls and saves
    ''' them.
    ''' </summary>
    Sub ComputeFrameTrim()
        Try
            If ListBoxFiles.SelectedIndex > -1 Then
                Dim iFile As Integer
                iFile = ListBoxFiles.SelectedIndex
                ' A length of zero means there is nothing to clamp against, so the controls and
                ' TrimVid are left as they are.
                If Files(iFile).iSourceLength = 0 Then Exit Sub
                Dim hrs, mins, secs As Integer
                ' The length is split into hours, minutes and seconds. For 3725 s: secs = 5, mins
                ' = (3720 / 60) Mod 60 = 2, hrs = (3725 - 5 - 120) / 60 / 60 = 1.
                secs = Files(iFile).iSourceLength Mod 60
                mins = CInt((Files(iFile).iSourceLength - secs) / 60) Mod 60
                ' The "/" division gives a Double that is stored in an Integer, but the remainders
                ' were subtracted first, so the value is already whole.
                hrs = ((Files(iFile).iSourceLength - secs - (mins * 60)) / 60) / 60
                ' Hours are clamped first: neither hour may pass the source's hours, and the start
                ' hour may not pass the end hour.
                If NumericRstartH.Value > hrs Then NumericRstartH.Value = hrs
                If NumericREndH.Value > hrs Then NumericREndH.Value = hrs
                If NumericRstartH.Value > NumericREndH.Value Then NumericRstartH.Value = NumericREndH.Value
                ' Minutes are clamped only when the hour is at its maximum. At a lower hour any
                ' minute still lies inside the source.
                If NumericRstartH.Value = hrs AndAlso NumericRStartM.Value > mins Then NumericRStartM.Value = mins
                If NumericREndH.Value = hrs AndAlso NumericREndM.Value > mins Then NumericREndM.Value = mins
                ' After the clamp above the start hour can only equal the end hour here, and then
                ' the start minute may not pass the end minute.
                If NumericRstartH.Value >= NumericREndH.Value AndAlso NumericRStartM.Value > NumericREndM.Value Then NumericRStartM.Value = NumericREndM.Value
                ' The range is saved only while the end-minute control is enabled. ClearFrameTrim
                ' disables it, so after a clear nothing is written until the controls are enabled
                ' again.
                If NumericREndM.Enabled Then
                    ' TrimStart and TrimEnd count only hours and minutes, so 1 h 5 m gives 3900.
                    ' The seconds controls are kept only in iStartS and iEndS.
                    Files(iFile).TrimVid.TrimStart = CInt(NumericRstartH.Value * 60 * 60 + NumericRStartM.Value * 60)
                    Files(iFile).TrimVid.TrimEnd = CInt(NumericREndH.Value * 60 * 60 + NumericREndM.Value * 60)
                    Files(iFile).TrimVid.iStartH = CInt(NumericRstartH.Value)
                    Files(iFile).TrimVid.iStartM = CInt(NumericRStartM.Value)
                    Files(iFile).TrimVid.iStartS = CInt(NumericRStartS.Value)
                    Files(iFile).TrimVid.iEndH = CInt(NumericREndH.Value)
                    Files(iFile).TrimVid.iEndM = CInt(NumericREndM.Value)
                    Files(iFile).TrimVid.iEndS = CInt(NumericREndS.Value)

                End If
                ' Each start control follows its end partner: an end value of 0 disables the start
                ' field of the same unit, and any positive end value enables it again.
                If NumericREndH.Value < 1 Then NumericRstartH.Enabled = False
                If NumericREndM.Value < 1 Then NumericRStartM.Enabled = False
                If NumericREndS.Value < 1 Then NumericRStartS.Enabled = False
                If NumericREndH.Value > 0 Then NumericRstartH.Enabled = True
                If NumericREndM.Value > 0 Then NumericRStartM.Enabled = True
                If NumericREndS.Value > 0 Then NumericRStartS.Enabled = True
                ' A range starting at 0 with a later end is stored as starting at 1 second.
                If Files(iFile).TrimVid.TrimStart = 0 AndAlso Files(iFile).TrimVid.TrimEnd > Files(iFile).TrimVid.TrimStart Then
                    Files(iFile).TrimVid.TrimStart = 1
                End If
            End If
        Catch ex As Exception
            ' Any error is shown to the user in a message box, with the inner exception in a
            ' second box when there is one.
            MsgBox(ex.ToString & vbCrLf & vbCrLf, vbOKOnly)
            If Not ex.InnerException Is Nothing Then
                MsgBox(ex.InnerException.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Disables all six trim controls. The values are reset to zero only when no file is selected,
    ''' so a selected file's range stays visible.
    ''' </summary>
    Sub ClearFrameTrim()
        NumericRstartH.Enabled = False
        NumericRStartM.Enabled = False
        NumericRStartS.Enabled = False
        NumericREndH.Enabled = False
        NumericREndM.Enabled = False
        NumericREndS.Enabled = False
        If ListBoxFiles.SelectedIndex = -1 Then
            NumericRstartH.Value = 0
            NumericRStartM.Value = 0
            NumericRStartS.Value = 0
            NumericREndH.Value = 0
            NumericREndM.Value = 0
            NumericREndS.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Demuxes every stream of OGM entry n into the temp "trans" folder and builds DemuxList from
    ''' the tag files. It then asks the user for tracks and deletes the extracted files again,
    ''' leaving DemuxOGM to extract only the chosen ones.
    ''' </summary>
    Sub GetOGMTracks()
        ChDir(Homedir)
        Dim dlg As DialogDemux
        Dim fswr As System.IO.TextWriter
        ' The debug log is appended to and never truncated. Each write is flushed, so the log
        ' stays complete up to the point where a step fails.
        fswr = System.IO.File.AppendText(Userdir & "OGMdebug.log")
        Dim i, j, k As Integer
        ' The entry is chosen by n, not by the list selection that ComputeFrameTrim uses.
        i = n
        fswr.WriteLine("source file: " & Files(i).strSourceFile)
        fswr.Flush()
        If Not Directory.Exists(Files(i).Prefs.strTempPath & "\trans") Then
            Directory.CreateDirectory(Files(i).Prefs.strTempPath & "\trans")
        End If
        Try
            sProc = "ogmdemuxer"
            ' bOGMkill is set only while this full demux runs and is cleared once ProcessRunner
            ' returns.
            bOGMkill = True
            ' "all" mode writes every stream of the source, plus its tag files, into the trans
            ' folder.
            Dim args As String = " all """ & Files(i).strSourceFile & """ --output-path """ & Files(i).Prefs.strTempPath & "\trans"" -p"
            fswr.WriteLine("bin\ogmdemuxer.exe" & args)
            fswr.Flush()
            ProcessRunner("bin\ogmdemuxer.exe", args)
            bOGMkill = False
            fswr.WriteLine("getting ogmdemux output file list")
            fswr.Flush()
            Dim dinf As New System.IO.DirectoryInfo(Files(i).Prefs.strTempPath & "\trans")
            Dim dfilelist() As System.IO.FileInfo
            dfilelist = dinf.GetFiles()
            If dfilelist Is Nothing = False Then
                For j = 0 To dfilelist.Length - 1
                    fswr.WriteLine(dfilelist(j).FullName)
                    fswr.Flush()
                Next
            End If
            fswr.WriteLine("checking for tag files")
            fswr.Flush()
            Dim TagList() As System.IO.FileInfo
            ' Only tag files named after the source (name.<something>.tags.txt) are collected.
            TagList = dinf.GetFiles(Files(i).strFileName & ".*.tags.txt")
            ' In the order Windows lists them, by name (Mono lists a folder in directory order).
            Array.Sort(TagList, Function(x, y) String.Compare(x.Name, y.Name))
            If Not TagList Is Nothing Then
                fswr.WriteLine("found some tag files")
                fswr.Flush()
                DemuxList = New DemuxStreamList
                DemuxList.Name = Files(i).strFileName
                Dim intTmp As Integer, taglines() As String, taglinetitle As String, taglinelanguage As String
                taglines = Nothing
                taglinetitle = Nothing
                taglinelanguage = Nothing
                ' The loop index intTmp, the tag file's position in the sorted list, is used as
                ' the stream number. It builds the stream file names below and is stored in each
                ' entry's stream field.
                For intTmp = 0 To TagList.Length - 1
                    fswr.WriteLine("working on: " & TagList(intTmp).FullName)
                    fswr.Flush()
                    ' The title and language are cleared for each tag file, so a stream without
                    ' those lines does not take them from the stream before it.
                    taglinetitle = Nothing
                    taglinelanguage = Nothing
                    taglines = System.IO.File.ReadAllLines(TagList(intTmp).FullName)
                    fswr.Flush()
                    fswr.WriteLine("contents************")
                    fswr.Flush()
                    For k = 0 To taglines.Length - 1
                        fswr.WriteLine(taglines(k))
                        ' Matching ignores case and looks anywhere in the line. If several lines
                        ' match, the last one wins.
                        If InStr(taglines(k), "TITLE=", CompareMethod.Text) <> 0 Then
                            taglinetitle = taglines(k)
                            fswr.WriteLine("found a title: " & taglinetitle)
                            fswr.Flush()
                        End If
                        If InStr(taglines(k), "LANGUAGE=", CompareMethod.Text) <> 0 Then
                            taglinelanguage = taglines(k)
                            fswr.WriteLine("found a language: " & taglinelanguage)
                            fswr.Flush()
                        End If
                    Next
                    fswr.WriteLine("END contents************")
                    fswr.Flush()
                    'looking for avi
                    If System.IO.File.Exists(Files(i).Prefs.strTempPath & "\trans\" & Files(i).strFileName & "." & intTmp & ".avi") Then
                        fswr.WriteLine("found matching avi")
                        fswr.Flush()
                        Dim intNewInc As Integer
                        ' The list grows by one slot per stream. A missing array becomes one slot
                        ' at index 0. With two entries, the new index is 2 and ReDim Preserve to
                        ' upper bound 2 makes three slots.
                        If DemuxList.Video Is Nothing Then
                            ReDim DemuxList.Video(0)
                            intNewInc = 0
                        Else
                            intNewInc = DemuxList.Video.Length
                            ReDim Preserve DemuxList.Video(DemuxList.Video.Length)
                        End If
                        fswr.WriteLine("done redimming demuxlist.video")
                        fswr.Flush()
                        DemuxList.Video(intNewInc) = New DemuxStreamType
                        DemuxList.Video(intNewInc).stream = intTmp
                        Dim tagnames() As String
                        ' Split keeps only the text between the first and second "=". The "="
                        ' added gives a stream without a TITLE= line an empty name.
                        tagnames = Split(taglinetitle & "=", "=", , CompareMethod.Binary)
                        DemuxList.Video(intNewInc).name = tagnames(1)
                        fswr.WriteLine("done assigning demuxlist.video stream properties")
                        fswr.Flush()
                    End If
                    'END avi
                    'looking for mp3/ogg
                    If System.IO.File.Exists(Files(i).Prefs.strTempPath & "\trans\" & Files(i).strFileName & "." & intTmp & ".mp3") Or System.IO.File.Exists(Files(i).Prefs.strTempPath & "\trans\" & Files(i).strFileName & "." & intTmp & ".ogg") Then
                        fswr.WriteLine("found matching mp3/ogg")
                        fswr.Flush()
                        Dim intNewInc As Integer
                        If DemuxList.Audio Is Nothing Then
                            ReDim DemuxList.Audio(0)
                            intNewInc = 0
                        Else
                            intNewInc = DemuxList.Audio.Length
                            ReDim Preserve DemuxList.Audio(DemuxList.Audio.Length)
                        End If
                        fswr.WriteLine("done redimming demuxlist.audio")
                        fswr.Flush()
                        DemuxList.Audio(intNewInc) = New DemuxStreamType
                        DemuxList.Audio(intNewInc).stream = intTmp
                        Dim tagnames() As String
                        ' Audio entries are named from the LANGUAGE= line, not the title:
                        ' "LANGUAGE=eng" becomes "LANGUAGE=eng=", and tagnames(1) is "eng".
                        tagnames = Split(taglinelanguage & "=", "=", , CompareMethod.Binary)
                        DemuxList.Audio(intNewInc).name = tagnames(1)
                        fswr.WriteLine("done assigning demuxlist.audio stream properties")
                        fswr.Flush()
                    End If
                    'END mp3/ogg
                    'looking for srt sub ass
                    If System.IO.File.Exists(Files(i).Prefs.strTempPath & "\trans\" & Files(i).strFileName & "." & intTmp & ".srt") Or System.IO.File.Exists(Files(i).Prefs.strTempPath & "\trans\" & Files(i).strFileName & "." & intTmp & ".sub") Or System.IO.File.Exists(Files(i).Prefs.strTempPath & "\trans\" & Files(i).strFileName & "." & intTmp & ".ass") Then
                        fswr.WriteLine("found matching sub/srt/ass")
                        fswr.Flush()
                        Dim intNewInc As Integer
                        If DemuxList.Subtitle Is Nothing Then
                            ReDim DemuxList.Subtitle(0)
                            intNewInc = 0
                        Else
                            intNewInc = DemuxList.Subtitle.Length
                            ReDim Preserve DemuxList.Subtitle(DemuxList.Subtitle.Length)
                        End If
                        fswr.WriteLine("done redimming demuxlist.subtitle")
                        fswr.Flush()
                        DemuxList.Subtitle(intNewInc) = New DemuxStreamType
                        DemuxList.Subtitle(intNewInc).stream = intTmp
                        Dim tagnames() As String
                        ' Subtitle entries are also named from the language line, in the same way
                        ' as audio.
                        tagnames = Split(taglinelanguage & "=", "=", , CompareMethod.Binary)
                        DemuxList.Subtitle(intNewInc).name = tagnames(1)
                        fswr.WriteLine("done assigning demuxlist.subtitle stream properties")
                        fswr.Flush()
                    End If
                    'END srt sub ass
                Next
            End If
        Catch ex As Exception
            ' Errors are only logged. The dialog below is still shown with whatever DemuxList
            ' holds at that point.
            fswr.WriteLine("caught an error :" & ex.ToString)
            fswr.Flush()
        End Try
        fswr.WriteLine("showing ogm stream selection dialog")
        fswr.Flush()
        dlg = New DialogDemux
        ' ShowDialog blocks until the user closes the dialog, so the track fields below hold the
        ' final choice.
        dlg.ShowDialog()
        fswr.WriteLine("selected tracks:")
        fswr.Flush()
        ' The chosen stream numbers are what DemuxOGM later matches against the extracted file
        ' names.
        Files(i).iDemuxVidTrack = dlg.thevtrack
        fswr.WriteLine("video: " & dlg.thevtrack)
        fswr.Flush()
        Files(i).iDemuxAudTrack = dlg.theatrack
        fswr.WriteLine("audio: " & dlg.theatrack)
        fswr.Flush()
        Files(i).iDemuxSubTrack = dlg.thestrack
        fswr.WriteLine("subs: " & dlg.thestrack)
        fswr.Flush()
        dlg.Dispose()
        ' The wildcard deletes every file in trans whose name starts with the source name,
        ' including the tag files and every extracted stream.
        Kill(Files(i).Prefs.strTempPath & "\trans\" & Files(i).strFileName & "*")
        fswr.WriteLine("END OF OGM PARSING")
        fswr.Flush()
        fswr.Close()
    End Sub

    ''' <summary>
    ''' Extracts the tracks chosen in GetOGMTracks and records their paths on entry n. It does
    ''' nothing once bDemuxed is set.
    ''' </summary>
    Sub DemuxOGM()
        If Files(n).bDemuxed = True Then
            'already demuxed ( MKV )
        Else
            LabelCurProc.Text = "Extracting OGM tracks..."
            sProc = "ogmdemuxer"
            bOGMkill = False
            Dim args As String, sProcCmd As String
            ' "tracks" mode uses the same output folder as the "all" run in GetOGMTracks.
            args = " tracks """ & Files(n).strSourceFile & """ --output-path """ & Files(n).Prefs.strTempPath & "\trans"" -p"
            sProcCmd = "bin\ogmdemuxer.exe" & args
            DebugCommand(sProcCmd)
            ProcessRunner("bin\ogmdemuxer.exe", args)

            Dim dinf As New System.IO.DirectoryInfo(Files(n).Prefs.strTempPath & "\trans"), flist() As System.IO.FileInfo, fi As Integer
            flist = dinf.GetFiles(Files(n).strFileName & ".*")
            If Not flist Is Nothing Then
                ' Every file is checked against all three chosen numbers. If several files match
                ' one number, the last one in the list sets the path.
                For fi = 0 To flist.Length - 1
                    ' The track number is matched with the dot after it, so track 1 of "movie"
                    ' matches "movie.1.avi" and not "movie.10.mp3".
                    If InStr(flist(fi).Name, Files(n).strFileName & "." & Files(n).iDemuxVidTrack & ".") <> 0 Then Files(n).strDemuxVidTrack = flist(fi).FullName
                    If InStr(flist(fi).Name, Files(n).strFileName & "." & Files(n).iDemuxAudTrack & ".") <> 0 Then Files(n).strDemuxAudTrack = flist(fi).FullName
                    If InStr(flist(fi).Name, Files(n).strFileName & "." & Files(n).iDemuxSubTrack & ".") <> 0 Then Files(n).strDemuxSubTrack = flist(fi).FullName
                Next
            End If
            ' Comparing a String with Nothing in VB treats Nothing as an empty string, so this
            ' runs only when an audio path was found.
            If Files(n).strDemuxAudTrack <> Nothing Then
                LabelCurProc.Text = "Extracting OGM audio to WAV..."
                sProc = "ffmpeg"
                ' cmd.exe runs the pipe: ffmpeg decodes the track to WAV on stdout, and lame
                ' --decode reads it from stdin and writes "<track>.wav" beside the original.
                args = " /c bin\ffmpeg.exe -i """ & Files(n).strDemuxAudTrack & """ -f wav - | bin\lame.exe --decode - """ & Files(n).strDemuxAudTrack & ".wav"""
                sProcCmd = "cmd.exe" & args
                DebugCommand(sProcCmd)
                ProcessRunner("cmd.exe", args)
                ' The original audio is deleted and the path switched to the WAV only when the WAV
                ' exists. Otherwise the path still points to the extracted track.
                If System.IO.File.Exists(Files(n).strDemuxAudTrack & ".wav") Then
                    Kill(Files(n).strDemuxAudTrack)
                    Files(n).strDemuxAudTrack = Files(n).strDemuxAudTrack & ".wav"
                End If
            End If
            If Files(n).strDemuxSubTrack <> Nothing Then
                Files(n).strSubs = Files(n).strDemuxSubTrack
            End If
            ' The flag is set even when no track file was found, so a later call will not extract
            ' again.
            Files(n).bDemuxed = True
        End If
    End Sub


    ''' <summary>
    ''' Runs mkvinfo on entry n and parses the text in MKVinfo into DemuxList. It then asks the user
    ''' for tracks the same way GetOGMTracks does.
    ''' </summary>
    Sub GetMKVTracks()
        Try
            Dim i As Integer
            i = n
            ChDir(Homedir)
            sProc = "mkvinfo"
            ProcessRunner("bin\mkvinfo.exe", """" & Files(i).strSourceFile & """")
            ' The parse and the dialog run only when MKVinfo holds more than one line.
            If MKVinfo.Length > 1 Then
                Dim trkno As Integer, tType As Integer, j As Integer, l As Integer
                Dim tName As String, tCodec As String
                DemuxList = New DemuxStreamList
                DemuxList.Name = Files(i).strFileName
                For j = 0 To MKVinfo.Length - 1
                    ' A "| + A track" line starts a track block, and its fields are read from the
                    ' lines after it.
                    If InStr(MKVinfo(j), "| + A track") <> 0 Then
                        tCodec = ""
                        tName = ""
                        For l = j + 1 To MKVinfo.Length - 1
                            If InStr(MKVinfo(l), "| + A track") <> 0 Or l - j >= 20 Then Exit For
                            Dim hold() As String
                            If InStr(MKVinfo(l), "|  + Track number:") <> 0 Then
                                'track no
                                hold = Split(MKVinfo(l), ":")
                                trkno = CInt(hold(1))
                            End If
                            If InStr(MKVinfo(l), "|  + Track type:") <> 0 Then
                                'type
                                hold = Split(MKVinfo(l), ":")
                                hold(1) = Trim(hold(1))
                                ' Only the exact trimmed words video, audio and subtitles set a
                                ' type (1, 2 or 3).
                                If hold(1) = "video" Then tType = 1
                                If hold(1) = "audio" Then tType = 2
                                If hold(1) = "subtitles" Then tType = 3
                            End If
                            If InStr(MKVinfo(l), "|  + Codec ID:") <> 0 Then
                                'codec
                                hold = Split(MKVinfo(l), ":")
                                ' The codec is stored untrimmed, so it keeps the space after the
                                ' colon.
                                tCodec = hold(1)
                            End If
                            If InStr(MKVinfo(l), "|  + Name:") <> 0 Then
                                'name
                                hold = Split(MKVinfo(l), ":")
                                hold(1) = Trim(hold(1))
                                tName = hold(1)
                            End If
                        Next
                        ' tType and trkno are not cleared per block, so a block without a type or
                        ' number line keeps the values from the track before it.
                        If tType = 1 Then
                            'this is a video track
                            Dim intNewInc As Integer
                            If DemuxList.Video Is Nothing Then
                                ReDim DemuxList.Video(0)
                                intNewInc = 0
                            Else
                                intNewInc = DemuxList.Video.Length
                                ReDim Preserve DemuxList.Video(DemuxList.Video.Length)
                            End If
                            DemuxList.Video(intNewInc) = New DemuxStreamType
                            DemuxList.Video(intNewInc).name = tName
                            DemuxList.Video(intNewInc).stream = trkno
                            ' There is one codec field per file, so with several video tracks the
                            ' last one parsed sets strMKVvidcodec. The same holds for audio below.
                            Files(i).strMKVvidcodec = tCodec
                        End If
                        If tType = 2 Then
                            'this is an audio track
                            Dim intNewInc As Integer
                            If DemuxList.Audio Is Nothing Then
                                ReDim DemuxList.Audio(0)
                                intNewInc = 0
                            Else
                                intNewInc = DemuxList.Audio.Length
                                ReDim Preserve DemuxList.Audio(DemuxList.Audio.Length)
                            End If
                            DemuxList.Audio(intNewInc) = New DemuxStreamType
                            DemuxList.Audio(intNewInc).name = tName
                            DemuxList.Audio(intNewInc).stream = trkno
                            Files(i).strMKVaudcodec = tCodec
                        End If
                        If tType = 3 Then
                            'this is a subtitle track
                            Dim intNewInc As Integer
                            If DemuxList.Subtitle Is Nothing Then
                                ReDim DemuxList.Subtitle(0)
                                intNewInc = 0
                            Else
                                intNewInc = DemuxList.Subtitle.Length
                                ReDim Preserve DemuxList.Subtitle(DemuxList.Subtitle.Length)
                            End If
                            DemuxList.Subtitle(intNewInc) = New DemuxStreamType
                            DemuxList.Subtitle(intNewInc).name = tName
                            DemuxList.Subtitle(intNewInc).stream = trkno
                        End If
                    End If
                    ' Parsing stops at the chapters section, so track headers after it are
                    ' ignored.
                    If InStr(MKVinfo(j), "|+ Chapters") <> 0 Then Exit For
                Next
                Dim dlg As DialogDemux = New DialogDemux
                dlg.ShowDialog()
                Files(i).iDemuxVidTrack = dlg.thevtrack
                Files(i).iDemuxAudTrack = dlg.theatrack
                Files(i).iDemuxSubTrack = dlg.thestrack
                dlg.Dispose()
                ' MKVinfo is cut to a single slot, so its Length of 1 fails the check above until
                ' it is filled again.
                ReDim MKVinfo(0)
            End If
        Catch ex As Exception
            ' Errors are shown in message boxes, with the inner exception in a second box when
            ' there is one.
            MsgBox(ex.ToString)
            If Not ex.InnerException Is Nothing Then
                MsgBox(ex.InnerException.ToString, MsgBoxStyle.OkOnly)
            End If

        End Try
    End Sub

End Class
