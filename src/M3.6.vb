Imports System.IO
Imports Microsoft.Win32

Partial Public Class M3
    Inherits Form

#Region "Initialisation"
    Public Sub ShowTagInfo(ByVal index As Integer)
        If index > -1 Then
            With Files(index)
                .MediaInfo()
                'If multiple files are selected, then we can't know which MusicTag to display
                'Also if its video we shouldn't display it either
                If .bHasAudio AndAlso TabControl1.SelectedIndex = 1 Then
                    .MusicTagInfo()

                    TextMusicArtist.Text = .strArtist
                    TextMusicTitle.Text = .strTitle
                    TextMusicAlbum.Text = .strAlbum
                    TextMusicTrack.Text = Files(index).iTrackNumber
                    TextMusicArtist.Enabled = False 'Can't edit tag for multiple files
                    TextMusicAlbum.Enabled = False 'Can't edit tag for multiple files
                    TextMusicTitle.Enabled = False 'Can't edit tag for multiple files
                    TextMusicTrack.Enabled = False 'Can't edit tag for multiple files
                End If
                ' These two blocks run after the one above and override its Enabled values. A
                ' single non-video file ends with all four fields editable. Several files allow
                ' only artist and album. For a video file the fields are left as set above.
                If ListBoxFiles.SelectedIndices.Count < 2 AndAlso Not (.bHasVideo) Then
                    TextMusicArtist.Enabled = True 'Allow tag editing
                    TextMusicAlbum.Enabled = True 'Allow tag editing
                    TextMusicTitle.Enabled = True 'Allow tag editing
                    TextMusicTrack.Enabled = True 'Allow tag editing
                End If
                If ListBoxFiles.SelectedIndices.Count > 1 AndAlso Not (.bHasVideo) Then
                    TextMusicArtist.Enabled = True 'Allow tag editing
                    TextMusicAlbum.Enabled = True 'Allow tag editing
                    TextMusicTitle.Enabled = False 'Can't edit tag for multiple files
                    TextMusicTrack.Enabled = False 'Can't edit tag for multiple files
                End If
            End With
        Else
            ' No selection (index -1) locks every tag field.
            TextMusicArtist.Enabled = False
            TextMusicAlbum.Enabled = False
            TextMusicTitle.Enabled = False
            TextMusicTrack.Enabled = False
        End If
    End Sub

    Public Sub ShowPrefs(ByVal index As Integer)
        ' Preference panel stays untouched until bPrefsInit is set.
        If bPrefsInit = True Then 'Don't run on start-up as it causes flicker
            Dim pPrefs As Preferences

            ' Index -1 means no file is selected, so the global prefs are shown.
            If index > -1 Then
                'Get selected file's prefs
                pPrefs = Files(index).Prefs
            Else
                'else get global prefs
                pPrefs = PrefsAll
            End If
            TextBoxDest.Text = pPrefs.strOutPath
            ComboProfiles.SelectedIndex = pPrefs.iProfile
            CheckBoxDest.Checked = pPrefs.bOpenOutPath
            ComboMusicCodec.SelectedIndex = pPrefs.iMusicCodec
            ' A TrackBar throws ArgumentOutOfRangeException if the saved value lies outside its
            ' Minimum and Maximum.
            TrackMusicBitrate.Value = pPrefs.iMusicBitrate
            TextBoxTemp.Text = pPrefs.strTempPath
            ComboVidCodec.SelectedIndex = pPrefs.iVideoCodec
            TrackVidBitrate.Value = pPrefs.iVideoBitrate
            ComboAdvVidWide.SelectedIndex = pPrefs.iWidescreen
            CheckAdvCartoon.Checked = pPrefs.bXvidCartoon
            TrackVidABitrate.Value = pPrefs.iVideoAudBitrate
            ComboAdvVAchan.SelectedIndex = pPrefs.iVideoAudChan
            CheckAdvNormal.Checked = pPrefs.bNormal
            ' The split box is written only for a positive value. Otherwise it keeps whatever the
            ' previous selection put there.
            If pPrefs.iVideoSplit > 0 Then TextSplitTime.Text = pPrefs.iVideoSplit
            ' Convert.ToInt32 turns False into 0 and True into 1, so bMusicCBR True selects item
            ' 1, "CBR".
            ComboMusicBitDist.SelectedIndex = Convert.ToInt32(pPrefs.bMusicCBR)
            ComboMusicNormal.SelectedIndex = pPrefs.iMusicNormal
            TextMusicNormal.Text = pPrefs.iMusicNormalDb
            TextVidResX.Text = pPrefs.iVideoResX
            TextVidResY.Text = pPrefs.iVideoResY

            If pPrefs.iWidescreen = 3 Then
                If index = -1 Then TextVidResY.Text = "?"
                If index > -1 Then
                    Files(index).MediaInfo()
                    ' Widescreen mode 3 is "Maintain existing aspect ratio", the fourth item
                    ' filled by InitialiseUI. The height follows from the width and the source
                    ' aspect, e.g. 320 / 1.3333 = 240. With no file selected there is no source to
                    ' measure, so "?" is shown; a file without a picture keeps the height above.
                    If Files(index).fSourceAspect > 0 Then TextVidResY.Text = CInt(pPrefs.iVideoResX / Files(index).fSourceAspect)
                End If
            End If
            TrackVidSharpen.Value = pPrefs.iVidSharpen
            If pPrefs.b2Pass = True Then ComboVidPass.SelectedIndex = 1 Else ComboVidPass.SelectedIndex = 0
            TextVidPassMax.Text = pPrefs.i2PassMax
            ComboVidACodec.SelectedIndex = pPrefs.ivideoAudCodec
            CheckGPUFFT.Checked = pPrefs.bFFT
            CheckMusicRename.Checked = pPrefs.bMusicRename
            ComboMovie.SelectedIndex = pPrefs.iMovieSubProf
            ComboMusic.SelectedIndex = pPrefs.iMusicSubProf
            TextRecPath.Text = pPrefs.strRecPath
            ComboRecFormat.SelectedIndex = pPrefs.iRecFormat
            CheckDVRMStool.Checked = pPrefs.bDVRMStool
            CheckBoxOverWrite.Checked = pPrefs.bDontOverwrite
            CheckAppendProf.Checked = pPrefs.bAppendProf
            CheckBoxDRC.Checked = pPrefs.bDRC
        End If
    End Sub

    Public Sub InitialisePrefs()
