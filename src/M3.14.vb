Imports System.IO
Imports WMPLib
Imports System.Diagnostics
Imports System.Drawing.Image
Imports Microsoft.Win32
Imports System.Text
Imports System.ComponentModel


Partial Public Class M3
    Inherits System.Windows.Forms.Form

    'Buttons
    'File definitions

    'Preferences definition
    Private Sub ComboRecFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboRecFormat.SelectedIndexChanged
        ' The registry lookup runs only for format index 0 when no recording folder is saved yet.
        ' Any other index, or a saved path, falls through the empty branch.
        If ComboRecFormat.SelectedIndex <> 0 OrElse PrefsAll.strRecPath <> "" Then
        Else
            Dim regKey As Microsoft.Win32.RegistryKey
            Dim strDRpath As String = ""
            ' A missing key gives Nothing here without throwing. The GetValue call below then
            ' fails inside the Try, so strDRpath stays "" and the box is left alone.
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Media Center\Service\Recording")
            Try  'Try to read the recording path from the Windows registry.
                strDRpath = regKey.GetValue("RecordPath").ToString  'strDRpath holds the default recording folder as indicated when MC is first installed.
            Catch ex As Exception  'Failed to find the path.
                'do nothing here
            End Try
            If strDRpath <> "" Then 'We have a new path, so strDRpath holds it.
                TextRecPath.Text = strDRpath  'Now use the new path instead of the generic one from "Windows Media Center\DVR".
            End If
        End If
        If ComboRecFormat.SelectedIndex < 2 Then ButtonRecPath.Enabled = True Else ButtonRecPath.Enabled = False
        If ComboRecFormat.SelectedIndex = 0 Then CheckDVRMStool.Enabled = True : ButtonDVRMStool.Enabled = True Else CheckDVRMStool.Enabled = False : ButtonDVRMStool.Enabled = False
        ' This runs after the two lines above and overrides them for index 2, turning every
        ' recording control off. Keep it last or index 2 would re-enable controls.
        If ComboRecFormat.SelectedIndex = 2 Then ButtonRecPath.Enabled = False : CheckDVRMStool.Enabled = False : ButtonDVRMStool.Enabled = False : LabelRecPath.Enabled = False : TextRecPath.Enabled = False : ButtonRecorded.Enabled = False Else ButtonRecorded.Enabled = True : LabelRecPath.Enabled = True : TextRecPath.Enabled = True
        ' bPrefsInit is False while preferences are still being loaded. That keeps control changes
        ' made during loading from being written back.
        If bPrefsInit Then UpdatePrefs()
    End Sub

    Private Sub ButtonRecorded_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRecorded.Click
        OpenFileDialogRec.Title = "Select Recording(s) to Import"  'Set the title of the file open dialog.
        ' A folder that does not exist is ignored, and the dialog keeps whatever start folder it
        ' had.
        If Directory.Exists(TextRecPath.Text) Then OpenFileDialogRec.InitialDirectory = TextRecPath.Text
        ' Index 2 sets no filter, but ButtonRecorded is disabled for index 2, so this dialog is
        ' not reached that way.
        If ComboRecFormat.SelectedIndex = 0 Then OpenFileDialogRec.Filter = "Windows Media Center Recordings (*.dvr-ms) |*.dvr-ms"
        If ComboRecFormat.SelectedIndex = 1 Then OpenFileDialogRec.Filter = "MPEG Recordings (*.mpeg/*.mpg) |*.mpeg; *.mpg"
        OpenFileDialogRec.FileName = ""
        OpenFileDialogRec.ShowDialog()  'Show open file dialog so user can pick the files to add.
        If OpenFileDialogRec.FileName <> Nothing Then  'Check to see if the filename is actually set. If it is, a file or function has been chosen.
            If OpenFileDialogRec.CheckFileExists Then  'Check to see if selected files actually exist.
                Dim i As Integer = 0
                Dim strDialogFiles() As String = OpenFileDialogRec.FileNames  'Array to hold the selected file names.
                Dim iNumFiles As Integer
                ' The list count stands in for "Files already holds entries". With 3 files listed
                ' and 2 picked, Files is resized to upper bound 4 and the new files go to 3 and 4.
                If ListBoxFiles.Items.Count > 0 Then 'There are already files in the array
                    iNumFiles = Files.GetLength(0)  'Get iNumFiles as the next slot in the array
                    ReDim Preserve Files(Files.GetLength(0) + strDialogFiles.GetLength(0) - 1)  'Resize the array so it can hold the new files.
                Else 'If not, blow up the array to accomodate the new files.
                    iNumFiles = 0
                    ' ReDim Preserve on an array that is still Nothing simply allocates it, so the
                    ' first import needs no separate New.
                    ReDim Preserve Files(strDialogFiles.GetLength(0) - 1)
                End If
                While i < strDialogFiles.GetLength(0)  'Loop for each file selected in the open file dialog
                    Files(iNumFiles) = New File(strDialogFiles(i))  'Create a new file entry for the selected file.
                    ListBoxFiles.Items.Add(Files(iNumFiles).strFileName)
                    i += 1  'Increment the loop counter.
                    iNumFiles += 1  'Increment the array counter.
                End While
            End If
        End If
    End Sub

    Private Sub ButtonRecPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRecPath.Click
        FolderBrowserDialog1.Description = "Browse to the folder your recorded TV shows are normally stored in."
        ' Preferences are saved even when the dialog is cancelled, with the text left unchanged.
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then TextRecPath.Text = FolderBrowserDialog1.SelectedPath
        UpdatePrefs()
    End Sub

    Private Sub ButtonDVRMStool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDVRMStool.Click
        FindDVRMSToolPath()
    End Sub
    
    Private Sub CheckDVRMStool_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckDVRMStool.CheckedChanged
        If bPrefsInit Then

            If CheckDVRMStool.Checked Then
                ' Or evaluates both sides. With an empty path the Exists test checks
                ' "\DVRMSToolbox.exe" and returns False, so the dialog is still shown.
                If PrefsAll.strDVRMStoolPath = "" Or IO.File.Exists(PrefsAll.strDVRMStoolPath & "\DVRMSToolbox.exe") = False Then 'Toolbox not found, so ask for its folder.
                    FindDVRMSToolPath()
                End If
                ' The test is repeated after the user may have picked a folder. Unchecking here
                ' raises this handler again, so UpdatePrefs runs in both the nested call and the
                ' outer one.
                If PrefsAll.strDVRMStoolPath = "" Or IO.File.Exists(PrefsAll.strDVRMStoolPath & "\DVRMSToolbox.exe") = False Then CheckDVRMStool.Checked = False
            End If

            UpdatePrefs()
        End If
    End Sub

    Private Sub CheckAppendProf_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckAppendProf.CheckedChanged
        If bPrefsInit Then
            UpdatePrefs()
        End If
    End Sub

    Private Sub CheckBoxOverWrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOverWrite.CheckedChanged
        If bPrefsInit Then
            UpdatePrefs()
        End If
    End Sub

    Private Sub ButtonSubClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSubClear.Click
        Dim id As Integer
        id = ListBoxFiles.SelectedIndex()
        ' This needs a selected row, because the list index is used directly as the Files index.
        Files(id).strSubs = ""
        TextSubs.Text = Files(id).strSubs
    End Sub
 
    ''' <summary>
    ''' All six time spinners share this handler. Any change to start or end hours, minutes or
    ''' seconds recomputes the frame trim.
    ''' </summary>
    Private Sub NumericRstartH_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericRStartH.ValueChanged, NumericRStartM.ValueChanged, NumericRStartS.ValueChanged, NumericREndH.ValueChanged, NumericREndM.ValueChanged, NumericREndS.ValueChanged
        ComputeFrameTrim()
    End Sub
