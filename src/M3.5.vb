' Loads encoding profiles from ".m3p" text files into the shared profiles array, writes one
' profile back out in the same layout, refills the profile combo box, and turns the form's control
' values into preferences for the queued files. loadprofiles appends to profiles instead of
' replacing it, so PopulateProfiles empties the array before loading the home directory and then
' the user directory. SaveProfile and loadprofiles must agree on the line layout, because values
' are read by fixed line offsets from marker lines rather than by key name. UpdatePrefs reads the
' resolution and frame rate from profiles(Pn), so profiles must be loaded and Pn must be in range
' before it runs.
Imports System.IO

Partial Public Class M3
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Adds one Profile for each ".m3p" file directly inside path, after any entries already in
    ''' profiles. Each line is tested for several marker strings. On a match, values are taken from
    ''' that line or from the lines after it, at fixed offsets.
    ''' </summary>
    Sub loadprofiles(ByVal path As String)
        Dim profilepath As DirectoryInfo = Nothing
        Dim profilefiles() As FileInfo = Nothing
        Dim profilelines As String()
        Dim profilesettings As String()
        Dim profname As String

        ' If the directory is missing or cannot be listed, the error is shown and profilefiles
        ' stays Nothing, so the next check ends the sub without changing profiles.
        Try
            profilepath = New DirectoryInfo(path)
            profilefiles = profilepath.GetFiles("*.m3p")
        Catch ex As Exception
            MsgBox("error finding profile files" & vbNewLine & vbNewLine & ex.ToString)
        End Try
        If profilefiles Is Nothing Then Exit Sub
        Dim db As Integer = 0

        ' Starting db at the current length places new profiles after those added by an earlier
        ' call, such as the home directory before the user directory.
        If profiles Is Nothing = False Then
            db = profiles.Length
        End If
        For a As Integer = 0 To profilefiles.Length - 1
            ' The array grows by one slot per file and keeps the existing entries.
            ReDim Preserve profiles(db)
            profiles(db) = New Profile
            profname = profilefiles(a).Name
            ' Drops the four-character ".m3p" extension. For example, "fast.m3p" has length 8, so
            ' Mid takes the first 4 characters and gives "fast".
            profiles(db).strName = Mid(profname, 1, profname.Length - 4)

            ' Errors from here on, such as an unreadable file or a bad value, are not inside the
            ' Try above and leave the sub.
            profilelines = IO.File.ReadAllLines(profilefiles(a).FullName)
            For b As Integer = 0 To profilelines.Length - 1
                ' InStr returns a position, or 0 when the text is absent, so a nonzero result
                ' counts as True. The six lines after the marker are taken in the order
                ' SaveProfile writes them, and their keys are never checked. A file that ends
                ' before b+6 raises an exception.
                If InStr(profilelines(b), "[codecs]") Then
                    ' Element 1 is the text after the first "=". For example, "xvid=True" splits
                    ' into "xvid" and "True", and CBool turns "True" into True.
                    profilesettings = Split(profilelines(b + 1), "=")
                    profiles(db).bXvid = CBool(profilesettings(1))
                    profilesettings = Split(profilelines(b + 2), "=")
                    profiles(db).bX264 = CBool(profilesettings(1))
                    profilesettings = Split(profilelines(b + 3), "=")
                    profiles(db).bMp3 = CBool(profilesettings(1))
                    profilesettings = Split(profilelines(b + 4), "=")
                    profiles(db).bLcaac = CBool(profilesettings(1))
                    profilesettings = Split(profilelines(b + 5), "=")
                    profiles(db).bHeaac = CBool(profilesettings(1))
                    profilesettings = Split(profilelines(b + 6), "=")
                    profiles(db).bHeaac2 = CBool(profilesettings(1))


                End If
                ' The four lines after the marker are read as maximum bitrate, width, height and
                ' frame rate, in that order.
                If InStr(profilelines(b), "[xvid]") Then
                    profilesettings = Split(profilelines(b + 1), "=")
                    profiles(db).cXvid.iMaxbit = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 2), "=")
                    profiles(db).cXvid.iMaxresx = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 3), "=")
                    profiles(db).cXvid.iMaxresy = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 4), "=")
                    profiles(db).cXvid.iMaxfps = CInt(profilesettings(1))

                End If
                ' Follows the same four-line layout as the xvid section, filling cX264 instead.
                If InStr(profilelines(b), "[x264]") Then
                    profilesettings = Split(profilelines(b + 1), "=")
                    profiles(db).cX264.iMaxbit = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 2), "=")
                    profiles(db).cX264.iMaxresx = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 3), "=")
                    profiles(db).cX264.iMaxresy = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 4), "=")
                    profiles(db).cX264.iMaxfps = CInt(profilesettings(1))

                End If

                ' The "[video]" marker is never searched for. Each video sub-profile block is
                ' found by its first key, so this line (offset 0) is itself the width, followed by
                ' six more values.
                If InStr(profilelines(b), "hqresx") Then
                    profilesettings = Split(profilelines(b), "=")
                    profiles(db).cVidHQ.iResx = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 1), "=")
                    profiles(db).cVidHQ.iResy = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 2), "=")
                    profiles(db).cVidHQ.iFps = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 3), "=")
                    profiles(db).cVidHQ.iVcod = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 4), "=")
                    profiles(db).cVidHQ.iVbit = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 5), "=")
                    profiles(db).cVidHQ.iAcod = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 6), "=")
                    profiles(db).cVidHQ.iAbit = CInt(profilesettings(1))
                End If

                ' Uses the same seven-line layout as the hq block, starting at the line that holds
                ' hfresx.
                If InStr(profilelines(b), "hfresx") Then
                    profilesettings = Split(profilelines(b), "=")
                    profiles(db).cVidHF.iResx = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 1), "=")
                    profiles(db).cVidHF.iResy = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 2), "=")
                    profiles(db).cVidHF.iFps = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 3), "=")
                    profiles(db).cVidHF.iVcod = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 4), "=")
                    profiles(db).cVidHF.iVbit = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 5), "=")
                    profiles(db).cVidHF.iAcod = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 6), "=")
                    profiles(db).cVidHF.iAbit = CInt(profilesettings(1))
                End If

                ' Uses the same seven-line layout again, starting at the line that holds ssresx.
                If InStr(profilelines(b), "ssresx") Then
                    profilesettings = Split(profilelines(b), "=")
                    profiles(db).cVidSS.iResx = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 1), "=")
                    profiles(db).cVidSS.iResy = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 2), "=")
                    profiles(db).cVidSS.iFps = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 3), "=")
                    profiles(db).cVidSS.iVcod = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 4), "=")
                    profiles(db).cVidSS.iVbit = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 5), "=")
                    profiles(db).cVidSS.iAcod = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 6), "=")
                    profiles(db).cVidSS.iAbit = CInt(profilesettings(1))

                End If

                ' The single-value keys are read from the matching line itself, so their position
                ' inside the section does not matter.
                If InStr(profilelines(b), "xvidsmooth") Then
                    profilesettings = Split(profilelines(b), "=")
                    profiles(db).bXvidsmooth = CInt(profilesettings(1))
                End If

                If InStr(profilelines(b), "splittime") Then
                    profilesettings = Split(profilelines(b), "=")
                    profiles(db).iSplit = CInt(profilesettings(1))
                End If

                If InStr(profilelines(b), "muxer") Then
                    profilesettings = Split(profilelines(b), "=")
                    profiles(db).bMuxer = CInt(profilesettings(1))
                End If
                ' The six lines after the marker hold codec and bitrate pairs for the ST, HQ and
                ' SS music sub-profiles, in that order.
                If InStr(profilelines(b), "[music]") Then
                    profilesettings = Split(profilelines(b + 1), "=")
                    profiles(db).cMusST.iCod = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 2), "=")
                    profiles(db).cMusST.iBit = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 3), "=")
                    profiles(db).cMusHQ.iCod = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 4), "=")
                    profiles(db).cMusHQ.iBit = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 5), "=")
                    profiles(db).cMusSS.iCod = CInt(profilesettings(1))
                    profilesettings = Split(profilelines(b + 6), "=")
                    profiles(db).cMusSS.iBit = CInt(profilesettings(1))
                End If

            Next
            ' Advances exactly once per file, so each file fills one slot even if it matched no
            ' markers.
            db += 1
        Next

    End Sub

    ''' <summary>
    ''' Writes profiles(Pn) to the desktop as its name plus ".m3p". PopulateProfiles only reads the
    ''' two Profiles folders, so the saved file is listed only after it is placed there. Inside each
    ''' section, the order of lines must match loadprofiles' offsets, or values load into the wrong
    ''' fields.
    ''' </summary>
    Sub SaveProfile()
        Dim a As Integer = Pn
        Dim writer As System.IO.TextWriter
        Dim Desktop As String

        Desktop = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

        ' The old file is deleted first because AppendText would otherwise add a second copy after
        ' the old text. When loadprofiles met the repeated markers, the later values would
        ' overwrite the earlier ones.
        If IO.File.Exists(Desktop & "\" & profiles(a).strName & ".m3p") Then Kill(Desktop & "\" & profiles(a).strName & ".m3p")

        writer = IO.File.AppendText(Desktop & "\" & profiles(a).strName & ".m3p")
        writer.WriteLine("[codecs]")
        ' Appending a Boolean with & writes "True" or "False", which CBool converts back on load.
        writer.WriteLine("xvid=" & profiles(a).bXvid)
        writer.WriteLine("x264=" & profiles(a).bX264)
        writer.WriteLine("mp3=" & profiles(a).bMp3)
        writer.WriteLine("lcaac=" & profiles(a).bLcaac)
        writer.WriteLine("heaac=" & profiles(a).bHeaac)
        writer.WriteLine("heaac2=" & profiles(a).bHeaac2)
        writer.WriteLine("[/codecs]")
        writer.WriteLine()

        ' Each section is flushed as it is finished. Close at the end also flushes whatever
        ' remains.
        writer.Flush()


        writer.WriteLine("[xvid]")
        writer.WriteLine("maxbit=" & profiles(a).cXvid.iMaxbit)
        writer.WriteLine("maxresx=" & profiles(a).cXvid.iMaxresx)
        writer.WriteLine("maxresy=" & profiles(a).cXvid.iMaxresy)
        writer.WriteLine("maxfps=" & profiles(a).cXvid.iMaxfps)
        writer.WriteLine("[/xvid]")
        writer.WriteLine()
        writer.Flush()

        writer.WriteLine("[x264]")
        writer.WriteLine("maxbit=" & profiles(a).cX264.iMaxbit)
        writer.WriteLine("maxresx=" & profiles(a).cX264.iMaxresx)
        writer.WriteLine("maxresy=" & profiles(a).cX264.iMaxresy)
        writer.WriteLine("maxfps=" & profiles(a).cX264.iMaxfps)
        writer.WriteLine("[/x264]")
        writer.WriteLine()
        writer.Flush()

        ' This marker is written for readability only. loadprofiles finds the block below by its
        ' "hqresx" line, so nothing may be inserted between hqresx and hqabit.
        writer.WriteLine("[video]")
        writer.WriteLine("hqresx=" & profiles(a).cVidHQ.iResx)
        writer.WriteLine("hqresy=" & profiles(a).cVidHQ.iResy)
        writer.WriteLine("hqfps=" & profiles(a).cVidHQ.iFps)
        writer.WriteLine("hqvcod=" & profiles(a).cVidHQ.iVcod)
        writer.WriteLine("hqvbit=" & profiles(a).cVidHQ.iVbit)
        writer.WriteLine("hqacod=" & profiles(a).cVidHQ.iAcod)
        writer.WriteLine("hqabit=" & profiles(a).cVidHQ.iAbit)
        writer.WriteLine()
        writer.Flush()

        ' A blank line is allowed between blocks, but not inside one, because each block is read
        ' as seven consecutive lines.
        writer.WriteLine("hfresx=" & profiles(a).cVidHF.iResx)
        writer.WriteLine("hfresy=" & profiles(a).cVidHF.iResy)
        writer.WriteLine("hffps=" & profiles(a).cVidHF.iFps)
        writer.WriteLine("hfvcod=" & profiles(a).cVidHF.iVcod)
        writer.WriteLine("hfvbit=" & profiles(a).cVidHF.iVbit)
        writer.WriteLine("hfacod=" & profiles(a).cVidHF.iAcod)
        writer.WriteLine("hfabit=" & profiles(a).cVidHF.iAbit)
        writer.WriteLine()
        writer.Flush()

        writer.WriteLine("ssresx=" & profiles(a).cVidSS.iResx)
        writer.WriteLine("ssresy=" & profiles(a).cVidSS.iResy)
        writer.WriteLine("ssfps=" & profiles(a).cVidSS.iFps)
        writer.WriteLine("ssvcod=" & profiles(a).cVidSS.iVcod)
        writer.WriteLine("ssvbit=" & profiles(a).cVidSS.iVbit)
        writer.WriteLine("ssacod=" & profiles(a).cVidSS.iAcod)
        writer.WriteLine("ssabit=" & profiles(a).cVidSS.iAbit)
        writer.WriteLine()
        writer.Flush()

        ' These three keys are matched by name on their own lines, so they could move within the
        ' file without breaking loading.
        writer.WriteLine("xvidsmooth=" & profiles(a).bXvidsmooth)
        writer.WriteLine("splittime=" & profiles(a).iSplit)
        writer.WriteLine("muxer=" & profiles(a).bMuxer)
        writer.WriteLine("[/video]")
        writer.WriteLine()

        writer.Flush()

        ' The six lines after this marker are read by position as codec and bitrate pairs for ST,
        ' HQ and SS.
        writer.WriteLine("[music]")
        writer.WriteLine("stcod=" & profiles(a).cMusST.iCod)
        writer.WriteLine("stbit=" & profiles(a).cMusST.iBit)
        writer.WriteLine("hqcod=" & profiles(a).cMusHQ.iCod)
        writer.WriteLine("hqbit=" & profiles(a).cMusHQ.iBit)
        writer.WriteLine("sscod=" & profiles(a).cMusSS.iCod)
        writer.WriteLine("ssbit=" & profiles(a).cMusSS.iBit)
        writer.WriteLine("[/music]")
        writer.WriteLine()
        writer.Flush()
        writer.Close()


    End Sub

    ''' <summary>
    ''' Rebuilds profiles from disk and lists the names in ComboProfiles. Item a of the combo box
    ''' shows profiles(a), because both are filled in the same order.
    ''' </summary>
    Sub PopulateProfiles()

        ' The index is captured before Items.Clear, which resets the selection to -1.
        Dim index As Integer = ComboProfiles.SelectedIndex

        ' Required because loadprofiles appends. Without this reset, every refresh would add
        ' duplicate entries.
        profiles = Nothing
        ' Home-directory profiles get the lower indexes. A name found in both directories appears
        ' twice.
        loadprofiles(Homedir & "\Profiles")
        loadprofiles(Userdir & "\Profiles")

        ComboProfiles.Items.Clear()
        ' If neither directory has profile files, the combo box is left empty and nothing is
        ' selected.
        If profiles Is Nothing Then Exit Sub
        For a As Integer = 0 To profiles.Length - 1
            ComboProfiles.Items.Add(profiles(a).strName)
        Next
        ' The earlier selection is restored by position, not by name, and only after preferences
        ' are set up. If profile files were added or removed, the same index can point at a
        ' different profile, or past the list's end, where nothing is selected.
        If bPrefsInit = True AndAlso index < ComboProfiles.Items.Count Then
            ComboProfiles.SelectedIndex = index
        End If

    End Sub

    ''' <summary>
    ''' Builds a new Preferences from the controls. With no file selected, it becomes PrefsAll and
    ''' is passed on to the files in the list. Otherwise it is given only to the selected files.
    ''' </summary>
    Sub UpdatePrefs()
        Dim tempPrefs As New Preferences
        ' If any conversion fails, such as an empty or non-numeric field, nothing is applied and
        ' the preferences stay as they were.
        Try

            tempPrefs.strOutPath = TextBoxDest.Text
            tempPrefs.iProfile = ComboProfiles.SelectedIndex
            tempPrefs.bOpenOutPath = CheckBoxDest.Checked

            tempPrefs.iMusicCodec = ComboMusicCodec.SelectedIndex
            tempPrefs.iMusicBitrate = TrackMusicBitrate.Value
            tempPrefs.strTempPath = TextBoxTemp.Text

            tempPrefs.iVideoBitrate = TrackVidBitrate.Value
            tempPrefs.iVideoCodec = ComboVidCodec.SelectedIndex
            tempPrefs.iWidescreen = ComboAdvVidWide.SelectedIndex

            tempPrefs.bXvidCartoon = CheckAdvCartoon.Checked


            tempPrefs.iVideoAudBitrate = TrackVidABitrate.Value

            tempPrefs.iVideoAudChan = ComboAdvVAchan.SelectedIndex
            tempPrefs.bNormal = CheckAdvNormal.Checked

            ' A split time of zero or less leaves iVideoSplit as New Preferences set it. Text that
            ' is not a number ends the sub through the Catch.
            If CInt(TextSplitTime.Text) > 0 Then
                tempPrefs.iVideoSplit = CInt(TextSplitTime.Text)
            End If

            ' ComboMovie index 0, 1 or 2 chooses the HQ, HF or SS sub-profile. Any other index,
            ' such as -1, leaves width, height and frame rate unset. If profiles is Nothing or Pn
            ' is out of range, the exception ends the sub with nothing applied.
            If ComboMovie.SelectedIndex = 0 Then
                tempPrefs.iVideoResX = profiles(Pn).cVidHQ.iResx
            End If

            If ComboMovie.SelectedIndex = 1 Then
                tempPrefs.iVideoResX = profiles(Pn).cVidHF.iResx
            End If

            If ComboMovie.SelectedIndex = 2 Then
                tempPrefs.iVideoResX = profiles(Pn).cVidSS.iResx
            End If

            If ComboMovie.SelectedIndex = 0 Then
                tempPrefs.iVideoResY = profiles(Pn).cVidHQ.iResy
            End If

            If ComboMovie.SelectedIndex = 1 Then
                tempPrefs.iVideoResY = profiles(Pn).cVidHF.iResy
            End If

            If ComboMovie.SelectedIndex = 2 Then
                tempPrefs.iVideoResY = profiles(Pn).cVidSS.iResy
            End If

            If ComboMovie.SelectedIndex = 0 Then
                tempPrefs.ivideoFps = profiles(Pn).cVidHQ.iFps
            End If

            If ComboMovie.SelectedIndex = 1 Then
                tempPrefs.ivideoFps = profiles(Pn).cVidHF.iFps
            End If

            If ComboMovie.SelectedIndex = 2 Then
                tempPrefs.ivideoFps = profiles(Pn).cVidSS.iFps
            End If
            ' Widescreen mode 3 derives the height from the one selected file's source aspect. For
            ' example, width 640 with aspect 1.7778 gives 360. With zero or several files
            ' selected, or a file without a picture, the sub-profile height is kept.
            If tempPrefs.iWidescreen = 3 Then
                ' AndAlso keeps Files from being indexed when the selection test fails.
                If (ListBoxFiles.SelectedIndices.Count = 1 And ListBoxFiles.SelectedIndex > -1) AndAlso Files(ListBoxFiles.SelectedIndex).fSourceAspect > 0 Then
                    ' CInt rounds to the nearest whole number. For example, 720 / 1.85 = 389.19,
                    ' which gives 389.
                    tempPrefs.iVideoResY = CInt(tempPrefs.iVideoResX / Files(ListBoxFiles.SelectedIndex).fSourceAspect)
                End If
            End If

            ' A combo index of 0 gives False. Any other index gives True, including -1 when
            ' nothing is selected.
            tempPrefs.bMusicCBR = CBool(ComboMusicBitDist.SelectedIndex)
            tempPrefs.iMusicNormal = ComboMusicNormal.SelectedIndex
            ' Empty or non-numeric text makes CInt throw, which cancels the whole update.
            tempPrefs.iMusicNormalDb = CInt(TextMusicNormal.Text)

            ' Uses the same index-to-Boolean rule as the music bit distribution: index 0 gives
            ' False and any other index gives True.
            tempPrefs.b2Pass = CBool(ComboVidPass.SelectedIndex)
            tempPrefs.i2PassMax = CInt(TextVidPassMax.Text)

            tempPrefs.ivideoAudCodec = ComboVidACodec.SelectedIndex
            tempPrefs.iVidSharpen = TrackVidSharpen.Value

            tempPrefs.bFFT = CheckGPUFFT.Checked
            tempPrefs.bMusicRename = CheckMusicRename.Checked

            ' No control here edits these two values, so they are copied from the current PrefsAll
            ' to keep them across updates.
            tempPrefs.bCSS = PrefsAll.bCSS
            ' Stores the selected index as text, for example "2", not the profile's name.
            tempPrefs.strProfName = ComboProfiles.SelectedIndex.ToString
            tempPrefs.iMovieSubProf = ComboMovie.SelectedIndex
            tempPrefs.iMusicSubProf = ComboMusic.SelectedIndex

            tempPrefs.iRecFormat = ComboRecFormat.SelectedIndex
            tempPrefs.strRecPath = TextRecPath.Text
            tempPrefs.bDVRMStool = CheckDVRMStool.Checked
            tempPrefs.bDontOverwrite = CheckBoxOverWrite.Checked
            tempPrefs.bAppendProf = CheckAppendProf.Checked
            tempPrefs.strDVRMStoolPath = PrefsAll.strDVRMStoolPath
            tempPrefs.bDRC = CheckBoxDRC.Checked
        Catch
            Exit Sub
        End Try

        ' SelectedIndex is -1 when no file is selected, so the preferences become global.
        If ListBoxFiles.SelectedIndex = -1 Then
            PrefsAll = tempPrefs
            ' Files(a) is paired with list item a by position. With override checked, every file
            ' takes the global preferences. Without it, files marked as custom keep their own.
            For a As Integer = 0 To ListBoxFiles.Items.Count - 1
                If CheckBoxAdvOverride.Checked = True Then
                    Files(a).Prefs = PrefsAll
                End If
                If CheckBoxAdvOverride.Checked = False Then
                    If Files(a).bHasCustomPrefs = False Then
                        Files(a).Prefs = PrefsAll
                    End If
                End If

            Next
        Else
            Dim dni As Integer


            ' Each selected file gets the new preferences and is marked custom, so later global
            ' updates skip it unless override is checked.
            For b As Integer = 0 To ListBoxFiles.SelectedIndices.Count - 1
                dni = ListBoxFiles.SelectedIndices(b)

                Files(dni).Prefs = tempPrefs

                Files(dni).bHasCustomPrefs = True
            Next

        End If

    End Sub


End Class
