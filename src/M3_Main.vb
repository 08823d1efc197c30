' Event handlers for the main window of a media converter that keeps a list of source files,
' per-file tag, subtitle and trim data in Files, and encoding settings drawn from the active
' profile in profiles(Pn). Most control handlers write their value back through UpdatePrefs and
' refresh the display with ShowPrefs, but only once bPrefsInit is True, so the events that fire
' while M3_Shown fills the controls do not save half-loaded settings. Several handlers change
' other controls, which raises those controls' own handlers in turn, so a single user action can
' pass through more than one handler here. M3_Shown sets the user and temp folders before anything
' that reads them, and starts a background update check last.
#Region " Imports "

Imports System
Imports System.IO
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

#End Region

Partial Public Class M3
    Inherits System.Windows.Forms.Form

#Region " General Clicks etc "

    ''' <summary>
    ''' Copies the album text into the file data when focus leaves the box. With one file selected
    ''' only that file changes; with several selected, every selected file gets the same album.
    ''' Nothing is stored when no file is selected.
    ''' </summary>
    Private Sub TextMusicAlbum_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextMusicAlbum.Leave

        If ListBoxFiles.SelectedIndex > -1 Then

            Dim i As Integer
            Dim intSelected As Integer

            ' SelectedIndices.Count below 2 with SelectedIndex above -1 means exactly one file is
            ' selected, so SelectedIndex is that file's position in Files.
            If ListBoxFiles.SelectedIndices.Count < 2 Then
                i = ListBoxFiles.SelectedIndex
                Files(i).strAlbum = TextMusicAlbum.Text
            End If

            If ListBoxFiles.SelectedIndices.Count > 1 Then

                For i = 0 To ListBoxFiles.SelectedIndices.Count - 1

                    ' SelectedIndices holds list positions, and Files is indexed the same way as
                    ' the list box.
                    intSelected = ListBoxFiles.SelectedIndices.Item(i)
                    Files(intSelected).strAlbum = TextMusicAlbum.Text

                Next
            End If
        End If
    End Sub

    Private Sub TextMusicTrack_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextMusicTrack.Leave

        If ListBoxFiles.SelectedIndex > -1 Then

            Dim i As Integer
            Dim intSelected As Integer

            ' Same single or multi-selection rule as the album. The text is read with Val, so an
            ' empty or non-numeric field gives 0, no track number.
            If ListBoxFiles.SelectedIndices.Count < 2 Then
                i = ListBoxFiles.SelectedIndex
                Files(i).iTrackNumber = CInt(Val(TextMusicTrack.Text))
            End If

            If ListBoxFiles.SelectedIndices.Count > 1 Then

                For i = 0 To ListBoxFiles.SelectedIndices.Count - 1
                    intSelected = ListBoxFiles.SelectedIndices.Item(i)
                    Files(intSelected).iTrackNumber = CInt(Val(TextMusicTrack.Text))
                Next

            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the settings, info and tag panels for the new selection, then sets the preview,
    ''' subtitle and trim controls. These controls only apply when exactly one file is selected.
    ''' </summary>
    Private Sub ListBoxFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxFiles.SelectedIndexChanged

        Dim c As Integer

        ShowPrefs(ListBoxFiles.SelectedIndex)
        UpdateInfoTab(ListBoxFiles.SelectedIndex)
        ShowTagInfo(ListBoxFiles.SelectedIndex)

        ' All six trim fields start out locked on each change, and the branches below unlock only
        ' what the selected file allows.
        NumericRstartH.Enabled = False
        NumericRStartM.Enabled = False
        NumericRStartS.Enabled = False
        NumericREndH.Enabled = False
        NumericREndM.Enabled = False
        NumericREndS.Enabled = False

        ' Trim state from the previous selection is cleared before the new file's values are
        ' loaded.
        ClearFrameTrim()

        If ListBoxFiles.SelectedIndices.Count < 2 And ListBoxFiles.SelectedIndex > -1 Then

            ' Preview is offered for a single file that has video, except .mp4 and .mov sources.
            If Files(ListBoxFiles.SelectedIndex).strFileExtension <> ".mp4" And Files(ListBoxFiles.SelectedIndex).strFileExtension <> ".mov" _
                    And Files(ListBoxFiles.SelectedIndex).bHasVideo Then

                ButtonPreview.Enabled = True
            Else
                ButtonPreview.Enabled = False
            End If

            'Subs
            If Files(ListBoxFiles.SelectedIndex).bHasVideo Then
                ButtonSubsBrowse.Enabled = True
                ButtonSubClear.Enabled = True
                TextSubs.Text = Files(ListBoxFiles.SelectedIndex).strSubs

                c = ListBoxFiles.SelectedIndex

                ' For these container types, and for DVD sources, the file's stored trim times are
                ' loaded into the fields. Only the end hour and minute fields are unlocked; the
                ' start fields stay read-only.
                If Files(c).strFileExtension = ".mp4" Or Files(c).strFileExtension = ".mov" Or Files(c).strFileExtension = ".wmv" _
                        Or Files(c).strFileExtension = ".dvr-ms" _
                        Or Files(c).strFileExtension = ".ogm" _
                        Or Files(c).strFileExtension = ".mkv" _
                        Or Files(c).bIsDVD Then

                    NumericRstartH.Value = Files(c).TrimVid.iStartH
                    NumericRStartM.Value = Files(c).TrimVid.iStartM
                    NumericRStartS.Value = Files(c).TrimVid.iStartS
                    NumericREndH.Value = Files(c).TrimVid.iEndH
                    NumericREndM.Value = Files(c).TrimVid.iEndM
                    NumericREndS.Value = Files(c).TrimVid.iEndS
                    NumericRstartH.Enabled = False
                    NumericRStartM.Enabled = False

                    NumericREndH.Enabled = True
                    NumericREndM.Enabled = True

                End If

            End If
        Else
            ' Reached with no selection or with a multi-selection: subtitle and preview actions
            ' are disabled, because they act on a single file.
            TextSubs.Text = ""
            ButtonPreview.Enabled = False
            ButtonSubsBrowse.Enabled = False
            ButtonSubClear.Enabled = False

            ButtonSubsBrowse.Enabled = False

            NumericRstartH.Enabled = False
            NumericRStartM.Enabled = False
            NumericRStartS.Enabled = False
            NumericREndH.Enabled = False
            NumericREndM.Enabled = False
            NumericREndS.Enabled = False

            ' The trim fields are zeroed only when nothing is selected; a multi-selection leaves
            ' the last values in place, locked.
            If ListBoxFiles.SelectedIndex = -1 Then
                NumericRstartH.Value = 0
                NumericRStartM.Value = 0
                NumericRStartS.Value = 0
                NumericREndH.Value = 0
                NumericREndM.Value = 0
                NumericREndS.Value = 0

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears the file selection, which raises ListBoxFiles_SelectedIndexChanged with index -1.
    ''' </summary>
    Private Sub RadioAdvEditAll2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ListBoxFiles.SelectedIndex = -1

    End Sub

