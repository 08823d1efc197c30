''' <summary>
''' Loads encoding profiles from two folders of .m3p text files: the application's Profiles folder
''' for defaults and the user's Profiles folder for editable profiles. The dialog shows them for
''' editing and writes the edited profile back to disk. Shown builds the combo lists and calls
''' GetProfiles, which fills the shared profiles array, defaults first. Picking a profile in
''' ComboEditProf fills the form through FillUI. Each later control change goes through
''' UpdateProfile, which checks the chosen codecs against the profile's enabled codecs, clamps
''' values to the codec caps, stores them and refreshes the form. ButtonSave writes the selected
''' profile in the same positional layout that loadprofiles reads.
''' </summary>
Public Class DialogProfiles

    ''' <summary>
    ''' Application folder; its Profiles subfolder holds the default profiles, which are never
    ''' listed for editing.
    ''' </summary>
    Private Shared homedir As String = My.Application.Info.DirectoryPath
    ''' <summary>
    ''' User profile folder. SaveProfile always writes here, and ButtonNewProf always copies new
    ''' profiles into it.
    ''' </summary>
    Private Shared profdir As String = M3.UserdirProp & "\Profiles"
    ''' <summary>
    ''' All loaded profiles: defaults from homedir first, then user profiles from profdir.
    ''' GetProfiles rebuilds it from scratch, and loadprofiles grows it one entry per file.
    ''' </summary>
    Private Shared profiles() As Profile
    ''' <summary>
    ''' Set before each loadprofiles call and copied onto every profile read in that pass, so each
    ''' entry records which folder it came from.
    ''' </summary>
    Private Shared bDefault As Boolean
    ''' <summary>
    ''' Number of default profiles, which is also the index of the first user profile. ComboEditProf
    ''' lists only user profiles, so its index plus this offset gives the profiles index. For
    ''' example, 3 defaults and index 1 map to profiles(4).
    ''' </summary>
    Private Shared iStartuser As Integer
    ''' <summary>
    ''' While False, UpdateProfile ignores control events. It is cleared before the form is filled
    ''' and set again at the end of FillUI, so controls being filled cannot write half-loaded values
    ''' back into the profile.
    ''' </summary>
    Private Shared bInit As Boolean = False