#Region "Preferences"
        'Check/create Prefs file
        PrefsAll = New Preferences
        'SET HOME DIR
        ChDir(Homedir)
        ' Prefs found in the install folder are copied to Userdir and then deleted, so only the
        ' Userdir copy is read afterwards. The copy must come before the Kill.
        If IO.File.Exists(Homedir & "\" & "prefs.ini") = True Then 'v0.5.7.0
            FileCopy(Homedir & "\" & "prefs.ini", Userdir & "\prefs.ini")
            Kill(Homedir & "\" & "prefs.ini")
        End If
        If IO.File.Exists(Userdir & "\" & "prefs.ini") = False Then
            'Set Basic Prefs Tab to default values
            TextBoxDest.Text = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\My Mobile Media"
            ' File.Exists is false for a folder, so this always calls CreateDirectory.
            ' CreateDirectory leaves an existing folder as it is.
            If Not IO.File.Exists(TextBoxDest.Text) Then Directory.CreateDirectory(TextBoxDest.Text)
            ComboProfiles.SelectedIndex = 2
            CheckBoxDest.Checked = True
            'v0.5.5.0 (Prefs is set-up to use temp path if none is selected, but for remembering the
            '           users choice in the GUI is better to have a valid IO.Path.GetTempPath
            TextBoxTemp.Text = IO.Path.GetTempPath() & "M3"
            If Not IO.File.Exists(TextBoxTemp.Text) Then Directory.CreateDirectory(TextBoxTemp.Text)
            'Set Media Tab to default values
            TrackVidBitrate.Value = 325
            ' The text box is set from the trackbar after its Value is assigned, so it shows the
            ' value the trackbar holds.
            TextBoxVidBitrate.Text = Convert.ToString(TrackVidBitrate.Value)
            ComboVidCodec.SelectedIndex = 0
            ComboAdvVidWide.SelectedIndex = 0
            CheckAdvCartoon.Checked = False
            'Audio and sub-title encode defaults
            TrackVidABitrate.Value = 96
            TextBoxVidABitrate.Text = Convert.ToString(TrackVidABitrate.Value)
            ComboAdvVAchan.SelectedIndex = 0
            CheckAdvNormal.Checked = True
            TextSplitTime.Text = profiles(Pn).iSplit
            'Music defaults
            ComboMusicCodec.SelectedIndex = 1
            ComboMusicBitDist.SelectedIndex = 0
            TrackMusicBitrate.Value = 128
            TextBoxMusicBitrate.Text = Convert.ToString(TrackMusicBitrate.Value)
            ComboMusicNormal.SelectedIndex = 0
            TextMusicNormal.Text = "95"
            'v0.5.5.0 Default to 1-Pass encode
            ComboVidPass.SelectedIndex = 0
            TextVidPassMax.Text = "115"
            TrackVidSharpen.Value = 0
            'v0.8.5.7
            ComboVidACodec.SelectedIndex = 0
            CheckGPUFFT.Checked = False
            'v0.8.7.0
            CheckMusicRename.Checked = False
            'v0.5.5.0 had recording feature removed in 0.8.5.2 onwards
            ComboMovie.SelectedIndex = 0
            ComboRecFormat.SelectedIndex = 0
            ' Called only after every default above is placed on the controls.
            UpdatePrefs()
            'Get these prefs from pref file
        Else
            PrefsAll.LoadPrefs()
            'Set Basic Prefs Tab
            TextBoxDest.Text = PrefsAll.strOutPath
            ComboProfiles.SelectedIndex = PrefsAll.iProfile
            CheckBoxDest.Checked = PrefsAll.bOpenOutPath
            TextBoxTemp.Text = PrefsAll.strTempPath
            'Set Media Prefs Tab
            TrackVidBitrate.Value = PrefsAll.iVideoBitrate
            TextBoxVidBitrate.Text = Convert.ToString(TrackVidBitrate.Value)
            ComboVidCodec.SelectedIndex = PrefsAll.iVideoCodec
            ComboAdvVidWide.SelectedIndex = PrefsAll.iWidescreen
            CheckAdvCartoon.Checked = PrefsAll.bXvidCartoon
            TrackVidABitrate.Value = PrefsAll.iVideoAudBitrate
            TextBoxVidABitrate.Text = Convert.ToString(TrackVidABitrate.Value)
            ComboAdvVAchan.SelectedIndex = PrefsAll.iVideoAudChan
            CheckAdvNormal.Checked = PrefsAll.bNormal
            ' Unlike ShowPrefs, the split time is written here even when it is 0.
            TextSplitTime.Text = PrefsAll.iVideoSplit
            'Music defaults
            ComboMusicCodec.SelectedIndex = PrefsAll.iMusicCodec
            ComboMusicBitDist.SelectedIndex = Convert.ToInt32(PrefsAll.bMusicCBR)
            TrackMusicBitrate.Value = PrefsAll.iMusicBitrate
            TextBoxMusicBitrate.Text = Convert.ToString(TrackMusicBitrate.Value)
            ComboMusicNormal.SelectedIndex = PrefsAll.iMusicNormal
            TextMusicNormal.Text = PrefsAll.iMusicNormalDb
            ' The saved size, where the codec choice above showed the profile's maximum.
            TextVidResX.Text = PrefsAll.iVideoResX
            TextVidResY.Text = PrefsAll.iVideoResY
            'v8.4.5.8 always require a ResY entry if iWidescreen set to 3 (add letterbox)
            If PrefsAll.iWidescreen = 3 Then
                TextVidResY.Text = "?"
                TextVidResY.Enabled = False
            End If
            'v0.5.5.0 Default to 1-Pass encode
            If PrefsAll.b2Pass = True Then ComboVidPass.SelectedIndex = 1 Else ComboVidPass.SelectedIndex = 0
            TextVidPassMax.Text = PrefsAll.i2PassMax
            TrackVidSharpen.Value = PrefsAll.iVidSharpen
            'v0.8.5.7
            ComboVidACodec.SelectedIndex = PrefsAll.ivideoAudCodec
            CheckGPUFFT.Checked = PrefsAll.bFFT
            'v0.8.7.0
            CheckMusicRename.Checked = PrefsAll.bMusicRename
            'v0.5.5.0 had recording feature removed in 0.8.5.2 onwards
            ComboMovie.SelectedIndex = PrefsAll.iMovieSubProf
            ComboMusic.SelectedIndex = PrefsAll.iMusicSubProf
            TextRecPath.Text = PrefsAll.strRecPath
            ComboRecFormat.SelectedIndex = PrefsAll.iRecFormat
            CheckDVRMStool.Checked = PrefsAll.bDVRMStool
            'v0.8.8.0
            CheckBoxOverWrite.Checked = PrefsAll.bDontOverwrite
            CheckAppendProf.Checked = PrefsAll.bAppendProf
            CheckBoxDRC.Checked = PrefsAll.bDRC
            ' The saved rate, where the codec and movie choices above showed the profile's.
            TextVidFps.Text = PrefsAll.ivideoFps
        End If
#End Region
    End Sub

    Public Sub DebugStart()
#Region "Debug"
        ChDir(Homedir)
        'Start bug reporting routines
        Try
            ' The log path is Userdir followed directly by the file name, with no backslash added.
            ' The old log is deleted and AppendText creates a new one, so each run starts a fresh
            ' file. The conversion thread and the tools' output threads all write to it, so it is
            ' synchronized.
            If IO.File.Exists(Userdir & "lastrun.log") = True Then Kill(Userdir & "lastrun.log")
            'Delete any existing debug file and start fresh
            oDebug = TextWriter.Synchronized(IO.File.AppendText(Userdir & "lastrun.log"))
            oDebug.WriteLine("M3" & version)
            oDebug.WriteLine()
            oDebug.WriteLine("M3 is installed at:")
            oDebug.WriteLine(Homedir)
            oDebug.WriteLine()
            oDebug.WriteLine()
            oDebug.WriteLine("Saving files to:")
            oDebug.WriteLine(PrefsAll.strOutPath)
            oDebug.WriteLine()
            oDebug.WriteLine("OS full name: " & My.Computer.Info.OSFullName())
            oDebug.WriteLine("OS platform: " & My.Computer.Info.OSPlatform())
            ' Bytes divided by 1024 twice give MB, e.g. 8589934592 gives 8192MB.
            oDebug.WriteLine("Total RAM: " & CInt(My.Computer.Info.TotalPhysicalMemory() / 1024 / 1024) & "MB")
            oDebug.WriteLine("Free RAM: " & CInt(My.Computer.Info.AvailablePhysicalMemory() / 1024 / 1024) & "MB")
            oDebug.WriteLine("Language: " & My.Computer.Info.InstalledUICulture.EnglishName)
        Catch
        End Try
#End Region
        'Read Windows registry values for cpu info
        Dim key As RegistryKey = _
          Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\SYSTEM\CentralProcessor\0")
        ' Only logical processors 0 to 3 are logged. A missing key gives Nothing and is skipped.
        ' If a value is missing, GetValue returns Nothing and ToString throws. The Catch then
        ' drops the rest of that processor's lines. The name may still be logged without the MHz.
        If Not (key Is Nothing) Then
            Dim cpuString, cpuMHz As String
            Try
                cpuString = key.GetValue("ProcessorNameString").ToString()
                oDebug.WriteLine("CPU0 Name: " & cpuString)
                cpuMHz = key.GetValue("~MHz").ToString()
                oDebug.WriteLine("CPU0 MHz: " & cpuMHz)
            Catch
            End Try
            key.Close()
        End If

        key = _
          Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\SYSTEM\CentralProcessor\1")
        If Not (key Is Nothing) Then
            Dim cpuString, cpuMHz As String
            Try
                cpuString = key.GetValue("ProcessorNameString").ToString()
                oDebug.WriteLine("CPU1 Name: " & cpuString)
                cpuMHz = key.GetValue("~MHz").ToString()
                oDebug.WriteLine("CPU1 MHz: " & cpuMHz)
            Catch
            End Try
            key.Close()
        End If

        key = _
          Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\SYSTEM\CentralProcessor\2")
        If Not (key Is Nothing) Then
            Dim cpuString, cpuMHz As String
            Try
                cpuString = key.GetValue("ProcessorNameString").ToString()
                oDebug.WriteLine("CPU2 Name: " & cpuString)
                cpuMHz = key.GetValue("~MHz").ToString()
                oDebug.WriteLine("CPU2 MHz: " & cpuMHz)
            Catch
            End Try
            key.Close()
        End If

        key = _
          Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\SYSTEM\CentralProcessor\3")
        If Not (key Is Nothing) Then
            Dim cpuString, cpuMHz As String
            Try
                cpuString = key.GetValue("ProcessorNameString").ToString()
                oDebug.WriteLine("CPU3 Name: " & cpuString)
                cpuMHz = key.GetValue("~MHz").ToString()
                oDebug.WriteLine("CPU3 MHz: " & cpuMHz)
            Catch
            End Try
            key.Close()
        End If
        ' If the log could not be opened above, every write fails inside its own Try, so start-up
        ' continues without a log.
        Try
            oDebug.WriteLine()
            oDebug.WriteLine("--------------------------------------------------------")
            oDebug.WriteLine()
            ' Flushed so the header is on disk before any conversion starts.
            oDebug.Flush()
        Catch
        End Try
    End Sub

    Public Sub DebugVideoInfo(ByVal sFileIn As String)
        'writes source video details to log
        For i As Integer = 0 To Files(n).strSourceInfo.Length - 1
            'For bug tracking, list each line of video info to log file
            oDebug.WriteLine(Files(n).strSourceInfo(i))
        Next i
        ' Flushing after each block keeps the log current if a later step stops the program.
        oDebug.Flush()
    End Sub

    Public Sub DebugMp4Info(ByVal sFileIn As String)
        'writes encoded mp4 details to log
        'For bug tracking, get mp4 fileinfo from MP4Box
        ChDir(Homedir)
        oDebug.WriteLine()
        ' The command goes through comspec /c so the ">" redirection into mp4info.txt works. The
        ' relative path bin\mp4box depends on the ChDir(Homedir) just above.
        sCommand = Environ("comspec") & " /c bin\mp4box -info """ _
        & Files(n).Prefs.strTempPath & "\tempout.mp4"" >""" & Files(n).Prefs.strTempPath & "\mp4info.txt""" 'v0.4.8.3 change output to a text file, easier to import to log
        DebugCommand(sCommand)
        oDebug.Flush()
        ' Waiting with timeout -1 blocks until mp4box exits, so the text file is complete before
        ' it is read.
        Shell(sCommand, AppWinStyle.Hide, True, -1)
        'Read textfile into string
        Dim mp4Info() As String
        oDebug.WriteLine("the converted MP4 contains:")
        oDebug.WriteLine()
        ' ReadAllLines throws if mp4info.txt was not written. Nothing here catches it, so it
        ' reaches the caller.
        mp4Info = IO.File.ReadAllLines(Files(n).Prefs.strTempPath & "\mp4info.txt")
        ' Every line of the file is logged. An empty file runs no iterations.
        For mp4 As Integer = 0 To mp4Info.GetLength(0) - 1
            'For bug tracking, list each line of video info to log file
            oDebug.WriteLine(mp4Info(mp4))
        Next
        oDebug.WriteLine()
        oDebug.WriteLine()
        oDebug.WriteLine("----------------------------------------------------------------------")
        oDebug.WriteLine()
        oDebug.WriteLine()
        oDebug.Flush()
    End Sub

    Public Sub DebugAVS()
        Dim sAvsContents As String
        If IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.avs") = True Then
            ChDir(Homedir)
            oDebug.WriteLine()
            oDebug.WriteLine("temp.avs contents for this file:")
            oDebug.WriteLine()
            sAvsContents = IO.File.ReadAllText(Files(n).Prefs.strTempPath & "\temp.avs")
            Dim sarray() As String
            sarray = Split(sAvsContents, Environment.NewLine)
            ' Splitting text that ends in a line end leaves an empty last element. The loop stops
            ' before the last element.
            For q As Integer = 0 To sarray.GetLength(0) - 2
                oDebug.WriteLine(sarray(q))
            Next
            oDebug.WriteLine()
            oDebug.WriteLine()
            oDebug.Flush()
        End If
    End Sub

    Public Sub DebugCommand(ByVal sCommand As String)
#Region "Debug"
        'Function to record the command string sent to shell because VB isn't very good at doing this itself (i've not found a way yet :) )
        oDebug.WriteLine()
        oDebug.WriteLine("Executing command line:")
        oDebug.WriteLine()
        oDebug.WriteLine(sCommand)
        oDebug.WriteLine()
        oDebug.Flush()
#End Region
    End Sub

    ''' <summary>
    ''' The order of items added here fixes the index values kept in Preferences and tested
    ''' elsewhere. Examples are music codec 0 to 3 (MP3, LC-AAC, HE-AAC, HE-AAC-v2) and widescreen 3
    ''' (maintain aspect). Reordering or inserting items changes the meaning of saved prefs. This
    ''' must run before any SelectedIndex is set from prefs, because an index past the item count
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub InitialiseUI()
        'These combo boxes are always the same, so fill from input file list and saved it pointless
        'Preferences Tab
        'SET UP MAIN UI.
        ComboMovie.Items.Add("High Quality")
        ComboMovie.Items.Add("High Framerate")
        ComboMovie.Items.Add("Smaller Files")
        ComboMusic.Items.Add("Standard")
        ComboMusic.Items.Add("High Quality")
        ComboMusic.Items.Add("Smaller Files")
        ComboVidCodec.Items.Add("XviD MPEG-4 Simple") 'v0.5.4.1
        ComboVidCodec.Items.Add("x264 MPEG-4 AVC Baseline") 'v0.8.5.7
        ComboAdvVidWide.Items.Add("Crop 16:9 sides to 4:3")
        ComboAdvVidWide.Items.Add("Add letterbox to 16:9 to fit 4:3")
        ComboAdvVidWide.Items.Add("Remove existing 4:3 letterbox")
        ComboAdvVidWide.Items.Add("Maintain existing aspect ratio") 'v0.8.6.6
        ComboAdvVAchan.Items.Add("Use both channels (stereo)")
        ComboAdvVAchan.Items.Add("Use left channel only (mono)")
        ComboAdvVAchan.Items.Add("Use right channel only (mono)")
        ComboMusicCodec.Items.Add("MP3") 'v0.8.6.6
        ComboMusicCodec.Items.Add("LC-AAC")
        ComboMusicCodec.Items.Add("HE-AAC") 'v0.5.8.1
        ComboMusicCodec.Items.Add("HE-AAC-v2") 'v0.5.8.2
        ComboMusicBitDist.Items.Add("VBR -Variable Bit Rate - (Best)")
        ComboMusicBitDist.Items.Add("CBR -Constant Bit Rate - (Why?)")
        ComboMusicNormal.Items.Add("None")
        ComboMusicNormal.Items.Add("Peak")
        ComboMusicNormal.Items.Add("AAC/MP3gain")
        ComboVidPass.Items.Add("1-Pass") 'v0.5.5.0
        ComboVidPass.Items.Add("2-Pass (Slow)")
        ComboVidACodec.Items.Add("LC-AAC")
        ComboVidACodec.Items.Add("HE-AAC")
        ComboVidACodec.Items.Add("HE-AAC-v2")

        ' Pages are re-added in a fixed order. ShowTagInfo compares TabControl1.SelectedIndex with
        ' 1, the Music page added second here.
        TabControl1.TabPages.Clear()
        TabControl1.TabPages.Add(TabPageBasic)
        TabControl1.TabPages.Add(TabPageMusic)
        TabControl1.TabPages.Add(TabPageVideo)
        TabControl1.TabPages.Add(TabPageAdv)
        TabControl1.TabPages.Add(TabPageInfo)

        'Set-up Library tab controls
        Dim LibItems As New ListViewItem("Neko Case - I Wish I Was The Moon.m4a")
        LibItems.SubItems.Add("Music")
        LibItems.SubItems.Add("4:12")
        LibItems.SubItems.Add("4,356KB")
        LibItems.SubItems.Add("Neko Case")
        LibItems.SubItems.Add("I Wish I Was The Moon")
        LibItems.SubItems.Add("Blacklisted")
        LibItems.SubItems.Add("11")
        ListViewLibrary.Items.Add(LibItems)
    End Sub

    Public Sub UpdateInfoTab(ByVal index As Integer)
        ' Every field is reset first, so a stream the new file lacks does not keep the previous
        ' file's values.
        LabelILength2.Text = "-"
        LabelIVRes2.Text = "-"
        LabelIVCodec2.Text = "-"
        LabelIVBitrate2.Text = "-"
        LabelIVAsp2.Text = "-"
        LabelIVFps2.Text = "-"
        LabelIACodec2.Text = "-"
        LabelIABitrate2.Text = "-"
        LabelOSize2.Text = "-"
        LabelVORes2.Text = "-"
        LabelVOCodec2.Text = "-"
        LabelVOBitrate2.Text = "-"
        LabelVOFps2.Text = "-"
        LabelAOCodec2.Text = "-"
        LabelAOBitrate2.Text = "-"
        LabelVOsettings2.Text = "-"
        If index > -1 Then 'if a file is selected in the files list box
            Dim i As Integer = index 'Shortens the name of the variable
            Files(i).MediaInfo() 'Refresh media details
            'Display Input Info
            If Not Files(i).iSourceLength = 0 Then
                ' Seconds are split into minutes and remainder, e.g. 252 s gives 12 secs and (252
                ' - 12) / 60 = 4 Mins.
                Dim sec As Integer = Files(i).iSourceLength Mod 60
                LabelILength2.Text = (Files(i).iSourceLength - sec) / 60 & " Mins " & sec & " secs"
            End If

            If Files(i).bHasVideo = True Then
                LabelIVRes2.Text = Files(i).iSourceWidth & " x " & Files(i).iSourceHeight
                LabelIVCodec2.Text = Files(i).strSourceVidCodec
                LabelIVBitrate2.Text = Files(i).iSourceVidBitrate & " kbps" 'bitrate
                ' Mid keeps the first four characters, truncating rather than rounding: 1.7777
                ' shows as "1.77".
                LabelIVAsp2.Text = Mid(Convert.ToString(Files(i).fSourceAspect), 1, 4) 'Aspect
                LabelIVFps2.Text = Convert.ToString(Files(i).fSourceFps) 'v0.8.4.1
            End If

            If Files(i).bHasAudio Then
                LabelIACodec2.Text = Files(i).strSourceAudCodec
                LabelIABitrate2.Text = Files(i).iSourceAudBitrate & " kbps" 'bitrate
            End If

            Dim size As Integer
            If Files(i).iSourceLength > 0 Then 'v8.4.6.1
                Try
                    If Files(i).bHasVideo Then
                        ' Seconds times kbps divided by 8 gives kilobytes. Example: 600 s at 325
                        ' kbps is 24375. Adding 96 kbps audio gives 7200, for a total of 31575.
                        ' Dividing by 1024 and rounding with CInt shows 31MB. An overflow here is
                        ' caught, and the label stays "-".
                        size = Files(i).iSourceLength * Files(i).Prefs.iVideoBitrate / 8
                        If Files(i).bHasAudio Then
                            size = size + CInt(Files(i).iSourceLength * Files(i).Prefs.iVideoAudBitrate / 8)
                        End If
                    Else
                        If Files(i).bHasAudio Then
                            size = Files(i).iSourceLength * Files(i).Prefs.iMusicBitrate / 8
                        End If
                    End If
                    LabelOSize2.Text = CInt(size / 1024) & "MB"
                Catch
                End Try
            End If

            If Files(i).bHasVideo Then
                ' Codec numbers follow the item order in InitialiseUI. Any other value leaves "-".
                If Files(i).Prefs.iVideoCodec = 0 Then LabelVOCodec2.Text = "XviD MPEG-4 Simple" 'v0.8.5.7
                If Files(i).Prefs.iVideoCodec = 1 Then LabelVOCodec2.Text = "x264 MPEG-4 AVC Baseline" 'v0.8.5.7
                LabelVOBitrate2.Text = Files(i).Prefs.iVideoBitrate & " kbps" 'bitrate
                'v0.8.4.5
                If Files(i).Prefs.iWidescreen = 3 AndAlso Files(i).fSourceAspect > 0 Then _
                Files(i).Prefs.iVideoResY = CInt((Files(i).Prefs.iVideoResX) / Files(i).fSourceAspect)
                LabelVORes2.Text = Files(i).Prefs.iVideoResX & "x" & Files(i).Prefs.iVideoResY
                LabelVOFps2.Text = Files(i).Prefs.ivideoFps
                If Files(i).Prefs.bNormal Then LabelVOsettings2.Text = "normalise " Else LabelVOsettings2.Text = ""
                If Files(i).Prefs.bXvidCartoon Then LabelVOsettings2.Text &= "cartoon-mode "
                If Files(i).Prefs.iVideoAudChan = 1 Then LabelVOsettings2.Text &= "left-channel "
                If Files(i).Prefs.iVideoAudChan = 2 Then LabelVOsettings2.Text &= "right-channel "
                If Files(i).Prefs.b2Pass = True Then LabelVOsettings2.Text &= "2-pass " 'v0.8.2.2
                If Files(i).Prefs.iVidSharpen > 0 Then LabelVOsettings2.Text &= "sharpen-" & Files(i).Prefs.iVidSharpen & "% " 'v0.8.2.6
                ' Mid from character 2 drops the minus sign, so -20 shows as "soften-20%".
                If Files(i).Prefs.iVidSharpen < 0 Then LabelVOsettings2.Text &= "soften-" & Mid(Files(i).Prefs.iVidSharpen, 2) & "% " 'v0.8.2.6
                If Files(i).bHasAudio Then
                    If Files(i).Prefs.ivideoAudCodec = 0 Then LabelAOCodec2.Text = "LC-AAC" 'v0.8.5.7
                    If Files(i).Prefs.ivideoAudCodec = 1 Then LabelAOCodec2.Text = "HE-AAC" 'v0.8.5.7
                    If Files(i).Prefs.ivideoAudCodec = 2 Then LabelAOCodec2.Text = "HE-AAC-v2" 'v0.8.5.7
                    LabelAOBitrate2.Text = Files(i).Prefs.iVideoAudBitrate & " kbps" 'bitrate
                End If
            End If
            ' Audio-only files show the music codec settings instead of the video audio settings.
            If Not Files(i).bHasVideo AndAlso Files(i).bHasAudio Then
                If Files(i).Prefs.iMusicCodec = 0 Then LabelAOCodec2.Text = "MP3" 'v0.8.6.6
                If Files(i).Prefs.iMusicCodec = 1 Then LabelAOCodec2.Text = "LC-AAC"
                If Files(i).Prefs.iMusicCodec = 2 Then LabelAOCodec2.Text = "HE-AAC" 'v0.5.8.1
                If Files(i).Prefs.iMusicCodec = 3 Then LabelAOCodec2.Text = "HE-AAC-v2" 'v0.5.8.2
                LabelAOBitrate2.Text = Files(i).Prefs.iMusicBitrate & " kbps" 'bitrate
            End If

        End If
    End Sub
#End Region

End Class