#End Region

#Region " Multimedia "

    ''' <summary>
    ''' Mirrors the slider into its text box so the number shown always follows the slider.
    ''' </summary>
    Private Sub TrackVidBitrate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackVidBitrate.ValueChanged

        TextBoxVidBitrate.Text = CStr(TrackVidBitrate.Value)

    End Sub

    Private Sub TrackVidABitrate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackVidABitrate.ValueChanged

        TextBoxVidABitrate.Text = CStr(TrackVidABitrate.Value)

    End Sub

    ''' <summary>
    ''' Shows the bitrate and moves the music quality combo to match it. 17 to 96 selects index 2,
    ''' 98 to 128 selects index 0, and 160 or more selects index 1; 16 or less, 97, and 129 to 159
    ''' leave the combo unchanged.
    ''' </summary>
    Private Sub TrackMusicBitrate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackMusicBitrate.ValueChanged

        'Check our music choices
        TextBoxMusicBitrate.Text = CStr(TrackMusicBitrate.Value)

        ' Example: a value of 112 passes the first test, fails "< 97", and matches the 98–128
        ' range, so ComboMusic becomes index 0.
        If TrackMusicBitrate.Value > 16 Then
            If TrackMusicBitrate.Value < 97 Then
                ComboMusic.SelectedIndex = 2
            End If

            If TrackMusicBitrate.Value < 129 And TrackMusicBitrate.Value > 97 Then
                ComboMusic.SelectedIndex = 0
            End If

            If TrackMusicBitrate.Value > 159 Then
                ComboMusic.SelectedIndex = 1
            End If

        End If

    End Sub

#End Region

