' Prepares MKV sources and handles most of the main form's controls. DemuxMKV works on the file at
' the shared index n: it copies the video track out with ffmpeg, pulls the audio and subtitle
' tracks out with mkvextract, turns AAC audio into AC3 via mp4box and ffmpeg, and finally decodes
' the audio to WAV. The Files array is the list of queued files. Each entry matches the
' ListBoxFiles item at the same position, so the add and remove handlers rebuild the list box from
' it. The bitrate handlers snap trackbar values to fixed steps and caps, then call UpdatePrefs.
' Most handlers only save preferences once bPrefsInit is True.
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports System.Environment
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Text.RegularExpressions

Partial Public Class M3
    Inherits System.Windows.Forms.Form

    'Encode vars
    'Complete vars
    'Preferences vars 

    Public Sub DemuxMKV()
        ' Runs at most once per file: bDemuxed is set at the end even if extraction failed, so a
        ' second call returns at once.
        If Files(n).bDemuxed Then Exit Sub
        Dim RunCommand As String
        ' The tools are started through relative "bin\..." paths, so the current directory must be
        ' the home directory before any ProcessRunner call.
        ChDir(Homedir) 'Set the current directory to the home directory
        If Not Directory.Exists(Files(n).Prefs.strTempPath & "\trans") Then Directory.CreateDirectory(Files(n).Prefs.strTempPath & "\trans")

        If Files(n).iDemuxVidTrack > 0 Then
            LabelCurProc.Text = "Extracting MKV video track..."
            sProc = "ffmpeg"
            Files(n).strDemuxVidTrack = Files(n).Prefs.strTempPath & "\trans\" & Files(n).strOutFile & ".avi" 'Set the strDemuxTrack variable to a filename - full path in the trans directory
            ' -an drops audio and "-vcodec copy" writes the video stream into the .avi without
            ' re-encoding it.
            RunCommand = " -i """ & Files(n).strSourceFile & """ -an -vcodec copy """ & Files(n).strDemuxVidTrack & """" 'Copy the video track into a file
            DebugCommand("bin\ffmpeg.exe " & RunCommand)
            ProcessRunner("bin\ffmpeg.exe", RunCommand)
        End If

        ' File.Exists returns False for an empty path, so an unset strDemuxVidTrack only reaches
        ' this message when a video track was requested.
        If System.IO.File.Exists(Files(n).strDemuxVidTrack) = False And Files(n).iDemuxVidTrack > 0 Then
            oDebug.WriteLine(Files(n).strMKVvidcodec)
            oDebug.WriteLine("MKV video stream didn't extract")
        End If

        sProc = "mkvextract"
        LabelCurProc.Text = "Extracting MKV audio/subtitle tracks..."

        ' mkvextract takes one "trackid:path" pair per track after the source. If neither audio
        ' nor subtitles are requested, the command carries only the source file.
        RunCommand = "tracks """ & Files(n).strSourceFile & """"

        ' The output extension comes from a case-insensitive substring test on the codec name. For
        ' example "A_AAC" becomes "a_aac", contains "aac" and gets .aac. Any codec not matched
        ' gets .mp3.
        If Files(n).iDemuxAudTrack > 0 Then
            'Match the codec name in lower case
            If InStr(LCase(Files(n).strMKVaudcodec), "aac") Then
                Files(n).strDemuxAudTrack = Files(n).Prefs.strTempPath & "\trans\" & Files(n).strOutFile & ".aac" 'Set the strDemuxTrack variable to a filename - full path in the trans directory
            ElseIf InStr(LCase(Files(n).strMKVaudcodec), "ogg") Or InStr(LCase(Files(n).strMKVaudcodec), "vorbis") Then
                Files(n).strDemuxAudTrack = Files(n).Prefs.strTempPath & "\trans\" & Files(n).strOutFile & ".ogg" 'Set the strDemuxTrack variable to a filename - full path in the trans directory
            ElseIf InStr(LCase(Files(n).strMKVaudcodec), "ac3") Then
                Files(n).strDemuxAudTrack = Files(n).Prefs.strTempPath & "\trans\" & Files(n).strOutFile & ".ac3" 'Set the strDemuxTrack variable to a filename - full path in the trans directory
            Else : Files(n).strDemuxAudTrack = Files(n).Prefs.strTempPath & "\trans\" & Files(n).strOutFile & ".mp3" 'Set the strDemuxTrack variable to a filename - full path in the trans directory
            End If
            RunCommand = RunCommand & " " & Files(n).iDemuxAudTrack & ":""" & Files(n).strDemuxAudTrack & """" 'Copy the audio track into a file
        End If

        If Files(n).iDemuxSubTrack > 0 Then
            ' Subtitle tracks are always written with a .srt extension, whatever their format.
            Files(n).strDemuxSubTrack = Files(n).Prefs.strTempPath & "\trans\" & Files(n).strOutFile & ".srt" 'Set the strDemuxTrack variable to a filename - full path in the trans directory
            RunCommand = RunCommand & " " & Files(n).iDemuxSubTrack & ":""" & Files(n).strDemuxSubTrack & """" 'Copy the subtitle track into a file
        End If
        DebugCommand("bin\mkvextract.exe " & RunCommand)
        ProcessRunner("bin\mkvextract.exe", RunCommand)

        If System.IO.File.Exists(Files(n).strDemuxAudTrack) = False And Files(n).iDemuxAudTrack > 0 Then
            oDebug.WriteLine(Files(n).strMKVaudcodec)
            oDebug.WriteLine("MKV audio stream didn't extract")
        End If
        If System.IO.File.Exists(Files(n).strDemuxSubTrack) = False And Files(n).iDemuxSubTrack > 0 Then oDebug.WriteLine("MKV sub stream didn't extract")

        ' strSubs is only replaced when the subtitle file really appeared, so a failed extraction
        ' keeps the earlier subtitle setting.
        If System.IO.File.Exists(Files(n).strDemuxSubTrack) Then Files(n).strSubs = Files(n).strDemuxSubTrack

        If System.IO.File.Exists(Files(n).strDemuxAudTrack) Then
            ' Mid is 1-based, so starting at Length-3 returns the last four characters. For
            ' "C:\t\trans\x.aac" (length 16) Mid from 13 gives ".aac".
            If Mid(Files(n).strDemuxAudTrack, Files(n).strDemuxAudTrack.Length - 3) = ".aac" Then
                sProc = "mp4box"
                ' mp4box is copied into the trans folder and run from there with bare file names.
                ' ChDir back to Homedir afterwards restores the relative bin paths used below.
                FileCopy("bin\mp4box.exe", Files(n).Prefs.strTempPath & "\trans\mp4box.exe")
                ChDir(Files(n).Prefs.strTempPath & "\trans\")
                ' Wraps the raw AAC into out.aac.mp4, which is the same file as strDemuxAudTrack &
                ' ".mp4" read by the ffmpeg step below.
                RunCommand = " -add """ & Files(n).strOutFile & ".aac"" """ & Files(n).strOutFile & ".aac.mp4"" -tmp """ & Files(n).Prefs.strTempPath & """"
                DebugCommand("mp4box.exe " & RunCommand)
                ProcessRunner("mp4box.exe", RunCommand)
                ChDir(Homedir)
                LabelCurProc.Text = "Transcoding MKV audio track..."
                'Transcode the AAC to ac3
                sProc = "ffmpeg"
                Dim RunCommand2 As String
                ' Converts the wrapped AAC to AC3 at "-ab 384". The output name simply appends
                ' .ac3, e.g. out.aac becomes out.aac.ac3.
                RunCommand2 = "-i """ & Files(n).strDemuxAudTrack & ".mp4"" -ab 384 """ & Files(n).strDemuxAudTrack & ".ac3"""
                DebugCommand("bin\ffmpeg.exe " & RunCommand2)
                ProcessRunner("bin\ffmpeg.exe", RunCommand2)
                If System.IO.File.Exists(Files(n).strDemuxAudTrack & ".ac3") Then
                    oDebug.WriteLine("transcoding ac3 exists")
                    ' The raw AAC is deleted only once the AC3 exists. On failure the path still
                    ' points at the .aac file, and the WAV step below decodes that instead.
                    Kill(Files(n).strDemuxAudTrack)
                    Files(n).strDemuxAudTrack = Files(n).strDemuxAudTrack & ".ac3"
                Else
                    oDebug.WriteLine("couldn't decompress " & Files(n).strDemuxAudTrack & "to ac3")
                End If
            End If
            'Decompress the audio track to a wav
            LabelCurProc.Text = "Decompressing MKV audio track..."
            sProc = "ffmpeg"
            ' Decodes whatever strDemuxAudTrack now names. After the AAC branch the input is
            ' out.aac.ac3 and the output is out.aac.ac3.wav.
            RunCommand = "-i """ & Files(n).strDemuxAudTrack & """ """ & Files(n).strDemuxAudTrack & ".wav"""
            DebugCommand("bin\ffmpeg.exe " & RunCommand)
            ProcessRunner("bin\ffmpeg.exe", RunCommand)

            If System.IO.File.Exists(Files(n).strDemuxAudTrack & ".wav") Then
                oDebug.WriteLine("decompressed wav exists")
                ' As with AC3, the compressed file is removed and the path moved to the WAV only
                ' when the WAV exists, so a failure leaves a usable compressed track.
                Kill(Files(n).strDemuxAudTrack)
                Files(n).strDemuxAudTrack = Files(n).strDemuxAudTrack & ".wav"
            Else
                oDebug.WriteLine("couldn't decompress " & Files(n).strDemuxAudTrack & "to wav")
            End If
        End If
        Files(n).bDemuxed = True
    End Sub
    Private Sub ButtonRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRun.Click
        ' The button's caption chooses the mode: "Convert Files" starts a run and "Cancel
        ' Conversion" stops one.
        If ButtonRun.Text = "Convert Files" Then
            DisableControls()
            ' Turns off the runtime's cross-thread check so code running on the worker thread can
            ' set control properties without an exception.
            Control.CheckForIllegalCrossThreadCalls = False
            tProcessing = New Thread(AddressOf StartProcessing)
            ' As a background thread it does not keep the process alive once the form closes.
            tProcessing.IsBackground = True
            tProcessing.Start()

        End If
        If ButtonRun.Text = "Cancel Conversion" Then
            Try
                ' Any exception from cancelling is swallowed, so a click never fails.
                CancelProcess()
            Catch ex As Exception
            End Try
        End If

    End Sub
    Private Sub ButtonFileBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFileBrowse.Click
        Dim i As Integer 'Counter for files selected in browser
        Dim c As Integer 'Counter for files added to list
        Dim s() As String 'Array of filenames
        ListBoxFiles.SelectedIndex = -1
        ClearFrameTrim()
        OpenFileDialog1.Title = "Open Files"
        OpenFileDialog1.Filter = "Supported Media (*avi/*.mpg/*.mpeg/*.dat/*.wmv/*.mov/*.mp4/*.3gp/*.m4v/*.wav/*.wma/*.mp3/*.m4a/*.ogg/*.flac/*.ape/*.vob/*.rmvb/*.rv/*.rm/*.flv/*.dvr-ms/*.ogm/*.divx/*.mkv)|*.avi; *.mpg; *.mpeg;*.dat; *.wmv; *.mov; *.mp4; *.3gp; *.m4v; *.wav; *.wma; *.mp3; *.m4a; *.ogg; *.flac; *.ape; *.vob; *.rmvb; *.rv; *.rm; *.flv; *.dvr-ms; *.ogm; *.divx; *.mkv"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.ShowDialog()
        ' A cancelled dialog leaves FileName as "", which VB string comparison treats as equal to
        ' Nothing.
        If OpenFileDialog1.FileName = Nothing Then Exit Sub
        If OpenFileDialog1.CheckFileExists = True Then
            c = 0
            s = OpenFileDialog1.FileNames
            ' New selections are appended to the existing list. With 3 files queued and 2 chosen,
            ' i starts at 3 and Files grows to indices 0..4.
            If ListBoxFiles.Items.Count > 0 Then
                i = Files.GetLength(0)
                ReDim Preserve Files(Files.GetLength(0) + s.GetLength(0) - 1)
            Else
                i = 0
                ReDim Preserve Files(s.GetLength(0) - 1)
            End If
            Do While c < s.GetLength(0)
                ' Each File is built from the full path and its strFileName is shown, so list
                ' position i always matches Files(i).
                Files(i) = New File(s(c))
                ListBoxFiles.Items.Add(Files(i).strFileName)
                If Files(i).strFileExtension = ".ogm" Then
                    ' n is the shared current-file index that Files(n)-based routines such as
                    ' DemuxMKV use, so it must point at the new entry before track details are
                    ' read.
                    n = i
                    GetOGMTracks()
                End If
                If Files(i).strFileExtension = ".mkv" Then
                    n = i
                    GetMKVTracks()
                End If
                c += 1
                i += 1
            Loop
        End If

    End Sub
    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

    End Sub
    Private Sub RadioMP3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioMP3.CheckedChanged
        ' Each radio button clears the other only when it becomes checked, so the pair stays
        ' exclusive without the handlers triggering each other in a loop.
        If RadioMP3.Checked = True Then RadioAAC.Checked = False
    End Sub
    Private Sub RadioAAC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAAC.CheckedChanged
        If RadioAAC.Checked = True Then RadioMP3.Checked = False
    End Sub
    Private Sub ButtonDestBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDestBrowse.Click
        Dim oWrite As FileStream
        FolderBrowserDialog1.Description = "Browse to the folder you wish to save files in."
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' Creating and then deleting a probe file confirms the chosen folder is writable
                ' before it is accepted.
                oWrite = System.IO.File.Create(FolderBrowserDialog1.SelectedPath & "\writetest")
                oWrite.Close()
            Catch ex As Exception
                MsgBox("That directory is readonly! You need to choose a folder that can be written to.", MsgBoxStyle.Critical)
                ' On a failed probe the old destination is kept and UpdatePrefs is skipped. A
                ' cancelled dialog still reaches UpdatePrefs.
                Exit Sub
            End Try
            Kill(FolderBrowserDialog1.SelectedPath & "\writetest")
            TextBoxDest.Text = FolderBrowserDialog1.SelectedPath
        End If
        UpdatePrefs()
    End Sub
    Private Sub ButtonClearFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClearFiles.Click
        ' Clearing to Nothing also resets the append logic in ButtonFileBrowse_Click, which then
        ' starts again from index 0 because the list is empty.
        Files = Nothing
        ListBoxFiles.Items.Clear()
        ListBoxFiles.SelectedIndex = -1
        ClearFrameTrim()
    End Sub
    Private Sub PictureBoxDonate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxDonate.Click
        System.Diagnostics.Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_xclick&business=donate%40mail%2eexample&item_name=M3%20software%20donation&no_shipping=2&no_note=1&tax=0&currency_code=GBP&lc=GB&bn=PP%2dDonationsBF&charset=UTF%2d8")
    End Sub
    Private Sub M3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Preferences are stored before any cleanup, so a failure in the later steps cannot lose
        ' them.
        UpdatePrefs()
        PrefsAll.SavePrefs()
        KillProcess(sProc)
        ' Each shutdown step is wrapped on its own, so an error in one does not stop the remaining
        ' cleanup or block the form from closing.
        Try
            updatethread.Abort()
        Catch ex As Exception
        End Try
        Try
            CancelProcess()
        Catch ex As Exception
        End Try
        Try
            Kill(PrefsAll.strTempPath & "\trans\*")
        Catch ex As Exception
        End Try
        CleanTemp()
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Tab indices are fixed: 4 is the info tab and 1 is the tag (Music) tab. SelectedIndex is -1 when
        ' no file is selected.
        If TabControl1.SelectedIndex = 4 Then UpdateInfoTab(ListBoxFiles.SelectedIndex)
        If TabControl1.SelectedIndex = 1 Then ShowTagInfo(ListBoxFiles.SelectedIndex)
    End Sub
    Private Sub ButtonClearSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClearSelected.Click
        Dim a, i As Integer
        ' Selected indices are walked from highest to lowest, so removing an entry never shifts
        ' the positions of entries still to be removed. For example, with 4 files and 1 and 3
        ' selected, 3 goes first (length 3), then 1 (length 2).
        For a = ListBoxFiles.SelectedIndices.Count - 1 To 0 Step -1
            ' This local n shadows the form's shared n, so removing files does not change the
            ' current-file index.
            Dim n As Integer = ListBoxFiles.SelectedIndices.Item(a)
            ' Every later entry moves down one slot, then ReDim Preserve drops the now-duplicated
            ' last slot. Removing the only remaining entry leaves an empty array, not Nothing.
            For i = n To Files.GetLength(0) - 1
                If (i < Files.GetLength(0) - 1) Then
                    Files(i) = Files(i + 1)
                End If
            Next
            ReDim Preserve Files(Files.GetLength(0) - 2)
        Next
        ' The list box is rebuilt from Files so the item order again matches the array indices.
        ListBoxFiles.Items.Clear()
        ListBoxFiles.SelectedIndex = -1
        ClearFrameTrim()
        i = 0
        If Files Is Nothing = False Then
            Do While i < Files.GetLength(0)
                ListBoxFiles.Items.Add(Files(i).strFileName)
                i += 1
            Loop
        End If
    End Sub
    Private Sub ButtonTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTemp.Click
        Dim oWrite As FileStream
        ' Uses the same writable-folder probe as the destination browser, but fills the
        ' temporary-folder box.
        FolderBrowserDialog1.Description = "Browse to the folder you wish to use for temporary files.  This folder may be required to hold up to 10GB of data if you are converting DVD movies with subtitles."
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                oWrite = System.IO.File.Create(FolderBrowserDialog1.SelectedPath & "\writetest")
                oWrite.Close()
            Catch ex As Exception
                MsgBox("That directory is readonly! You need to choose a folder that can be written to.", MsgBoxStyle.Critical)
                Exit Sub
            End Try
            Kill(FolderBrowserDialog1.SelectedPath & "\writetest")
            TextBoxTemp.Text = FolderBrowserDialog1.SelectedPath
        End If
        UpdatePrefs()
    End Sub
    Private Sub TrackVidBitrate_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackVidBitrate.Scroll
        Dim iErr As Integer = 0
        Dim i As Integer
        Do
            ' Rounds the value down to a multiple of 10, taking at most 10 steps, e.g. 347 becomes
            ' 340.
            If TrackVidBitrate.Value Mod 10 = 0 Then Exit Do
            TrackVidBitrate.Value = TrackVidBitrate.Value - 1
            iErr = iErr + 1
        Loop Until iErr > 9
        ' Codec index 0 takes its cap from the current profile's Xvid maximum and index 1 from its
        ' x264 maximum.
        If ComboVidCodec.SelectedIndex = 0 Then i = profiles(Pn).cXvid.iMaxbit
        If ComboVidCodec.SelectedIndex = 1 Then i = profiles(Pn).cX264.iMaxbit
        If TrackVidBitrate.Value > i Then
            TrackVidBitrate.Value = i
        End If
        TextBoxVidBitrate.Text = TrackVidBitrate.Value
        If bPrefsInit = True Then
            UpdatePrefs()
        End If
    End Sub
    Private Sub TextBoxVidBitrate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxVidBitrate.KeyPress
        ' Only digits and control keys such as Backspace are let through, so the box holds digits
        ' or is empty when read with CInt on leaving.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBoxVidBitrate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVidBitrate.Leave
        ' An empty box is left as is, since CInt("") would raise an error.
        If TextBoxVidBitrate.Text = "" Then Exit Sub
        Dim m As Integer
        If ComboVidCodec.SelectedIndex = 0 Then m = profiles(Pn).cXvid.iMaxbit
        If ComboVidCodec.SelectedIndex = 1 Then m = profiles(Pn).cX264.iMaxbit
        If CInt(TextBoxVidBitrate.Text) > m Then TextBoxVidBitrate.Text = m
        ' The string is converted to an Integer implicitly when assigned to the trackbar value.
        TrackVidBitrate.Value = TextBoxVidBitrate.Text
        If bPrefsInit = True Then UpdatePrefs()
    End Sub
    Private Sub TextBoxVidABitrate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxVidABitrate.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub TrackVidABitrate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackVidABitrate.MouseLeave
        If bPrefsInit = True Then UpdatePrefs()
    End Sub
    Private Sub TrackVidABitrate_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackVidABitrate.MouseUp
        Dim iErr As Integer = 0
        Do
            ' Snaps to the nearest multiple of 32, trying upward before downward at each distance,
            ' so ties round up. For example 70 becomes 64 at distance 6, and 80 becomes 96 at
            ' distance 16.
            If (TrackVidABitrate.Value + iErr) Mod 32 = 0 Then
                TrackVidABitrate.Value = TrackVidABitrate.Value + iErr
                Exit Do
            End If
            If (TrackVidABitrate.Value - iErr) Mod 32 = 0 Then
                TrackVidABitrate.Value = TrackVidABitrate.Value - iErr
                Exit Do
            End If
            iErr = iErr + 1
        Loop Until iErr > 16
        ' Codec index 1 is capped at 96 and index 2 at 64 after snapping.
        If ComboVidACodec.SelectedIndex = 1 And TrackVidABitrate.Value > 96 Then TrackVidABitrate.Value = 96
        If ComboVidACodec.SelectedIndex = 2 And TrackVidABitrate.Value > 64 Then TrackVidABitrate.Value = 64
        TextBoxVidABitrate.Text = TrackVidABitrate.Value
        If bPrefsInit = True Then UpdatePrefs()
    End Sub
    Private Sub TextBoxVidABitrate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVidABitrate.Leave
        If TextBoxVidABitrate.Text = "" Then Exit Sub
        ' Clamps the typed value to 32..128 before it reaches the trackbar, then applies the same
        ' snap-to-32 and codec caps as the MouseUp handler.
        If CInt(TextBoxVidABitrate.Text) > 128 Then TextBoxVidABitrate.Text = "128"
        If CInt(TextBoxVidABitrate.Text) < 32 Then TextBoxVidABitrate.Text = "32"
        TrackVidABitrate.Value = TextBoxVidABitrate.Text
        Dim iErr As Integer = 0
        Do
            If (TrackVidABitrate.Value + iErr) Mod 32 = 0 Then
                TrackVidABitrate.Value = TrackVidABitrate.Value + iErr
                Exit Do
            End If
            If (TrackVidABitrate.Value - iErr) Mod 32 = 0 Then
                TrackVidABitrate.Value = TrackVidABitrate.Value - iErr
                Exit Do
            End If
            iErr = iErr + 1
        Loop Until iErr > 16
        If ComboVidACodec.SelectedIndex = 1 And TrackVidABitrate.Value > 96 Then TrackVidABitrate.Value = 96
        If ComboVidACodec.SelectedIndex = 2 And TrackVidABitrate.Value > 64 Then TrackVidABitrate.Value = 64
        TextBoxVidABitrate.Text = TrackVidABitrate.Value
    End Sub
    Private Sub CheckAdvNormal_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckAdvNormal.Leave
        If bPrefsInit = True Then UpdatePrefs()
    End Sub
    Private Sub ComboAdvVAchan_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboAdvVAchan.Leave
        If bPrefsInit = True Then UpdatePrefs()
    End Sub
    Private Sub ComboAdvVidWide_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboAdvVidWide.Leave
        ' The widescreen choice also redraws the preference controls for the selected file through
        ' ShowPrefs.
        If bPrefsInit = True Then
            UpdatePrefs()
            ShowPrefs(ListBoxFiles.SelectedIndex)
        End If
    End Sub
    Private Sub CheckAdvCartoon_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckAdvCartoon.Leave
        If bPrefsInit = True Then UpdatePrefs()
    End Sub
    Private Sub ComboVidSplit_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        If bPrefsInit = True Then UpdatePrefs()
    End Sub
    Private Sub ButtonDestReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDestReset.Click
        ' Resets the destination to a "My Mobile Media" folder under the user's documents.
        ' CreateDirectory does nothing if the folder already exists.
        TextBoxDest.Text = GetFolderPath(SpecialFolder.Personal) & "\My Mobile Media"
        If Not System.IO.File.Exists(TextBoxDest.Text) Then Directory.CreateDirectory(TextBoxDest.Text)
        UpdatePrefs()
    End Sub
    Private Sub ButtonTempReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTempReset.Click
        ' GetTempPath already ends with a separator, so "M3" is appended directly.
        TextBoxTemp.Text = Path.GetTempPath & "M3"
        If Not System.IO.File.Exists(TextBoxTemp.Text) Then Directory.CreateDirectory(TextBoxTemp.Text)
        UpdatePrefs()
    End Sub
    Private Sub ComboMusicCodec_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMusicCodec.SelectedIndexChanged
        If bPrefsInit = True Then
            ' MusicMovieComboChange runs before UpdatePrefs, so the stored preferences reflect
            ' whatever it changes on the form.
            MusicMovieComboChange()
            UpdatePrefs()
        End If
    End Sub
    Private Sub ComboMusicCodec_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMusicCodec.Leave
        If bPrefsInit = True Then
            UpdatePrefs()
        End If
    End Sub
    Private Sub ComboMusicBitDist_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMusicBitDist.Leave
        If bPrefsInit = True Then UpdatePrefs()
    End Sub
    Private Sub TextBoxMusicBitrate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxMusicBitrate.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub TrackMusicBitrate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackMusicBitrate.MouseLeave
        If bPrefsInit = True Then UpdatePrefs()
    End Sub
    Private Sub TrackMusicBitrate_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackMusicBitrate.MouseUp
        Dim iErr As Integer = 0
        Do
            ' Snaps to the nearest multiple of 16, upward first, checking distances 0 to 8. For
            ' example 200 lies 8 from both 192 and 208 and becomes 208.
            If (TrackMusicBitrate.Value + iErr) Mod 16 = 0 Then
                TrackMusicBitrate.Value = TrackMusicBitrate.Value + iErr
                Exit Do
            End If
            If (TrackMusicBitrate.Value - iErr) Mod 16 = 0 Then
                TrackMusicBitrate.Value = TrackMusicBitrate.Value - iErr
                Exit Do
            End If
            iErr = iErr + 1
        Loop Until iErr > 8
        TextBoxMusicBitrate.Text = TrackMusicBitrate.Value
        If bPrefsInit = True Then
            ' The codec caps, 128 for index 2 and 64 for index 3, are applied here only after
            ' preferences are initialised. Before that the box shows the snapped value uncapped.
            If ComboMusicCodec.SelectedIndex = 2 And TrackMusicBitrate.Value > 128 Then TrackMusicBitrate.Value = 128
            If ComboMusicCodec.SelectedIndex = 3 And TrackMusicBitrate.Value > 64 Then TrackMusicBitrate.Value = 64
            TextBoxMusicBitrate.Text = TrackMusicBitrate.Value
            UpdatePrefs()
        End If
    End Sub
    Private Sub TextBoxMusicBitrate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMusicBitrate.Leave
        If TextBoxMusicBitrate.Text = "" Then Exit Sub
        ' Clamps to 24..320 before snapping. 24 then snaps to 32 (distance 8, upward first), so 32
        ' is the smallest value the trackbar can end up with.
        If CInt(TextBoxMusicBitrate.Text) > 320 Then TextBoxMusicBitrate.Text = "320"
        If CInt(TextBoxMusicBitrate.Text) < 24 Then TextBoxMusicBitrate.Text = "24"
        TrackMusicBitrate.Value = TextBoxMusicBitrate.Text
        Dim iErr As Integer = 0
        Do
            If (TrackMusicBitrate.Value + iErr) Mod 16 = 0 Then
                TrackMusicBitrate.Value = TrackMusicBitrate.Value + iErr
                Exit Do
            End If
            If (TrackMusicBitrate.Value - iErr) Mod 16 = 0 Then
                TrackMusicBitrate.Value = TrackMusicBitrate.Value - iErr
                Exit Do
            End If
            iErr = iErr + 1
        Loop Until iErr > 8
        If ComboMusicCodec.SelectedIndex = 2 And TrackMusicBitrate.Value > 128 Then TrackMusicBitrate.Value = 128
        If ComboMusicCodec.SelectedIndex = 3 And TrackMusicBitrate.Value > 64 Then TrackMusicBitrate.Value = 64
        TextBoxMusicBitrate.Text = TrackMusicBitrate.Value
    End Sub
    Private Sub TextMusicArtist_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextMusicArtist.Leave
        ' SelectedIndex is -1 when nothing is selected, so no tag is written.
        If ListBoxFiles.SelectedIndex <= -1 Then Exit Sub
        Dim s, i As Integer
        If ListBoxFiles.SelectedIndices.Count < 2 Then
            s = ListBoxFiles.SelectedIndex
            Files(s).strArtist = TextMusicArtist.Text
        End If
        ' With several files selected, the same artist text is copied to every selected file.
        If ListBoxFiles.SelectedIndices.Count > 1 Then
            For i = 0 To ListBoxFiles.SelectedIndices.Count - 1
                s = ListBoxFiles.SelectedIndices(i)
                Files(s).strArtist = TextMusicArtist.Text
            Next
        End If
    End Sub
    Private Sub TextMusicTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextMusicTitle.Leave
        If ListBoxFiles.SelectedIndex <= -1 Then Exit Sub
        Dim s, i As Integer
        If ListBoxFiles.SelectedIndices.Count < 2 Then
            s = ListBoxFiles.SelectedIndex
            Files(s).strTitle = TextMusicTitle.Text
        End If
        ' As with artist, one title string is written to every selected file when more than one is
        ' selected.
        If ListBoxFiles.SelectedIndices.Count > 1 Then
            For i = 0 To ListBoxFiles.SelectedIndices.Count - 1
                s = ListBoxFiles.SelectedIndices(i)
                Files(s).strTitle = TextMusicTitle.Text
            Next
        End If
    End Sub
End Class