#Region "Functions"

    ''' <summary>
    ''' Reloads every profile in two passes so that the defaults occupy indices 0 to iStartuser-1
    ''' and the user profiles follow. For example, 3 default files and 2 user files give iStartuser
    ''' 3 and a length of 5, and ComboEditProf then shows entries 3 and 4 as items 0 and 1.
    ''' </summary>
    Public Sub GetProfiles()
        ' Clearing first makes loadprofiles start appending at index 0 instead of after a previous
        ' load.
        profiles = Nothing
        bDefault = True
        loadprofiles(homedir & "\Profiles")
        iStartuser = profiles.Length
        bDefault = False
        loadprofiles(profdir)
        ' The edit list is rebuilt only when at least one user profile was found. Selecting item 0
        ' raises ComboEditProf_SelectedIndexChanged, which fills the form.
        If profiles.Length > iStartuser Then
            ComboEditProf.Items.Clear()
            For nv As Integer = iStartuser To profiles.Length - 1
                ComboEditProf.Items.Add(profiles(nv).strName)
            Next
            ComboEditProf.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Appends one Profile to profiles for each .m3p file in path, then refreshes ComboNewProf. If
    ''' the folder cannot be read, the error is shown, files stays Nothing, and the method returns
    ''' without changing profiles.
    ''' </summary>
    Public Sub loadprofiles(ByVal path As String)
        Dim dirinfo As System.IO.DirectoryInfo = Nothing
        Dim files() As System.IO.FileInfo = Nothing
        Try
            dirinfo = New System.IO.DirectoryInfo(path)
            files = dirinfo.GetFiles("*.m3p")
        Catch ex As Exception
            MsgBox("error finding profile files" & vbCrLf & vbCrLf & ex.ToString)
        End Try
        If files Is Nothing Then Exit Sub

        Dim npv As Integer = 0
        ' New entries go after those already loaded, which keeps defaults ahead of user profiles
        ' when this is called twice from GetProfiles.
        If Not profiles Is Nothing Then npv = profiles.Length
        For nf As Integer = 0 To files.Length - 1
            ReDim Preserve profiles(npv)
            profiles(npv) = New Profile
            Dim fname As String = files(nf).Name
            ' Drops the four-character ".m3p" extension with the 1-based Mid. For example,
            ' "Fast.m3p" (8 chars) keeps 4 chars and gives "Fast". The same name is later used to
            ' rebuild the file path in SaveProfile.
            profiles(npv).strName = Mid(fname, 1, fname.Length - 4)
            profiles(npv).bDefault = bDefault
            Dim sLines() As String = IO.File.ReadAllLines(files(nf).FullName)
            Dim tmp() As String
            ' Parsing is positional. When a marker is found, the following lines are read in the
            ' fixed order SaveProfile writes them, and only the text after "=" is used; the key
            ' before it is never checked. Each value is assigned as text and converted to the
            ' field's type. Boolean fields are written by SaveProfile as "True" or "False".
            For nl As Integer = 0 To sLines.Length - 1
                ' The six codec flags follow this header in the order xvid, x264, mp3, lcaac,
                ' heaac, heaac2.
                If InStr(sLines(nl), "[codecs]") <> 0 Then
                    tmp = Split(sLines(nl + 1), "=")
                    profiles(npv).bXvid = tmp(1)
                    tmp = Split(sLines(nl + 2), "=")
                    profiles(npv).bX264 = tmp(1)
                    tmp = Split(sLines(nl + 3), "=")
                    profiles(npv).bMp3 = tmp(1)
                    tmp = Split(sLines(nl + 4), "=")
                    profiles(npv).bLcaac = tmp(1)
                    tmp = Split(sLines(nl + 5), "=")
                    profiles(npv).bHeaac = tmp(1)
                    tmp = Split(sLines(nl + 6), "=")
                    profiles(npv).bHeaac2 = tmp(1)
                End If
                ' The brackets matter: the "xvid=" line under [codecs] and the "xvidsmooth=" line
                ' do not contain "[xvid]", so only the section header matches. The four caps that
                ' follow are maxbit, maxresx, maxresy and maxfps.
                If InStr(sLines(nl), "[xvid]") <> 0 Then
                    tmp = Split(sLines(nl + 1), "=")
                    profiles(npv).cXvid.iMaxbit = tmp(1)
                    tmp = Split(sLines(nl + 2), "=")
                    profiles(npv).cXvid.iMaxresx = tmp(1)
                    tmp = Split(sLines(nl + 3), "=")
                    profiles(npv).cXvid.iMaxresy = tmp(1)
                    tmp = Split(sLines(nl + 4), "=")
                    profiles(npv).cXvid.iMaxfps = tmp(1)
                End If
                If InStr(sLines(nl), "[x264]") <> 0 Then
                    tmp = Split(sLines(nl + 1), "=")
                    profiles(npv).cX264.iMaxbit = tmp(1)
                    tmp = Split(sLines(nl + 2), "=")
                    profiles(npv).cX264.iMaxresx = tmp(1)
                    tmp = Split(sLines(nl + 3), "=")
                    profiles(npv).cX264.iMaxresy = tmp(1)
                    tmp = Split(sLines(nl + 4), "=")
                    profiles(npv).cX264.iMaxfps = tmp(1)
                End If
                ' The [video] header itself is never matched. Each of the three video groups is
                ' found by its first key line, here "hqresx=", which is read from the same line,
                ' and the six lines after it supply resy, fps, vcod, vbit, acod and abit.
                If InStr(sLines(nl), "hqresx") <> 0 Then
                    tmp = Split(sLines(nl), "=")
                    profiles(npv).cVidHQ.iResx = tmp(1)
                    tmp = Split(sLines(nl + 1), "=")
                    profiles(npv).cVidHQ.iResy = tmp(1)
                    tmp = Split(sLines(nl + 2), "=")
                    profiles(npv).cVidHQ.iFps = tmp(1)
                    tmp = Split(sLines(nl + 3), "=")
                    profiles(npv).cVidHQ.iVcod = tmp(1)
                    tmp = Split(sLines(nl + 4), "=")
                    profiles(npv).cVidHQ.iVbit = tmp(1)
                    tmp = Split(sLines(nl + 5), "=")
                    profiles(npv).cVidHQ.iAcod = tmp(1)
                    tmp = Split(sLines(nl + 6), "=")
                    profiles(npv).cVidHQ.iAbit = tmp(1)
                End If
                If InStr(sLines(nl), "hfresx") <> 0 Then
                    tmp = Split(sLines(nl), "=")
                    profiles(npv).cVidHF.iResx = tmp(1)
                    tmp = Split(sLines(nl + 1), "=")
                    profiles(npv).cVidHF.iResy = tmp(1)
                    tmp = Split(sLines(nl + 2), "=")
                    profiles(npv).cVidHF.iFps = tmp(1)
                    tmp = Split(sLines(nl + 3), "=")
                    profiles(npv).cVidHF.iVcod = tmp(1)
                    tmp = Split(sLines(nl + 4), "=")
                    profiles(npv).cVidHF.iVbit = tmp(1)
                    tmp = Split(sLines(nl + 5), "=")
                    profiles(npv).cVidHF.iAcod = tmp(1)
                    tmp = Split(sLines(nl + 6), "=")
                    profiles(npv).cVidHF.iAbit = tmp(1)
                End If
                If InStr(sLines(nl), "ssresx") <> 0 Then
                    tmp = Split(sLines(nl), "=")
                    profiles(npv).cVidSS.iResx = tmp(1)
                    tmp = Split(sLines(nl + 1), "=")
                    profiles(npv).cVidSS.iResy = tmp(1)
                    tmp = Split(sLines(nl + 2), "=")
                    profiles(npv).cVidSS.iFps = tmp(1)
                    tmp = Split(sLines(nl + 3), "=")
                    profiles(npv).cVidSS.iVcod = tmp(1)
                    tmp = Split(sLines(nl + 4), "=")
                    profiles(npv).cVidSS.iVbit = tmp(1)
                    tmp = Split(sLines(nl + 5), "=")
                    profiles(npv).cVidSS.iAcod = tmp(1)
                    tmp = Split(sLines(nl + 6), "=")
                    profiles(npv).cVidSS.iAbit = tmp(1)
                End If
                ' Single key lines are matched anywhere in the text, so these three can sit on any
                ' line of the file.
                If InStr(sLines(nl), "xvidsmooth") <> 0 Then
                    tmp = Split(sLines(nl), "=")
                    profiles(npv).bXvidsmooth = tmp(1)
                End If
                If InStr(sLines(nl), "splittime") <> 0 Then
                    tmp = Split(sLines(nl), "=")
                    profiles(npv).iSplit = tmp(1)
                End If
                If InStr(sLines(nl), "muxer") <> 0 Then
                    tmp = Split(sLines(nl), "=")
                    profiles(npv).bMuxer = tmp(1)
                End If
                ' Music settings are three codec/bitrate pairs in the order st, hq, ss. The codec
                ' values are indices into the music combos built in SetupUI.
                If InStr(sLines(nl), "[music]") <> 0 Then
                    tmp = Split(sLines(nl + 1), "=")
                    profiles(npv).cMusST.iCod = tmp(1)
                    tmp = Split(sLines(nl + 2), "=")
                    profiles(npv).cMusST.iBit = tmp(1)
                    tmp = Split(sLines(nl + 3), "=")
                    profiles(npv).cMusHQ.iCod = tmp(1)
                    tmp = Split(sLines(nl + 4), "=")
                    profiles(npv).cMusHQ.iBit = tmp(1)
                    tmp = Split(sLines(nl + 5), "=")
                    profiles(npv).cMusSS.iCod = tmp(1)
                    tmp = Split(sLines(nl + 6), "=")
                    profiles(npv).cMusSS.iBit = tmp(1)
                End If
            Next
            ' Moves to the next slot only after the whole file is parsed, so every field a file
            ' sets lands on the same profile.
            npv += 1
        Next
        ' Runs after each folder pass, so during GetProfiles the new-profile list is built once
        ' with the defaults and then again with everything.
        UpdateProfList()
        If ComboNewProf.SelectedIndex = -1 Then ComboNewProf.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Lists every loaded profile, defaults included, as possible bases for a new profile, in the
    ''' same order as profiles so that ComboNewProf's index indexes profiles directly.
    ''' </summary>
    Public Sub UpdateProfList()
        ComboNewProf.Items.Clear()
        For nv As Integer = 0 To profiles.Length - 1
            ComboNewProf.Items.Add(profiles(nv).strName)
        Next
        ' Clearing Items drops the selection to -1, so the first profile is reselected to keep a
        ' valid base.
        If ComboNewProf.SelectedIndex = -1 Then ComboNewProf.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The order of items defines what the stored codec numbers mean. Video codec: 0 XviD, 1 X264.
    ''' Video audio: 0 LCAAC, 1 HEAAC, 2 HEAAC2. Music: 0 MP3, 1 LCAAC, 2 HEAAC, 3 HEAAC2.
    ''' ComboChecks, UpdateProfile's bitrate limits and the .m3p files all rely on these positions.
    ''' </summary>
    Public Sub SetupUI()
        Combohqvcod.Items.Add("XviD")
        Combohqvcod.Items.Add("X264")
        Combohqacod.Items.Add("LCAAC")
        Combohqacod.Items.Add("HEAAC")
        Combohqacod.Items.Add("HEAAC2")
        Combohfvcod.Items.Add("XviD")
        Combohfvcod.Items.Add("X264")
        Combohfacod.Items.Add("LCAAC")
        Combohfacod.Items.Add("HEAAC")
        Combohfacod.Items.Add("HEAAC2")
        Combossvcod.Items.Add("XviD")
        Combossvcod.Items.Add("X264")
        Combossacod.Items.Add("LCAAC")
        Combossacod.Items.Add("HEAAC")
        Combossacod.Items.Add("HEAAC2")
        Combostcod.Items.Add("MP3")
        Combostcod.Items.Add("LCAAC")
        Combostcod.Items.Add("HEAAC")
        Combostcod.Items.Add("HEAAC2")
        Combohqcod.Items.Add("MP3")
        Combohqcod.Items.Add("LCAAC")
        Combohqcod.Items.Add("HEAAC")
        Combohqcod.Items.Add("HEAAC2")
        Combosscod.Items.Add("MP3")
        Combosscod.Items.Add("LCAAC")
        Combosscod.Items.Add("HEAAC")
        Combosscod.Items.Add("HEAAC2")
    End Sub

    ''' <summary>
    ''' Copies one profile into the form controls, then sets bInit. Callers clear bInit beforehand,
    ''' so the change events raised while filling do not reach UpdateProfile.
    ''' </summary>
    Public Sub FillUI(ByVal profileID As Integer)
        With profiles(profileID)
            CheckBoxXvid.Checked = .bXvid
            CheckBoxH264.Checked = .bX264
            CheckBoxMP3.Checked = .bMp3
            CheckBoxLCAAC.Checked = .bLcaac
            CheckBoxHEAAC.Checked = .bHeaac
            CheckBoxHEAAC2.Checked = .bHeaac2
            ' ComboCodecCap's selection survives switching profiles and is only chosen here when
            ' nothing is selected yet. XviD is preferred if enabled, else X264; with neither
            ' enabled it stays -1 and the cap boxes keep their old text.
            If ComboCodecCap.SelectedIndex = -1 Then
                ' Use an intuitive selection if none is chosen before
                If .bXvid Then
                    ComboCodecCap.SelectedIndex = 0
                ElseIf .bX264 Then
                    ComboCodecCap.SelectedIndex = 1
                End If
            End If
            ' The four cap boxes are shared by both codecs and show the caps of whichever codec
            ' ComboCodecCap selects.
            If ComboCodecCap.SelectedIndex = 0 Then
                ComboCodecCap.SelectedIndex = 0
                TextVBitMax.Text = .cXvid.iMaxbit
                TextVResMaxX.Text = .cXvid.iMaxresx
                TextVResMaxY.Text = .cXvid.iMaxresy
                TextVResMaxFps.Text = .cXvid.iMaxfps
            ElseIf ComboCodecCap.SelectedIndex = 1 Then
                ComboCodecCap.SelectedIndex = 1
                TextVBitMax.Text = .cX264.iMaxbit
                TextVResMaxX.Text = .cX264.iMaxresx
                TextVResMaxY.Text = .cX264.iMaxresy
                TextVResMaxFps.Text = .cX264.iMaxfps
            End If
            Texthqresx.Text = .cVidHQ.iResx
            Texthqresy.Text = .cVidHQ.iResy
            Texthqfps.Text = .cVidHQ.iFps
            ' Stored codec numbers are used directly as combo indices, so they must stay within
            ' the item ranges built by SetupUI.
            Combohqvcod.SelectedIndex = .cVidHQ.iVcod
            Texthqvbit.Text = .cVidHQ.iVbit
            Combohqacod.SelectedIndex = .cVidHQ.iAcod
            Texthqabit.Text = .cVidHQ.iAbit
            Texthfresx.Text = .cVidHF.iResx
            Texthfresy.Text = .cVidHF.iResy
            Texthffps.Text = .cVidHF.iFps
            Combohfvcod.SelectedIndex = .cVidHF.iVcod
            Texthfvbit.Text = .cVidHF.iVbit
            Combohfacod.SelectedIndex = .cVidHF.iAcod
            Texthfabit.Text = .cVidHF.iAbit
            Textssresx.Text = .cVidSS.iResx
            Textssresy.Text = .cVidSS.iResy
            Textssfps.Text = .cVidSS.iFps
            Combossvcod.SelectedIndex = .cVidSS.iVcod
            Textssvbit.Text = .cVidSS.iVbit
            Combossacod.SelectedIndex = .cVidSS.iAcod
            Textssabit.Text = .cVidSS.iAbit
            ComboXvidSmooth.SelectedIndex = .bXvidsmooth
            TextSplitTime.Text = .iSplit
            ComboMuxer.SelectedIndex = .bMuxer
            Combostcod.SelectedIndex = .cMusST.iCod
            Textstbit.Text = .cMusST.iBit
            Combohqcod.SelectedIndex = .cMusHQ.iCod
            Texthqbit.Text = .cMusHQ.iBit
            Combosscod.SelectedIndex = .cMusSS.iCod
            Textssbit.Text = .cMusSS.iBit
        End With
        bInit = True
    End Sub

    ''' <summary>
    ''' Moves each codec combo down to the nearest codec the edited profile allows. Within each
    ''' combo the checks run from the highest index down, so one call can fall several steps. For
    ''' example, a music combo at 3 (HEAAC2), with HEAAC2 and HEAAC disabled but LCAAC enabled, goes
    ''' 3 to 2 to 1 and ends on LCAAC. Index 0 is the floor and is never checked: XviD for video,
    ''' LCAAC for video audio, MP3 for music.
    ''' </summary>
    Public Sub ComboChecks()
        With profiles(ComboEditProf.SelectedIndex + iStartuser)
            If Combohqvcod.SelectedIndex = 1 And Not (.bX264) Then Combohqvcod.SelectedIndex = 0
            If Combohfvcod.SelectedIndex = 1 And Not (.bX264) Then Combohfvcod.SelectedIndex = 0
            If Combossvcod.SelectedIndex = 1 And Not (.bX264) Then Combossvcod.SelectedIndex = 0
            If Combohqacod.SelectedIndex = 2 And Not (.bHeaac2) Then Combohqacod.SelectedIndex = 1
            If Combohqacod.SelectedIndex = 1 And Not (.bHeaac) Then Combohqacod.SelectedIndex = 0
            If Combohfacod.SelectedIndex = 2 And Not (.bHeaac2) Then Combohfacod.SelectedIndex = 1
            If Combohfacod.SelectedIndex = 1 And Not (.bHeaac) Then Combohfacod.SelectedIndex = 0
            If Combossacod.SelectedIndex = 2 And Not (.bHeaac2) Then Combossacod.SelectedIndex = 1
            If Combossacod.SelectedIndex = 1 And Not (.bHeaac) Then Combossacod.SelectedIndex = 0
            If Combostcod.SelectedIndex = 3 And Not (.bHeaac2) Then Combostcod.SelectedIndex = 2
            If Combostcod.SelectedIndex = 2 And Not (.bHeaac) Then Combostcod.SelectedIndex = 1
            If Combostcod.SelectedIndex = 1 And Not (.bLcaac) Then Combostcod.SelectedIndex = 0
            If Combohqcod.SelectedIndex = 3 And Not (.bHeaac2) Then Combohqcod.SelectedIndex = 2
            If Combohqcod.SelectedIndex = 2 And Not (.bHeaac) Then Combohqcod.SelectedIndex = 1
            If Combohqcod.SelectedIndex = 1 And Not (.bLcaac) Then Combohqcod.SelectedIndex = 0
            If Combosscod.SelectedIndex = 3 And Not (.bHeaac2) Then Combosscod.SelectedIndex = 2
            If Combosscod.SelectedIndex = 2 And Not (.bHeaac) Then Combosscod.SelectedIndex = 1
            If Combosscod.SelectedIndex = 1 And Not (.bLcaac) Then Combosscod.SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Commits the whole form into the profile selected in ComboEditProf, then redraws the form
    ''' from the stored values. It does nothing until FillUI has completed for the current profile.
    ''' </summary>
    Public Sub UpdateProfile()
        If bInit Then
            ' Runs before the codec indices are read, so only codecs the profile allows are
            ' stored.
            ComboChecks()
            Dim nPid As Integer = ComboEditProf.SelectedIndex + iStartuser
            With profiles(nPid)
                .bXvid = CheckBoxXvid.Checked
                .bX264 = CheckBoxH264.Checked
                .bMp3 = CheckBoxMP3.Checked
                .bLcaac = CheckBoxLCAAC.Checked
                .bHeaac = CheckBoxHEAAC.Checked
                .bHeaac2 = CheckBoxHEAAC2.Checked
                ' Only the caps of the codec shown in ComboCodecCap are taken from the shared
                ' boxes; the other codec's caps stay as they were.
                If ComboCodecCap.SelectedIndex = 0 Then
                    .cXvid.iMaxbit = TextVBitMax.Text
                    .cXvid.iMaxresx = TextVResMaxX.Text
                    .cXvid.iMaxresy = TextVResMaxY.Text
                    .cXvid.iMaxfps = TextVResMaxFps.Text
                End If
                If ComboCodecCap.SelectedIndex = 1 Then
                    .cX264.iMaxbit = TextVBitMax.Text
                    .cX264.iMaxresx = TextVResMaxX.Text
                    .cX264.iMaxresy = TextVResMaxY.Text
                    .cX264.iMaxfps = TextVResMaxFps.Text
                End If

                .cVidHQ.iVcod = Combohqvcod.SelectedIndex
                ' Each setting is capped at the chosen codec's limit. For example, with an XviD
                ' maxresx of 640, typing 800 stores 640, and the FillUI call below writes 640 back
                ' into the box. If neither codec index is selected, the resolution, fps and
                ' bitrate are left unchanged.
                If Combohqvcod.SelectedIndex = 0 Then
                    If CInt(Texthqresx.Text) <= .cXvid.iMaxresx Then .cVidHQ.iResx = CInt(Texthqresx.Text) Else .cVidHQ.iResx = .cXvid.iMaxresx
                    If CInt(Texthqresy.Text) <= .cXvid.iMaxresy Then .cVidHQ.iResy = CInt(Texthqresy.Text) Else .cVidHQ.iResy = .cXvid.iMaxresy
                    If CInt(Texthqfps.Text) <= .cXvid.iMaxfps Then .cVidHQ.iFps = CInt(Texthqfps.Text) Else .cVidHQ.iFps = .cXvid.iMaxfps
                    If CInt(Texthqvbit.Text) <= .cXvid.iMaxbit Then .cVidHQ.iVbit = CInt(Texthqvbit.Text) Else .cVidHQ.iVbit = .cXvid.iMaxbit
                End If
                If Combohqvcod.SelectedIndex = 1 Then
                    If CInt(Texthqresx.Text) <= .cX264.iMaxresx Then .cVidHQ.iResx = CInt(Texthqresx.Text) Else .cVidHQ.iResx = .cX264.iMaxresx
                    If CInt(Texthqresy.Text) <= .cX264.iMaxresy Then .cVidHQ.iResy = CInt(Texthqresy.Text) Else .cVidHQ.iResy = .cX264.iMaxresy
                    If CInt(Texthqfps.Text) <= .cX264.iMaxfps Then .cVidHQ.iFps = CInt(Texthqfps.Text) Else .cVidHQ.iFps = .cX264.iMaxfps
                    If CInt(Texthqvbit.Text) <= .cX264.iMaxbit Then .cVidHQ.iVbit = CInt(Texthqvbit.Text) Else .cVidHQ.iVbit = .cX264.iMaxbit
                End If
                .cVidHQ.iAcod = Combohqacod.SelectedIndex
                .cVidHQ.iAbit = CInt(Texthqabit.Text)

                .cVidHF.iVcod = Combohfvcod.SelectedIndex
                If Combohfvcod.SelectedIndex = 0 Then
                    If CInt(Texthfresx.Text) <= .cXvid.iMaxresx Then .cVidHF.iResx = CInt(Texthfresx.Text) Else .cVidHF.iResx = .cXvid.iMaxresx
                    If CInt(Texthfresy.Text) <= .cXvid.iMaxresy Then .cVidHF.iResy = CInt(Texthfresy.Text) Else .cVidHF.iResy = .cXvid.iMaxresy
                    If CInt(Texthffps.Text) <= .cXvid.iMaxfps Then .cVidHF.iFps = CInt(Texthffps.Text) Else .cVidHF.iFps = .cXvid.iMaxfps
                    If CInt(Texthfvbit.Text) <= .cXvid.iMaxbit Then .cVidHF.iVbit = CInt(Texthfvbit.Text) Else .cVidHF.iVbit = .cXvid.iMaxbit
                End If
                If Combohfvcod.SelectedIndex = 1 Then
                    If CInt(Texthfresx.Text) <= .cX264.iMaxresx Then .cVidHF.iResx = CInt(Texthfresx.Text) Else .cVidHF.iResx = .cX264.iMaxresx
                    If CInt(Texthfresy.Text) <= .cX264.iMaxresy Then .cVidHF.iResy = CInt(Texthfresy.Text) Else .cVidHF.iResy = .cX264.iMaxresy
                    If CInt(Texthffps.Text) <= .cX264.iMaxfps Then .cVidHF.iFps = CInt(Texthffps.Text) Else .cVidHF.iFps = .cX264.iMaxfps
                    If CInt(Texthfvbit.Text) <= .cX264.iMaxbit Then .cVidHF.iVbit = CInt(Texthfvbit.Text) Else .cVidHF.iVbit = .cX264.iMaxbit
                End If
                .cVidHF.iAcod = Combohfacod.SelectedIndex
                .cVidHF.iAbit = CInt(Texthfabit.Text)

                .cVidSS.iVcod = Combossvcod.SelectedIndex
                If Combossvcod.SelectedIndex = 0 Then
                    If CInt(Textssresx.Text) <= .cXvid.iMaxresx Then .cVidSS.iResx = CInt(Textssresx.Text) Else .cVidSS.iResx = .cXvid.iMaxresx
                    If CInt(Textssresy.Text) <= .cXvid.iMaxresy Then .cVidSS.iResy = CInt(Textssresy.Text) Else .cVidSS.iResy = .cXvid.iMaxresy
                    If CInt(Textssfps.Text) <= .cXvid.iMaxfps Then .cVidSS.iFps = CInt(Textssfps.Text) Else .cVidSS.iFps = .cXvid.iMaxfps
                    If CInt(Textssvbit.Text) <= .cXvid.iMaxbit Then .cVidSS.iVbit = CInt(Textssvbit.Text) Else .cVidSS.iVbit = .cXvid.iMaxbit
                End If
                If Combossvcod.SelectedIndex = 1 Then
                    If CInt(Textssresx.Text) <= .cX264.iMaxresx Then .cVidSS.iResx = CInt(Textssresx.Text) Else .cVidSS.iResx = .cX264.iMaxresx
                    If CInt(Textssresy.Text) <= .cX264.iMaxresy Then .cVidSS.iResy = CInt(Textssresy.Text) Else .cVidSS.iResy = .cX264.iMaxresy
                    If CInt(Textssfps.Text) <= .cX264.iMaxfps Then .cVidSS.iFps = CInt(Textssfps.Text) Else .cVidSS.iFps = .cX264.iMaxfps
                    If CInt(Textssvbit.Text) <= .cX264.iMaxbit Then .cVidSS.iVbit = CInt(Textssvbit.Text) Else .cVidSS.iVbit = .cX264.iMaxbit
                End If
                .cVidSS.iAcod = Combossacod.SelectedIndex
                .cVidSS.iAbit = CInt(Textssabit.Text)

                .bXvidsmooth = ComboXvidSmooth.SelectedIndex
                .iSplit = CInt(TextSplitTime.Text)
                .bMuxer = ComboMuxer.SelectedIndex

                ' Safely adjust music bitrates
                If Combostcod.SelectedIndex = 2 And CInt(Textstbit.Text) > 96 Then Textstbit.Text = "96"
                If Combostcod.SelectedIndex = 3 And CInt(Textstbit.Text) > 64 Then Textstbit.Text = "64"
                If Combohqcod.SelectedIndex = 2 And CInt(Texthqbit.Text) > 96 Then Texthqbit.Text = "96"
                If Combohqcod.SelectedIndex = 3 And CInt(Texthqbit.Text) > 64 Then Texthqbit.Text = "64"
                If Combosscod.SelectedIndex = 2 And CInt(Textssbit.Text) > 96 Then Textssbit.Text = "96"
                If Combosscod.SelectedIndex = 3 And CInt(Textssbit.Text) > 64 Then Textssbit.Text = "64"

                .cMusST.iCod = Combostcod.SelectedIndex
                .cMusST.iBit = CInt(Textstbit.Text)
                .cMusHQ.iCod = Combohqcod.SelectedIndex
                .cMusHQ.iBit = CInt(Texthqbit.Text)
                .cMusSS.iCod = Combosscod.SelectedIndex
                .cMusSS.iBit = CInt(Textssbit.Text)

                ' Correct Combo boxes to save bitrates appropriate to selected codecs
                ComboChecks()
                ' Refresh the video options in case the codec was changed
                FillUI(nPid)
                ' Update form display
                Me.Update()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the selected user profile's file in profdir. An existing file is first copied to a
    ''' .bak file next to it and deleted, so AppendText starts an empty file. The line order must
    ''' match the positional reads in loadprofiles: each header or first key is followed by its
    ''' values in exactly this order.
    ''' </summary>
    Public Sub SaveProfile()
        Dim nPid As Integer = ComboEditProf.SelectedIndex + iStartuser
        If IO.File.Exists(profdir & "\" & profiles(nPid).strName & ".m3p") = True Then
            FileCopy(profdir & "\" & profiles(nPid).strName & ".m3p", profdir & "\" & profiles(nPid).strName & ".m3p.bak")
            Kill(profdir & "\" & profiles(nPid).strName & ".m3p")
        End If
        Dim writer As IO.TextWriter = IO.File.AppendText(profdir & "\" & profiles(nPid).strName & ".m3p")
        writer.WriteLine("[codecs]")
        writer.WriteLine("xvid=" & profiles(nPid).bXvid)
        writer.WriteLine("x264=" & profiles(nPid).bX264)
        writer.WriteLine("mp3=" & profiles(nPid).bMp3)
        writer.WriteLine("lcaac=" & profiles(nPid).bLcaac)
        writer.WriteLine("heaac=" & profiles(nPid).bHeaac)
        writer.WriteLine("heaac2=" & profiles(nPid).bHeaac2)
        writer.WriteLine("[/codecs]")
        writer.WriteLine()
        writer.Flush()
        writer.WriteLine("[xvid]")
        writer.WriteLine("maxbit=" & profiles(nPid).cXvid.iMaxbit)
        writer.WriteLine("maxresx=" & profiles(nPid).cXvid.iMaxresx)
        writer.WriteLine("maxresy=" & profiles(nPid).cXvid.iMaxresy)
        writer.WriteLine("maxfps=" & profiles(nPid).cXvid.iMaxfps)
        writer.WriteLine("[/xvid]")
        writer.WriteLine()
        writer.Flush()
        writer.WriteLine("[x264]")
        writer.WriteLine("maxbit=" & profiles(nPid).cX264.iMaxbit)
        writer.WriteLine("maxresx=" & profiles(nPid).cX264.iMaxresx)
        writer.WriteLine("maxresy=" & profiles(nPid).cX264.iMaxresy)
        writer.WriteLine("maxfps=" & profiles(nPid).cX264.iMaxfps)
        writer.WriteLine("[/x264]")
        writer.WriteLine()
        writer.Flush()
        ' loadprofiles ignores this header; it finds the three video groups by their "hqresx",
        ' "hfresx" and "ssresx" lines, so each of those keys must stay first in its group.
        writer.WriteLine("[video]")
        writer.WriteLine("hqresx=" & profiles(nPid).cVidHQ.iResx)
        writer.WriteLine("hqresy=" & profiles(nPid).cVidHQ.iResy)
        writer.WriteLine("hqfps=" & profiles(nPid).cVidHQ.iFps)
        writer.WriteLine("hqvcod=" & profiles(nPid).cVidHQ.iVcod)
        writer.WriteLine("hqvbit=" & profiles(nPid).cVidHQ.iVbit)
        writer.WriteLine("hqacod=" & profiles(nPid).cVidHQ.iAcod)
        writer.WriteLine("hqabit=" & profiles(nPid).cVidHQ.iAbit)
        writer.WriteLine()
        writer.Flush()
        writer.WriteLine("hfresx=" & profiles(nPid).cVidHF.iResx)
        writer.WriteLine("hfresy=" & profiles(nPid).cVidHF.iResy)
        writer.WriteLine("hffps=" & profiles(nPid).cVidHF.iFps)
        writer.WriteLine("hfvcod=" & profiles(nPid).cVidHF.iVcod)
        writer.WriteLine("hfvbit=" & profiles(nPid).cVidHF.iVbit)
        writer.WriteLine("hfacod=" & profiles(nPid).cVidHF.iAcod)
        writer.WriteLine("hfabit=" & profiles(nPid).cVidHF.iAbit)
        writer.WriteLine()
        writer.Flush()
        writer.WriteLine("ssresx=" & profiles(nPid).cVidSS.iResx)
        writer.WriteLine("ssresy=" & profiles(nPid).cVidSS.iResy)
        writer.WriteLine("ssfps=" & profiles(nPid).cVidSS.iFps)
        writer.WriteLine("ssvcod=" & profiles(nPid).cVidSS.iVcod)
        writer.WriteLine("ssvbit=" & profiles(nPid).cVidSS.iVbit)
        writer.WriteLine("ssacod=" & profiles(nPid).cVidSS.iAcod)
        writer.WriteLine("ssabit=" & profiles(nPid).cVidSS.iAbit)
        writer.WriteLine()
        writer.Flush()
        ' These three keys are found by loadprofiles wherever they appear, so their position
        ' within the file is free.
        writer.WriteLine("xvidsmooth=" & profiles(nPid).bXvidsmooth)
        writer.WriteLine("splittime=" & profiles(nPid).iSplit)
        writer.WriteLine("muxer=" & profiles(nPid).bMuxer)
        writer.WriteLine("[/video]")
        writer.WriteLine()
        writer.Flush()
        ' The music values must stay in pair order st, hq, ss, codec before bitrate, to match the
        ' six positional reads after "[music]".
        writer.WriteLine("[music]")
        writer.WriteLine("stcod=" & profiles(nPid).cMusST.iCod)
        writer.WriteLine("stbit=" & profiles(nPid).cMusST.iBit)
        writer.WriteLine("hqcod=" & profiles(nPid).cMusHQ.iCod)
        writer.WriteLine("hqbit=" & profiles(nPid).cMusHQ.iBit)
        writer.WriteLine("sscod=" & profiles(nPid).cMusSS.iCod)
        writer.WriteLine("ssbit=" & profiles(nPid).cMusSS.iBit)
        writer.WriteLine("[/music]")
        writer.WriteLine()
        writer.Flush()
        writer.Close()
    End Sub

#End Region
#Region "Events"

    ''' <summary>
    ''' Closes the dialog with an OK result; edits are already held in profiles, and only ButtonSave
    ''' writes them to disk.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every showing. bInit is cleared first so that filling the combos and loading
    ''' profiles cannot trigger UpdateProfile.
    ''' </summary>
    Private Sub DialogProfiles_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        bInit = False
        SetupUI()
        GetProfiles()
    End Sub

    ''' <summary>
    ''' Creates a user profile by copying the .m3p file of the profile chosen in ComboNewProf under
    ''' the name entered in DialogNewProf, then reloads everything and selects it for editing.
    ''' </summary>
    Private Sub ButtonNewProf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewProf.Click
        Dim dlg As New DialogNewProf
        dlg.ShowDialog()
        If dlg.DialogResult = System.Windows.Forms.DialogResult.OK Then
            For nv As Integer = 0 To profiles.Length - 1
                ' Names are compared case-insensitively against defaults and user profiles alike.
                ' For example, "fast" is rejected when "Fast" exists.
                If LCase(profiles(nv).strName) = LCase(dlg.profilename) Then
                    MsgBox("A profile with that name already exists.  Please try again, this time using a unique name.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
            Next
            ' Get base profile directory
            Dim profdir As String = homedir & "\Profiles"
            ' The local profdir shadows the shared field, so DialogProfiles.profdir names the user
            ' folder. A default base is read from homedir, and a user base from the user folder.
            If Not (profiles(ComboNewProf.SelectedIndex).bDefault) Then profdir = DialogProfiles.profdir
            FileCopy(profdir & "\" & profiles(ComboNewProf.SelectedIndex).strName & ".m3p", DialogProfiles.profdir & "\" & dlg.profilename & ".m3p")
            ' Reloading makes the copied file appear as a user profile with its own index after
            ' iStartuser.
            Me.GetProfiles()
            UpdateProfList()
            ' Selects the new profile in the edit list, which fires
            ' ComboEditProf_SelectedIndexChanged and fills the form.
            ComboEditProf.SelectedIndex = ComboEditProf.Items.IndexOf(dlg.profilename)
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Clearing bInit before FillUI keeps the newly selected profile's values from being written
    ''' back while the controls are being filled.
    ''' </summary>
    Private Sub ComboEditProf_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboEditProf.SelectedIndexChanged
        bInit = False
        ' The edit list excludes defaults, so iStartuser converts its index into a profiles index.
        FillUI(ComboEditProf.SelectedIndex + iStartuser)
    End Sub

#End Region

    ''' <summary>
    ''' Cancels any typed character that is neither a digit nor a control key such as Backspace.
    ''' This limits typing in these boxes to unsigned whole numbers, which UpdateProfile then
    ''' converts with CInt.
    ''' </summary>
    Private Sub TextVBitMax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextVResMaxFps.KeyPress, TextVBitMax.KeyPress, TextVResMaxY.KeyPress, TextVResMaxX.KeyPress, Texthffps.KeyPress, Texthfvbit.KeyPress, Texthfresy.KeyPress, Texthfresx.KeyPress, Texthfabit.KeyPress, Texthqfps.KeyPress, Texthqvbit.KeyPress, Texthqresy.KeyPress, Texthqresx.KeyPress, Texthqabit.KeyPress, Textstbit.KeyPress, Texthqbit.KeyPress, Textssfps.KeyPress, Textssvbit.KeyPress, Textssresy.KeyPress, Textssresx.KeyPress, Textssabit.KeyPress, Textssbit.KeyPress, TextSplitTime.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Every edit commits the whole form through UpdateProfile: text boxes and two combos on losing
    ''' focus, codec combos on a selection change, and codec check boxes on a check change.
    ''' </summary>
    Private Sub TextVBitMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextVResMaxFps.Leave, TextVBitMax.Leave, TextVResMaxY.Leave, TextVResMaxX.Leave, Texthffps.Leave, Texthfvbit.Leave, Texthfresy.Leave, Texthfresx.Leave, Texthfabit.Leave, Texthqfps.Leave, Texthqvbit.Leave, Texthqresy.Leave, Texthqresx.Leave, Texthqabit.Leave, Textstbit.Leave, Texthqbit.Leave, Textssfps.Leave, Textssvbit.Leave, Textssresy.Leave, Textssresx.Leave, Textssabit.Leave, Textssbit.Leave, ComboXvidSmooth.Leave, ComboMuxer.Leave, TextSplitTime.Leave, Combosscod.SelectedIndexChanged, Combohqcod.SelectedIndexChanged, Combostcod.SelectedIndexChanged, Combossacod.SelectedIndexChanged, Combossvcod.SelectedIndexChanged, Combohfacod.SelectedIndexChanged, Combohfvcod.SelectedIndexChanged, Combohqacod.SelectedIndexChanged, Combohqvcod.SelectedIndexChanged, CheckBoxXvid.CheckedChanged, CheckBoxMP3.CheckedChanged, CheckBoxLCAAC.CheckedChanged, CheckBoxHEAAC2.CheckedChanged, CheckBoxHEAAC.CheckedChanged, CheckBoxH264.CheckedChanged
        UpdateProfile()
    End Sub

    ''' <summary>
    ''' Shows the caps of the codec chosen for editing. If that codec is disabled in the profile and
    ''' the other one is enabled, it switches to the other; if neither is enabled, the choice
    ''' stands. Changing SelectedIndex here raises this handler again, which then finds an allowed
    ''' codec and just reloads the boxes. The caps are only displayed here; they are stored when
    ''' UpdateProfile next runs.
    ''' </summary>
    Private Sub ComboCodecCap_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboCodecCap.SelectedIndexChanged
        Dim nPid As Integer = ComboEditProf.SelectedIndex + iStartuser
        With profiles(nPid)
            If Not .bXvid And ComboCodecCap.SelectedIndex = 0 Then
                If .bX264 Then ComboCodecCap.SelectedIndex = 1
            ElseIf Not .bX264 And ComboCodecCap.SelectedIndex = 1 Then
                If .bXvid Then ComboCodecCap.SelectedIndex = 0
            End If
            If ComboCodecCap.SelectedIndex = 0 Then
                ComboCodecCap.SelectedIndex = 0
                TextVBitMax.Text = .cXvid.iMaxbit
                TextVResMaxX.Text = .cXvid.iMaxresx
                TextVResMaxY.Text = .cXvid.iMaxresy
                TextVResMaxFps.Text = .cXvid.iMaxfps
            ElseIf ComboCodecCap.SelectedIndex = 1 Then
                ComboCodecCap.SelectedIndex = 1
                TextVBitMax.Text = .cX264.iMaxbit
                TextVResMaxX.Text = .cX264.iMaxresx
                TextVResMaxY.Text = .cX264.iMaxresy
                TextVResMaxFps.Text = .cX264.iMaxfps
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the profile selected in ComboEditProf to disk; only the in-memory profile is saved,
    ''' so pending text in a box that has not lost focus is included only once UpdateProfile has run
    ''' for it.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        SaveProfile()
    End Sub
End Class