#Region " Converter Panel / Main Tabs "

    ''' <summary>
    ''' Shows the dropped data's text form in Label1.
    ''' </summary>
    Private Sub ListBoxFiles_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBoxFiles.DragDrop
        Label1.Text = e.Data.GetData(DataFormats.Text)
    End Sub

    Private Sub ButtonAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAbout.Click
        Dim dlg As New DialogAbout
        dlg.ShowDialog()
        dlg.Dispose()
    End Sub

    Private Sub ButtonCredits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCredits.Click
        Dim dlg As New DialogCredits
        dlg.ShowDialog()
        dlg.Dispose()
    End Sub

#End Region

#Region " Music Profile "

    ''' <summary>
    ''' Only digits and control keys such as backspace are let through. Everything else is
    ''' swallowed, so typed input stays numeric for the CInt calls in the Leave handler.
    ''' </summary>
    Private Sub TextMusicNormal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextMusicNormal.KeyPress

        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the value in the range 80 to 99 when focus leaves. An empty box becomes 95, anything
    ''' over 99 becomes 99, and anything under 80 becomes 95, not 80. Example: 120 becomes 99, 50
    ''' becomes 95.
    ''' </summary>
    Private Sub TextMusicNormal_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextMusicNormal.Leave

        If TextMusicNormal.Text = "" Then TextMusicNormal.Text = "95"
        If CInt(TextMusicNormal.Text) > 99 Then TextMusicNormal.Text = "99"
        If CInt(TextMusicNormal.Text) < 80 Then TextMusicNormal.Text = "95"

        If bPrefsInit Then UpdatePrefs()

    End Sub

    Private Sub ComboMusicNormal_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMusicNormal.SelectedIndexChanged

        ' Option 2 is refused when the codec index is above 1, and the combo falls back to option
        ' 1. Setting SelectedIndex here raises this handler again with the new value.
        If ComboMusicNormal.SelectedIndex = 2 And ComboMusicCodec.SelectedIndex > 1 Then ComboMusicNormal.SelectedIndex = 1

        ' The custom value box can be edited only when option 2 is chosen.
        If ComboMusicNormal.SelectedIndex = 2 Then
            TextMusicNormal.Enabled = True
        Else
            TextMusicNormal.Enabled = False

        End If

    End Sub

    Private Sub ComboMusicNormal_Leave_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMusicNormal.Leave

        If bPrefsInit Then UpdatePrefs()

    End Sub

    ''' <summary>
    ''' Loads the frame rate stored for the chosen quality level (0, 1 or 2) of the current profile.
    ''' </summary>
    Private Sub ComboMovie_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMovie.SelectedIndexChanged

        If ComboMovie.SelectedIndex = 0 Then
            TextVidFps.Text = profiles(Pn).cVidHQ.iFps
        End If


        If ComboMovie.SelectedIndex = 1 Then
            TextVidFps.Text = profiles(Pn).cVidHF.iFps
        End If


        If ComboMovie.SelectedIndex = 2 Then
            TextVidFps.Text = profiles(Pn).cVidSS.iFps
        End If

        ' Once initialised, the related music settings are synced and the change saved. During
        ' start-up only the frame rate text is set.
        If bPrefsInit Then
            MusicMovieComboChange()
            UpdatePrefs()

        End If

    End Sub

    ''' <summary>
    ''' Leaving the MP3 radio while it is checked resets the music settings to MP3 defaults: codec
    ''' 0, 128 kbps, quality 0. The bit distribution combo is reset to 0 whether or not the radio is
    ''' checked.
    ''' </summary>
    Private Sub RadioMP3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioMP3.Leave

        ComboMusicBitDist.SelectedIndex = 0

        If RadioMP3.Checked Then
            ComboMusicCodec.SelectedIndex = 0
            ' This assignment raises TrackMusicBitrate_ValueChanged, which already picks quality 0
            ' for 128; the next line sets it directly as well.
            TrackMusicBitrate.Value = 128
            ComboMusic.SelectedIndex = 0
            UpdatePrefs()

        End If

    End Sub

    ''' <summary>
    ''' Same as the MP3 handler, with codec index 1.
    ''' </summary>
    Private Sub RadioAAC_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAAC.Leave

        ComboMusicBitDist.SelectedIndex = 0

        If RadioAAC.Checked Then
            ComboMusicCodec.SelectedIndex = 1
            TrackMusicBitrate.Value = 128
            ComboMusic.SelectedIndex = 0
            UpdatePrefs()

        End If

    End Sub

    Private Sub ComboMusic_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMusic.Leave
    End Sub

    ''' <summary>
    ''' The codec follows the radio as soon as the mouse is released, before the Leave handlers run.
    ''' </summary>
    Private Sub RadioMP3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RadioMP3.MouseUp

        ComboMusicCodec.SelectedIndex = 0

    End Sub

    Private Sub RadioAAC_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RadioAAC.MouseUp

        ComboMusicCodec.SelectedIndex = 1

    End Sub

    ''' <summary>
    ''' Turns the quality choice into a bitrate and codec. MP3 uses fixed rates; AAC uses the
    ''' profile's values for that quality.
    ''' </summary>
    Private Sub ComboMusic_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMusic.SelectedIndexChanged

        If bPrefsInit Then

            ComboMusicBitDist.SelectedIndex = 0

            If RadioMP3.Checked Then
                ComboMusicCodec.SelectedIndex = 0

                ' Each fixed rate maps back to the same quality in TrackMusicBitrate_ValueChanged
                ' (128 to 0, 160 to 1, 96 to 2), so the event that setting the value raises does
                ' not change the selection again.
                If ComboMusic.SelectedIndex = 0 Then
                    TrackMusicBitrate.Value = 128
                End If

                If ComboMusic.SelectedIndex = 1 Then
                    TrackMusicBitrate.Value = 160

                End If

                If ComboMusic.SelectedIndex = 2 Then
                    TrackMusicBitrate.Value = 96

                End If

            End If

            If RadioAAC.Checked Then
                If ComboMusic.SelectedIndex = 0 Then

                    ' Each AAC quality takes both its bitrate and codec index from the current
                    ' profile, so switching profile changes what these choices mean.
                    TrackMusicBitrate.Value = profiles(Pn).cMusST.iBit
                    ComboMusicCodec.SelectedIndex = profiles(Pn).cMusST.iCod

                End If

                If ComboMusic.SelectedIndex = 1 Then

                    TrackMusicBitrate.Value = profiles(Pn).cMusHQ.iBit
                    ComboMusicCodec.SelectedIndex = profiles(Pn).cMusHQ.iCod

                End If

                If ComboMusic.SelectedIndex = 2 Then

                    TrackMusicBitrate.Value = profiles(Pn).cMusSS.iBit
                    ComboMusicCodec.SelectedIndex = profiles(Pn).cMusSS.iCod

                End If

            End If

            UpdatePrefs()

        End If

    End Sub