End Class


'#########################################
'## Code for classes                     #
'#########################################
    Partial Public Class M3
        Public Class DemuxStreamType
            Public name As String
            Public stream As Integer
        End Class

        Public Class DemuxStreamList
            Public Video() As DemuxStreamType
            Public Audio() As DemuxStreamType
            Public Subtitle() As DemuxStreamType
            Public Name As String
        End Class

        ''' <summary>
        ''' The six time fields are filled from the spinners. TrimStart and TrimEnd are the same
        ''' points in frames.
        ''' </summary>
        Public Class VideoClip  'Values to hold clip segment time portion
            Public iStartH As Integer  'Where does the trimmed video start, in the hour place (hh'mm:ss)
            Public iStartM As Integer  'Where does the trimmed video start, in the minutes place (hh:mm'ss)
            Public iStartS As Integer  'Where does the trimmed video start, in the seconds place (hh:mm:ss')
            Public iEndH As Integer  'Where does the trimmed video end, in the hour place (hh'mm:ss)
            Public iEndM As Integer  'Where does the trimmed video end, in the minutes place (hh:mm'ss)
            Public iEndS As Integer  'Where does the trimmed video end, in the seconds place (hh:mm:ss')
            Public TrimStart As Integer  'Where does the trimmed video start, in frames
            Public TrimEnd As Integer  'Where does the trimmed video end, in frames
        End Class

        Public Class Codec  'Values to hold a specific videco codec's max settings.
            Public iMaxbit As Integer  'The maximum bitrate in kbit per second (could be infinity)
            Public iMaxresx As Integer  'The maximum resultant horizontal dimension of the video in pixels (could be infinity)
            Public iMaxresy As Integer  'The maximum resultant vertical dimension of the video in pixels (could be infinity)
            Public iMaxfps As Integer  'The maximum resultant framerate of the movie in frames per second (could be infinity)
        End Class

        Public Class VidProfile  'Values to hold video profile
            Public iResx As Integer  'The horizontal dimension of the video in pixels
            Public iResy As Integer  'The vertical dimension of the video in pixels
            Public iFps As Integer  'The frames per second
            Public iVcod As Integer  '1=xvid; 2=X264; 3=copy
            Public iVbit As Integer  'The video bitrate in kbit per second
            Public iAcod As Integer  '1=mp3; 2=ffaac(low complexity aac); 3=libfaac(high efficiency aac); 0=copy
            Public iAbit As Integer  'The audio bitrate in kbits per second
        End Class

        Public Class MusProfile  'Values to hold audio-only profile
            Public iCod As Integer  '0=MP3 LAME; 1=libfaac LC AAC; 2=libfaac HE AAC; 3=copy
            Public iBit As Integer  'the audio bitrate in kbits per second
        End Class

        Public Class Profile
            Public strName As String
            Public bDefault As Boolean
            Public bXvid As Boolean
            Public bX264 As Boolean
            Public bMp3 As Boolean
            Public bLcaac As Boolean
            Public bHeaac As Boolean
            Public bHeaac2 As Boolean

            Public cXvid As New Codec
            Public cX264 As New Codec

            Public cVidHQ As New VidProfile
            Public cVidHF As New VidProfile
            Public cVidSS As New VidProfile

            Public bXvidsmooth As Integer
            Public iSplit As Integer
            Public bMuxer As Integer

            Public cMusST As New MusProfile
            Public cMusHQ As New MusProfile
            Public cMusSS As New MusProfile
        End Class

        Public Class Track
            Public Artist As String
            Public Title As String
            Public Number As Integer
            Public Album As String
            Public Rip As String
        End Class

        Public Class oCD
            Public tracks() As Track 'Individual Tracks
            Public Artist As String  'Holds the value for the CD Artist name
            Public Album As String  'Holds the value for the CD Album name
            Public numTracks As Integer  'Holds the value for the number of tracks on this CD
            Public strCDdrive As String
        End Class

        Public Class DVDFile
            Public StrDVDPath As String  'Holds the drive location of an inserted DVD copy from which to rip this file
            Public StrName As String  'Holds the DVD-defined file name
            Public vts_01_0_length As Long
            Public strVTS As String  'Holds the title-set number on a loaded DVD
            Public PGC As Integer  'Holds the program ID on a loaded DVD
            Public vobs() As String  'Holds the vob name in the title set
            Public strAudioStream As String
            Public strAudioLang As String
            Public strAudioCodec As String
            Public iAudioChans As Integer
            Public bUseSubs As Boolean
            Public strSubStream As String
            Public strSubLang As String
            Public Length As Integer
            Public strLength As String
            Public fFps As Double
            Public fAspect As Double
            Public iResX As Integer
            Public iResY As Integer
            Public iVideoBitrate As Integer
            Public iAudioBitrate As Integer
            Public iAudSamplerate As Integer
            Public strAudioFileName As String
            Public iAudioDelay As Integer
            Public bAC3wav As Boolean
        End Class

        Public Class Preferences  'Values to hold the user's settings, saved in Userdir\prefs.ini as name=value lines
            Public strOutPath As String  'Folder the finished files are copied to
            Public strTempPath As String  'Folder for the working files
            Public iProfile As Integer  'Index of the phone profile
            Public bOpenOutPath As Boolean  'Open the output folder when the run ends
            Public iMusicCodec As Integer
            Public iMusicBitrate As Integer
            Public iVideoBitrate As Integer
            Public iVideoCodec As Integer
            Public iWidescreen As Integer
            Public bXvidCartoon As Boolean
            Public iVideoAudBitrate As Integer
            Public iVideoAudChan As Integer
            Public bNormal As Boolean
            Public iVideoSplit As Integer
            Public iVideoResX As Integer
            Public iVideoResY As Integer
            Public ivideoFps As Integer
            Public bMusicCBR As Boolean
            Public iMusicNormal As Integer
            Public iMusicNormalDb As Integer
            Public b2Pass As Boolean
            Public i2PassMax As Integer
            Public ivideoAudCodec As Integer
            Public iVidSharpen As Integer
            Public bFFT As Boolean
            Public bMusicRename As Boolean
            Public bCSS As Boolean
            Public strProfName As String
            Public iMovieSubProf As Integer
            Public iMusicSubProf As Integer
            Public iRecFormat As Integer
            Public strRecPath As String
            Public bDVRMStool As Boolean
            Public bDontOverwrite As Boolean
            Public bAppendProf As Boolean
            Public strDVRMStoolPath As String
            Public bDRC As Boolean

            ''' <summary>A copy of these settings, for a file that changes its own.</summary>
            Function Copy() As Preferences
                Return CType(MemberwiseClone(), Preferences)
            End Function

            ''' <summary>
            ''' Writes every field as name=value, after the running version.
            ''' </summary>
            Sub SavePrefs()
                Dim writer As IO.TextWriter = IO.File.CreateText(M3.Userdir & "\prefs.ini")
                writer.WriteLine("version=" & M3.version)
                For Each f As Reflection.FieldInfo In GetType(Preferences).GetFields()
                    writer.WriteLine(f.Name & "=" & Convert.ToString(f.GetValue(Me)))
                Next
                writer.Close()
            End Sub

            ''' <summary>
            ''' Reads the lines SavePrefs writes; names it does not know are passed over.
            ''' </summary>
            Sub LoadPrefs()
                Dim f As Reflection.FieldInfo
                For Each line As String In IO.File.ReadAllLines(M3.Userdir & "\prefs.ini")
                    Dim setting() As String = Split(line, "=", 2)
                    If setting.Length < 2 Then Continue For
                    If setting(0) = "version" Then M3.PrefsVersion = setting(1)
                    f = GetType(Preferences).GetField(setting(0))
                    If f IsNot Nothing Then f.SetValue(Me, Convert.ChangeType(setting(1), f.FieldType))
                Next
            End Sub
        End Class

        Partial Public Class File
            Public strSourceFile As String  'The complete pathname of the unaltered source file. May not be the same as the input stream. (Video.mpg, Song.mp3)
            Public strFileName As String  'The name of the input stream file, minus path and extension. (Video)
            Public strFileExtension As String  'The extension (with dot) of the input stream file. (.mp3)
            Public strSourceVidCodec As String  'What 4-cc codec is being used to encode the video component. (xvid)
            Public strSourceAudCodec As String  'The 4-cc codec used to encode the audio component. (mp4a)
            Public strOutFile As String  'The complete path of the output file(s)
            Public strArtist As String  'The artist of the song or track
            Public strTitle As String  'The title of the song or track
            Public strAlbum As String  'The album of the song or track
            Public iTrackNumber As Integer  'The number of the track on the CD
            Public fSourceAspect As Double  'The aspect ratio reported by FFmpeg or DirectShowLibrary
            Public iSourceVidBitrate As Integer  'The bitrate of the source video
            Public iSourceAudBitrate As Integer  'The bitrate of the source audio
            Public iSourceAudSamplerate As Integer  'The audio sampling rate in bits per second of the source file (NOT knbits, etc)
            Public iSourceAudChannels As Integer  'The number of audio chanels detected on the source
            Public iSourceWidth As Integer  'The width in pixels of the source video
            Public iSourceHeight As Integer  'The height in pixels of the source video
            Public fSourceFps As Double  'The frame rate per second of the source file
            Public strSourceFps As String  'The frame rate per second of the source file as a string
            Public iCropH As Integer  'The total number of invisible pixels (should be divisible by 2) in the horizontal plane in order to generate a 4:3 aspect
            Public iCropVl As Integer  'The total number of invisible pixels (should be divisible by 2) in the vertical plane in order to generate a 4:3 aspect
            Public iCropHl As Integer  'The total number of invisible pixels (left side, divisible by 4)
            Public bHasVideo As Boolean
            Public bHasAudio As Boolean
            Public Prefs As Preferences  'File has its own preferences
            Public bHasCustomPrefs As Boolean = False  'Use its own preferences
            Public bInfoGenerated As Boolean  'Set true when the codec, rate, and bitrate have been detected from the source.
            Public iSourceFrames As Integer  'The total number of frames in the source file
            Public iSourceLength As Integer  'The total length of the source in seconds
            Public bTagsGenerated As Boolean  'True when file tags are loaded into memory (GenerateMediaTagInfo)
            Public bIsDVD As Boolean  'Flag set if the file is being treated as a DVD rip
            Public DVD As DVDFile  'Set of settings to load if the file is a movie on a DVD
            Public strSubs As String = ""  'String to hold the subtitle string sent to ffmpeg.
            Public bTranscoded As Boolean  'Flag set if the conversion completes successfully.
            Public strTranscoded As String  'Holds output from the DVRMSToolbox
            Public bIsCD As Boolean
            Public strCDdrive As String
            Public strSourceInfo() As String
            Public iDemuxVidTrack As Integer  'FFmpeg (and friends) needs to know which track we need converted
            Public iDemuxAudTrack As Integer  'If we have a multiplexed file with soume tracks we don't want
            Public iDemuxSubTrack As Integer  'and other tracks we do, but we want to strip out the unwanted...
            Public strDemuxVidTrack As String    'so, we keep track of wanted tracks.
            Public strDemuxAudTrack As String
            Public strDemuxSubTrack As String
            Public bDemuxed As Boolean  'Has the demuxing been completed?
            Public strMKVvidcodec As String  'the video encoder as contained in the MKV wrapper
            Public strMKVaudcodec As String  'the audio encoder as contained in the MKV wrapper
            Public bMPEGdshow As Boolean  'Flag set to use dshow on an mpeg file for demuxing.
            Public TrimVid As VideoClip  'Set of settings to hold clip segment
            Public bFFMPEGinfo As Boolean  'Flag to set when all file information has been obtained.

            ''' <summary>
            ''' The literal "DVD" marks a disc import. The path, name, extension and output fields
            ''' are then left unset and filled elsewhere.
            ''' </summary>
            Sub New(ByVal sFileIn As String)
                'sFileIn is passed as the full path and filename of the source file.
                If sFileIn <> "DVD" Then  'A standard file is being imported, not a set of DVD files, so use standard methods.
                    strSourceFile = sFileIn
                    Dim FSFileData As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(strSourceFile)
                    ' Name keeps the extension. The bare name is what strOutFile gets below.
                    strFileName = FSFileData.Name
                    strFileExtension = LCase(FSFileData.Extension)
                    If strFileExtension = ".flv" Then bHasVideo = True
                    If strFileExtension = ".dvr-ms" Then bHasAudio = True
                    If strFileExtension = ".dvr-ms" Then bHasVideo = True
                    Dim i As Integer = strFileExtension.Length
                    ' This strips the extension by its length. For "Show.dvr-ms" the length is 7
                    ' and strOutFile becomes "Show". Lowercasing the extension does not change
                    ' that length.
                    strOutFile = strFileName.Remove(strFileName.Length - i, i)
                End If

                Prefs = M3.PrefsAll
                TrimVid = New VideoClip
            End Sub

            ''' <summary>
            ''' This sets iCropH (left plus right), iCropVl and iCropHl in pixels, all even and
            ''' never negative. iSourceWidth and iSourceHeight must already be set.
            ''' </summary>
            Sub ComputeCrops()
                'Set up crops for 4:3 aspects (16:9 or 4:3 or whatever)
                'New code to handle wide-screen non-16:9 aspect
                iCropH = Convert.ToInt32((iSourceWidth - iSourceHeight / 3 * 4) / 2)
                ' For .vob files or DVDs the height is taken as width divided by aspect, and this
                ' replaces the value from the line above. With 720 wide and aspect 16/9 that gives
                ' 720/1.778 = 405, then 405/3*4 = 540, so iCropH = (720-540)/2 = 90. Without the
                ' override, a non-DVD 720x480 gives (720-640)/2 = 40.
                If strFileExtension = ".vob" Or bIsDVD Then iCropH = Convert.ToInt32((iSourceWidth - (iSourceWidth / fSourceAspect) / 3 * 4) / 2)
                ' A negative odd value gives -1 from Mod and is not adjusted here. The clamp on
                ' the next line sets it to 0 anyway, for example 480x480 gives -80, which becomes
                ' 0.
                If iCropH Mod 2 = 1 Then iCropH -= 1
                If iCropH < 0 Then iCropH = 0

                iCropVl = Convert.ToInt32((iSourceHeight - iSourceHeight * 0.75) / 2)
                If strFileExtension = ".vob" Or bIsDVD Then
                    ' fSourceAspect must be nonzero here. A zero makes the division Infinity, and
                    ' converting that to an integer throws.
                    Dim iTmp As Integer = CInt(iSourceWidth / fSourceAspect)
                    If iTmp Mod 2 <> 0 Then iTmp -= 1
                    ' With iTmp 405 made even to 404: (404-303)/2 = 50.5. Convert.ToInt32 rounds
                    ' half to even, so iCropVl is 50.
                    iCropVl = Convert.ToInt32((iTmp - iTmp * 0.75) / 2)
                End If
                ' The sum of both crops is made even next. For the DVD example that is 90+50 =
                ' 140.
                iCropHl = iCropH + iCropVl
                If iCropHl Mod 2 = 1 Then iCropHl -= 1
                If iCropHl < 0 Then iCropHl = 0
                If iCropVl Mod 2 = 1 Then iCropVl -= 1
                If iCropVl < 0 Then iCropVl = 0
            End Sub

            ''' <summary>
            ''' Every output line is copied to M3.oFfmpeg and flushed at once, so the log is
            ''' complete up to the point the process is killed.
            ''' </summary>
            Sub OutputParser(ByVal sendingProcess As Object, ByVal outLine As System.Diagnostics.DataReceivedEventArgs)
                ' Data is Nothing when the stream closes. InStr then returns 0, so nothing is
                ' killed on that final event.
                Dim tmpstring As String = outLine.Data
                M3.oFfmpeg.WriteLine(tmpstring)
                M3.oFfmpeg.Flush()
                If InStr(tmpstring, "Stream mapping:") <> 0 Then M3.KillProcess("ffmpeg")  'FFmpeg couldn't handle the output file extension. (mpeg2video video cannot be placed in mp4 container)
            End Sub
        End Class
        '#########################################
        '## End of declarations                  #
        '#########################################
    End Class
