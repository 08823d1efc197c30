''' <summary>
''' Opens the preview dialog from the main form and checks what its two media players do.
''' AnswerDialog is set up before ButtonPreview_Click runs, because the click blocks while the
''' dialog is open. The answer runs on the watcher thread, records its findings in local flags and
''' closes the dialog, and the asserts follow once the click returns. The second test checks when
''' the Preview button is enabled.
''' </summary>
Public Class PreviewTests
    <Fact>
    Public Sub PreviewPlaysPausesSeeksAndCloses()
        Dim form As M3.M3 = NewForm()
        AddFiles(form, MakeMedia("xvid-mp3.avi", 8, "-c:v mpeg4 -vtag XVID -b:v 800k -c:a libmp3lame -b:a 128k"))
        RunFor(60, Sub() form.ListBoxFiles.SelectedIndex = 0)
        Dim playing, paused, together, seeked As Boolean
        Dim label As String = ""
        Dim dialog As M3.DialogPreview = Nothing
        AnswerDialog(Of M3.DialogPreview)(
            Sub(d)
                dialog = d
                Dim outp As AxWMPLib.AxWindowsMediaPlayer = d.AxWindowsMediaPlayerOut, src As AxWMPLib.AxWindowsMediaPlayer = d.AxWindowsMediaPlayerSrc
                ' After 1.5 s the output player should be past 0.5 s while the source player has
                ' not moved.
                Threading.Thread.Sleep(1500)
                playing = outp.Ctlcontrols.currentPosition > 0.5 AndAlso src.Ctlcontrols.currentPosition < 0.05
                label = d.LabelTime.Text
                OnUI(d, Sub() d.ButtonPause.PerformClick())
                ' The position read right after Pause must be unchanged 0.5 s later.
                Dim pos As Double = outp.Ctlcontrols.currentPosition
                Threading.Thread.Sleep(500)
                paused = outp.Ctlcontrols.currentPosition = pos
                OnUI(d, Sub() d.CheckBoxEnableSrc.Checked = True)
                Threading.Thread.Sleep(500)
                ' Enabling the source must bring it within 0.2 s of the output's position.
                together = src.Ctlcontrols.currentPosition > 0.3 AndAlso Math.Abs(src.Ctlcontrols.currentPosition - outp.Ctlcontrols.currentPosition) < 0.2
                OnUI(d, Sub()
                            d.TrackBarSkip.Value = 5
                            ' Setting Value does not raise Scroll, so OnScroll is invoked through
                            ' reflection, as a drag would raise it.
                            GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d.TrackBarSkip, {EventArgs.Empty})
                        End Sub)
                seeked = outp.Ctlcontrols.currentPosition >= 5 AndAlso src.Ctlcontrols.currentPosition >= 5
                OnUI(d, Sub() d.Close())
            End Sub)
        RunFor(60, Sub() Click(form, "ButtonPreview_Click"))
        Assert.True(playing, "the output plays, the source waits")
        ' Either 00:01 or 00:02 is accepted after about 1.5 s of playback.
        Assert.Matches("^00:0[1-2]$", label)
        Assert.True(paused, "Pause stops the output")
        Assert.True(together, "enable source keeps the source in step")
        Assert.True(seeked, "the seek bar moves both")
        ' Both worker threads are read from the dialog's private fields and must end within 2 s of
        ' the dialog closing.
        For Each worker As String In {"wmpwatchthread", "wmpthread"}
            Dim t As Threading.Thread = CType(GetType(M3.DialogPreview).GetField(worker, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), Threading.Thread)
            Assert.True(t.Join(2000), worker & " ends with the dialog")
        Next
    End Sub

    <Fact>
    Public Sub PreviewIsOfferedForVideoOnly()
        Dim form As M3.M3 = NewForm()
        AddFiles(form, MakeMedia("xvid-mp3.avi", 8, "-c:v mpeg4 -vtag XVID -b:v 800k -c:a libmp3lame -b:a 128k"), MakeTone("plain.wav", ""))
        RunFor(60, Sub() form.ListBoxFiles.SelectedIndex = 0)
        Assert.True(form.ButtonPreview.Enabled)
        ' A click on the music file selects it in place of the video in one step, as a list with
        ' single selection changes it.
        form.ListBoxFiles.SelectionMode = SelectionMode.One
        RunFor(60, Sub() form.ListBoxFiles.SelectedIndex = 1)
        Assert.False(form.ButtonPreview.Enabled)
    End Sub
End Class