#End Region

#Region " Main Tab Control "

    ''' <summary>
    ''' The button that is disabled stands for the page currently shown, so it is drawn with the
    ''' active image, lower down. The enabled button gets the "off" image near the top.
    ''' </summary>
    Private Sub ButtonMainConvert_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ButtonMainConvert.Paint

        If Not ButtonMainConvert.Enabled Then
            e.Graphics.DrawImage(My.Resources.M3_Conv, New Point(1, 75))

        Else
            e.Graphics.DrawImage(My.Resources.M3_Conv_off, New Point(1, 10))

        End If

    End Sub

    ''' <summary>
    ''' Switches to the converter page. The chosen button is disabled, moved to the top and given
    ''' the tall size. The other button is enabled and placed below it at Y 515 with a height of
    ''' 190. The Paint handlers then draw each one to match.
    ''' </summary>
    Private Sub ButtonMainConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMainConvert.Click

        Dim pt As New Point(7, 8)
        Dim siz As New Size(40, 495)

        ButtonMainLib.Enabled = True
        ButtonMainConvert.Enabled = False

        ButtonMainConvert.Location = pt
        ButtonMainConvert.Size = siz

        ' pt and siz are value-type structures, so changing them after the assignments above
        ' leaves the first button's location and size unchanged.
        pt.Y = 515
        siz.Height = 190

        ButtonMainLib.Location = pt
        ButtonMainLib.Size = siz

        TabControlMain.SelectedIndex = 0

    End Sub

    Private Sub ButtonMainLib_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ButtonMainLib.Paint

        If Not ButtonMainLib.Enabled Then
            e.Graphics.DrawImage(My.Resources.M3_lib, New Point(1, 75))
        Else
            e.Graphics.DrawImage(My.Resources.M3_lib_off, New Point(1, 10))
        End If

    End Sub

    ''' <summary>
    ''' Mirror of ButtonMainConvert_Click: the library button takes the top slot and the tab control
    ''' shows page 1.
    ''' </summary>
    Private Sub ButtonMainLib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMainLib.Click

        Dim pt As New Point(7, 8)
        Dim siz As New Size(40, 495)

        ButtonMainLib.Enabled = False
        ButtonMainConvert.Enabled = True

        ButtonMainLib.Location = pt
        ButtonMainLib.Size = siz

        pt.Y = 515
        siz.Height = 190

        ButtonMainConvert.Location = pt
        ButtonMainConvert.Size = siz

        TabControlMain.SelectedIndex = 1

    End Sub

#End Region

#Region " Advanced Video Settings "

#Region " Multipass "

    Private Sub ComboVidPass_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboVidPass.SelectedIndexChanged

        ' The maximum-pass field is editable only with the multipass option at index 1.
        If ComboVidPass.SelectedIndex = 1 Then TextVidPassMax.Enabled = True Else TextVidPassMax.Enabled = False

    End Sub

    Private Sub ComboVidPass_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboVidPass.Leave

        If bPrefsInit Then UpdatePrefs()

    End Sub

    ''' <summary>
    ''' Digits and control keys only, so the CInt calls on leave receive numeric text.
    ''' </summary>
    Private Sub TextVidPassMax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextVidPassMax.KeyPress

        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Clamps the value to the range 100 to 140; for example 90 becomes 100 and 200 becomes 140. An
    ''' empty box is left as it is and nothing is saved.
    ''' </summary>
    Private Sub TextVidPassMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextVidPassMax.Leave

        If TextVidPassMax.Text <> "" Then
            If CInt(TextVidPassMax.Text) < 100 Then TextVidPassMax.Text = "100"
            If CInt(TextVidPassMax.Text) > 140 Then TextVidPassMax.Text = "140"

            If bPrefsInit Then UpdatePrefs()

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Saves and redisplays the settings, then refuses option 3 with codec index 1 by falling back
    ''' to option 1. That fallback raises this handler again.
    ''' </summary>
    Private Sub ComboAdvVidWide_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboAdvVidWide.SelectedIndexChanged

        If bPrefsInit Then
            UpdatePrefs()
            ShowPrefs(ListBoxFiles.SelectedIndex)

        End If

        If ComboAdvVidWide.SelectedIndex = 3 And ComboVidCodec.SelectedIndex = 1 Then
            ComboAdvVidWide.SelectedIndex = 1

        End If

    End Sub

    Private Sub TrackVidSharpen_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackVidSharpen.ValueChanged

        LabelVidSharpenAmount.Text = CStr(TrackVidSharpen.Value) & "%"

    End Sub

    ''' <summary>
    ''' On release, the value moves down to a multiple of 5, one step at a time, for at most five
    ''' steps. The ends are then pulled in to ±99. Example: 23 becomes 22, 21, 20; -23 becomes -24,
    ''' -25, because Mod keeps the sign and the loop always decrements.
    ''' </summary>
    Private Sub TrackVidSharpen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackVidSharpen.MouseUp

        Dim i As Integer = 0

        Do

            If TrackVidSharpen.Value Mod 5 = 0 Then Exit Do

            TrackVidSharpen.Value -= 1

            i += 1

        Loop Until i > 4

        ' The full ±100 positions are never kept; they are stored as 99 and -99.
        If TrackVidSharpen.Value = 100 Then TrackVidSharpen.Value = 99
        If TrackVidSharpen.Value = -100 Then TrackVidSharpen.Value = -99

        If bPrefsInit Then
            UpdatePrefs()
            ShowPrefs(ListBoxFiles.SelectedIndex)

        End If

    End Sub

    ''' <summary>
    ''' If the profile lacks the codec chosen, the selection steps down: index 2 falls to 1 without
    ''' bHeaac2, then 1 falls to 0 without bHeaac. A profile with neither support goes from 2
    ''' straight to 0.
    ''' </summary>
    Private Sub ComboVidACodec_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboVidACodec.SelectedIndexChanged

        If profiles(Pn).bHeaac2 = False And ComboVidACodec.SelectedIndex = 2 Then ComboVidACodec.SelectedIndex = 1
        If profiles(Pn).bHeaac = False And ComboVidACodec.SelectedIndex = 1 Then ComboVidACodec.SelectedIndex = 0

        ' Audio codec index 2 limits the audio bitrate to 64; lowering the slider updates its text
        ' through TrackVidABitrate_ValueChanged.
        If ComboVidACodec.SelectedIndex = 2 And TrackVidABitrate.Value > 64 Then
            TrackVidABitrate.Value = 64

        End If

    End Sub

    Private Sub ComboVidACodec_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboVidACodec.Leave

        If bPrefsInit Then UpdatePrefs()

    End Sub

    ''' <summary>
    ''' Reloads frame rate and resolution for the chosen codec. The quality level supplies the frame
    ''' rate first; with codec 1 it is then replaced by the profile's maximum frame rate for that
    ''' codec.
    ''' </summary>
    Private Sub ComboVidCodec_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboVidCodec.SelectedIndexChanged

        If ComboMovie.SelectedIndex = 0 Then
            TextVidFps.Text = profiles(Pn).cVidHQ.iFps
        End If


        If ComboMovie.SelectedIndex = 1 Then
            TextVidFps.Text = profiles(Pn).cVidHF.iFps
        End If


        If ComboMovie.SelectedIndex = 2 Then
            TextVidFps.Text = profiles(Pn).cVidSS.iFps
        End If

        If ComboVidCodec.SelectedIndex = 0 Then
            TextVidResX.Text = profiles(Pn).cXvid.iMaxresx
            TextVidResY.Text = profiles(Pn).cXvid.iMaxresy
        End If

        If ComboVidCodec.SelectedIndex = 1 Then
            TextVidFps.Text = profiles(Pn).cX264.iMaxfps
            TextVidResX.Text = profiles(Pn).cX264.iMaxresx
            TextVidResY.Text = profiles(Pn).cX264.iMaxresy
        End If

        ' After start-up, a codec the profile does not support is switched to the other one, which
        ' raises this handler again for that codec.
        If bPrefsInit Then
            If profiles(Pn).bX264 = False And ComboVidCodec.SelectedIndex = 1 Then ComboVidCodec.SelectedIndex = 0
            If profiles(Pn).bXvid = False And ComboVidCodec.SelectedIndex = 0 Then ComboVidCodec.SelectedIndex = 1

            ' The slider's maximum becomes the codec's limit, and a value above that limit is
            ' brought down to it. Example: with a limit of 768 and a value of 1000, the value is
            ' set to 768.
            If ComboVidCodec.SelectedIndex = 0 Then
                TrackVidBitrate.Maximum = profiles(Pn).cXvid.iMaxbit
            End If

            If ComboVidCodec.SelectedIndex = 1 Then
                TrackVidBitrate.Maximum = profiles(Pn).cX264.iMaxbit
            End If

            If ComboVidCodec.SelectedIndex = 0 And TrackVidBitrate.Value > profiles(Pn).cXvid.iMaxbit Then
                TrackVidBitrate.Value = profiles(Pn).cXvid.iMaxbit
            End If

            If ComboVidCodec.SelectedIndex = 1 And TrackVidBitrate.Value > profiles(Pn).cX264.iMaxbit Then
                TrackVidBitrate.Value = profiles(Pn).cX264.iMaxbit

            End If

            ' Written here as well because the slider's ValueChanged handler only runs when the
            ' value actually changes.
            TextBoxVidBitrate.Text = CStr(TrackVidBitrate.Value)

        End If

    End Sub

    Private Sub ComboVidCodec_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboVidCodec.Leave

        If bPrefsInit Then UpdatePrefs()

    End Sub

#End Region

#Region " Subs, Preview & Tools Browse "


#Region " Preview "

    ''' <summary>
    ''' Builds a preview script for the selected file and opens the preview window.
    ''' </summary>
    Private Sub ButtonPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPreview.Click

        If ListBoxFiles.SelectedIndex > -1 Then

            Dim c As Integer = ListBoxFiles.SelectedIndex
            ' The shared fields n, previewsrc and previewout are filled in before the dialog
            ' opens.
            n = c

            previewsrc = Files(c).strSourceFile
            previewout = Files(c).Prefs.strTempPath & "\temp.avs"

            ' Crops are computed before the script is written, and both happen before the dialog
            ' is shown.
            Files(c).ComputeCrops()
            Files(c).WriteAVS(True)

            ' do the preview
            Dim dlg As New DialogPreview

            dlg.ShowDialog()
            dlg.Dispose()

        End If

    End Sub

#End Region

#Region " Subtitles "

    ''' <summary>
    ''' Lets the user pick one subtitle file for the selected file and stores its path.
    ''' </summary>
    Private Sub ButtonSubsBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSubsBrowse.Click

        OpenFileDialogSubs.Title = "Open Files"
        OpenFileDialogSubs.Filter = "Supported Media (*.sub/*.srt/*.idx) |*.sub; *.srt; *.idx"
        OpenFileDialogSubs.FilterIndex = 1
        ' FileName is cleared first, so cancelling the dialog leaves it empty. VB treats an empty
        ' string as equal to Nothing, so nothing is stored in that case.
        OpenFileDialogSubs.FileName = ""
        OpenFileDialogSubs.Multiselect = False
        OpenFileDialogSubs.ShowDialog()

        If OpenFileDialogSubs.FileName <> Nothing Then
            Dim c As Integer = ListBoxFiles.SelectedIndex
            Files(c).strSubs = OpenFileDialogSubs.FileName
            TextSubs.Text = Files(c).strSubs

        End If

    End Sub

#End Region

    Private Sub CheckMusicRename_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckMusicRename.Leave

        If bPrefsInit Then UpdatePrefs()

    End Sub

    Private Sub CheckGPUFFT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckGPUFFT.Leave

        If bPrefsInit Then UpdatePrefs()

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim dlg As New DialogHelp

        dlg.ShowDialog()
        dlg.Dispose()

    End Sub

#End Region

#Region " Main Source Browse "

    ''' <summary>
    ''' tempDVDPath is cleared before the DVD is added.
    ''' </summary>
    Private Sub ButtonDvdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDvdBrowse.Click

        tempDVDPath = ""
        addDVD()

    End Sub

    Private Sub ButtonCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCD.Click

        AddCD()

    End Sub

#End Region

#Region " Mobile Tab "

    ''' <summary>
    ''' The profile list is reloaded after the editor closes so that changes made there appear.
    ''' </summary>
    Private Sub ButtonEditProf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEditProf.Click

        Dim dlg As New DialogProfiles

        dlg.ShowDialog()
        dlg.Dispose()

        PopulateProfiles()

    End Sub

#End Region

#Region " The beginning and the end "

    ''' <summary>
    ''' Start-up sequence. Paths come first because the folder creation, profile loading and tool
    ''' checks use them. bPrefsInit is raised only after the controls hold the loaded preferences.
    ''' </summary>
    Private Sub M3_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Homedir = Application.StartupPath
        Userdir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\M3\"

        NeroEnc = Userdir & "\Nero\neroAacEnc.exe"

        createUserDirs()

        InitialiseUI()
        PopulateProfiles()
        InitialisePrefs()

        ' Any error while clearing old temp files is ignored, so start-up goes on.
        Try
            CleanTemp()

        Catch
        End Try

        ' From here on, control events save their changes through UpdatePrefs.
        bPrefsInit = True
        ' The radios show the music format the preferences hold.
        If ComboMusicCodec.SelectedIndex = 0 Then RadioMP3.Checked = True Else RadioAAC.Checked = True

        ' A blank temp folder setting defaults to an "M3" folder under the system temp path.
        ' Directory.CreateDirectory does nothing if that folder already exists.
        If TextBoxTemp.Text = "" Then
            TextBoxTemp.Text = System.IO.Path.GetTempPath & "M3"

        End If

        IO.Directory.CreateDirectory(TextBoxTemp.Text)

        UpdatePrefs()

        ' Selecting the saved profile raises ComboProfiles_SelectedIndexChanged, which sets Pn
        ' and, now that bPrefsInit is True, loads that profile's limits.
        ComboProfiles.SelectedIndex = PrefsAll.iProfile

        If IO.File.Exists(System.IO.Path.GetTempPath & "\m3-version.txt") Then
            Kill(IO.Path.GetTempPath & "\m3-version.txt")
        End If

        CheckNero()
        CheckQT()
        checkDVRMStb()
        CheckVobRun()

        Dim strmessage As String

        Text = "M³ - Movies & Music for your Mobile - v0." & version

        ' When the saved preferences come from an older version, both update notes are shown, one
        ' after the other.
        If CInt(PrefsVersion) < version Then

            strmessage = IO.File.ReadAllText(Homedir & "\Licenses\Update.txt")
            MsgBox(strmessage, , "M3 Version " & version & " Information")
            strmessage = IO.File.ReadAllText(Homedir & "\Licenses\Update2.txt")
            MsgBox(strmessage, , "M3 Version " & version & " Information")

        End If

        ' The update check runs on its own thread so the window stays responsive.
        updatethread = New System.Threading.Thread(AddressOf CheckUpdate)
        updatethread.Start()

    End Sub

    ''' <summary>
    ''' Copies lastrun.log from the user folder to the desktop. Any older copy there is deleted
    ''' first, and nothing happens if there is no log.
    ''' </summary>
    Private Sub Buttonlogcopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonlogcopy.Click

        If IO.File.Exists(Userdir & "\lastrun.log") Then
            If IO.File.Exists(Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\lastrun.log") Then
                Kill(Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\lastrun.log")
            End If

            FileCopy(Userdir & "\lastrun.log", Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\lastrun.log")
        End If

    End Sub

#End Region

#Region " Profiles & Advanced Settings "

    ''' <summary>
    ''' Makes the chosen profile the active one. Its bitrate limit, split time and picture are
    ''' loaded, and the quality combos reset to index 0.
    ''' </summary>
    Private Sub ComboProfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboProfiles.SelectedIndexChanged

        ' Pn follows the selection from the start, so the profile shown is the one used.
        Pn = ComboProfiles.SelectedIndex
        ' The bitrate maximum follows the current codec, and the quality combos reset to 0.
        ' Setting them raises their handlers, which read values from the new Pn.
        If bPrefsInit Then

            If ComboVidCodec.SelectedIndex = 0 Then
                TrackVidBitrate.Maximum = profiles(Pn).cXvid.iMaxbit

            End If
            If ComboVidCodec.SelectedIndex = 1 Then
                TrackVidBitrate.Maximum = profiles(Pn).cX264.iMaxbit

            End If
            ComboMovie.SelectedIndex = 0
            ComboMusic.SelectedIndex = 0

            MusicMovieComboChange()
            TextSplitTime.Text = profiles(Pn).iSplit

            UpdatePrefs()
            ShowPrefs(ListBoxFiles.SelectedIndex)

        End If

        ' The picture is looked up by profile name, first in the program folder and then in the
        ' user folder. If neither has one, the built-in image is used.
        If IO.File.Exists(Homedir & "\Profiles\" & profiles(Pn).strName & ".jpg") Then
            PictureBoxProf.ImageLocation = Homedir & "\Profiles\" & profiles(Pn).strName & ".jpg"

        ElseIf IO.File.Exists(Userdir & "\Profiles\" & profiles(Pn).strName & ".jpg") Then
            PictureBoxProf.ImageLocation = Userdir & "\Profiles\" & profiles(Pn).strName & ".jpg"

        Else
            PictureBoxProf.Image = My.Resources.k800
        End If
    End Sub

    Private Sub TextVidResX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextVidResX.TextChanged

    End Sub

    Private Sub TextVidResY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextVidResY.TextChanged

    End Sub

    Private Sub TextVidFps_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextVidFps.TextChanged

    End Sub

    ''' <summary>
    ''' Each edit of the split time is saved straight away once initialisation is done.
    ''' </summary>
    Private Sub TextSplitTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextSplitTime.TextChanged

        If bPrefsInit Then UpdatePrefs()

    End Sub

#End Region

#Region " Profile Buttons "

    Private Sub ButtonExportProf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExportProf.Click

        SaveProfile()

    End Sub

    ''' <summary>
    ''' Copies a chosen .m3p file into the user Profiles folder under its own file name.
    ''' </summary>
    Private Sub ButtonImportProf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImportProf.Click

        Dim fi As IO.FileInfo

        OpenFileDialog1.Title = "Import an encoding profile"
        OpenFileDialog1.Filter = "M3 Encoding Profiles (*.m3p) |*.m3p"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.FileName = ""

        OpenFileDialog1.ShowDialog()

        If OpenFileDialog1.FileName <> Nothing Then

            If OpenFileDialog1.CheckFileExists Then

                fi = My.Computer.FileSystem.GetFileInfo(OpenFileDialog1.FileName)

                ' An existing profile file of the same name is never overwritten; the user is
                ' asked to rename instead.
                If Not IO.File.Exists(Userdir & "\Profiles\" & fi.Name) Then

                    FileCopy(OpenFileDialog1.FileName, Userdir & "\Profiles\" & fi.Name)
                    ' The list is reloaded to show the imported profile, as after the editor.
                    PopulateProfiles()

                Else

                    MsgBox("That profile name already exists in your M3 user directory.  Try renaming the profile.", MsgBoxStyle.Exclamation)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears the selection and shows the general settings, using -1 for no file.
    ''' </summary>
    Private Sub ButtonDeselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeselect.Click

        ListBoxFiles.SelectedIndex = -1
        ShowPrefs(-1)

    End Sub

#End Region

End Class
