''' <summary>
''' Previews two media files side by side: an output player, kept muted, and a source player, whose
''' paths come from M3.GetPreviewOut and M3.GetPreviewSrc when the form loads. Load then starts two
''' background threads. One configures and loads both players once. The other polls every 100 ms to
''' copy the output player's position into the time label and the seek bar. Play, pause, the seek
''' bar and the source checkbox move both players together, keeping the source at the output's or
''' the bar's position, and closing stops both players and aborts both threads.
''' </summary>
Public Class DialogPreview
    Shared Outurl As String
    ''' <summary>
    ''' Created with the form and started once in Load; a thread cannot be restarted, so each dialog
    ''' instance runs its own pair.
    ''' </summary>
    Dim wmpwatchthread As New System.Threading.Thread(AddressOf wmpwatch)
    Dim wmpthread As New System.Threading.Thread(AddressOf wmplaunch)
    Shared Srcurl As String
    Private Sub DialogPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Outurl = M3.GetPreviewOut()
        Srcurl = M3.GetPreviewSrc()
        ' Both worker threads hand what they read and set on the players and controls to the
        ' dialog's thread (Invoke).
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        wmpthread.Start()
        wmpwatchthread.Start()
    End Sub
    Public Sub wmplaunch()
        System.Threading.Thread.Sleep(100)
        Invoke(New MethodInvoker(Sub()
                                     AxWindowsMediaPlayerOut.stretchToFit = True
                                     ' Only the source player is audible; the output stays at
                                     ' volume 0 even when both play.
                                     AxWindowsMediaPlayerOut.settings.volume = 0
                                     AxWindowsMediaPlayerOut.URL = Outurl
                                     AxWindowsMediaPlayerSrc.stretchToFit = True
                                     AxWindowsMediaPlayerSrc.settings.volume = 100
                                     AxWindowsMediaPlayerSrc.URL = Srcurl
                                     ' Setting URL starts playback by default, so the source is
                                     ' paused at once and plays only through Play or the checkbox.
                                     AxWindowsMediaPlayerSrc.Ctlcontrols.pause()
                                 End Sub))
    End Sub
    Public Sub wmpwatch()
        ' Captured by the lambda, so it keeps its value across ticks; once the output's position
        ' has passed 0 it stays True.
        Dim buttons As Boolean
        ' Never exits on its own; the thread ends only through Abort in FormClosing.
        While (1 = 1)

            System.Threading.Thread.Sleep(100)
            Invoke(New MethodInvoker(Sub()
                                         LabelTime.Text = AxWindowsMediaPlayerOut.Ctlcontrols.currentPositionString
                                         If AxWindowsMediaPlayerOut.Ctlcontrols.currentPosition > 0 Then
                                             buttons = True
                                             TrackBarSkip.Enabled = True
                                             ' The bar works in whole seconds; CInt rounds to the
                                             ' nearest, so a 125.6 s duration gives a Maximum of
                                             ' 126.
                                             TrackBarSkip.Maximum = CInt(AxWindowsMediaPlayerOut.currentMedia.duration)
                                             TrackBarSkip.Value = CInt(AxWindowsMediaPlayerOut.Ctlcontrols.currentPosition)
                                         End If
                                         ' Until playback has moved, both players are held at
                                         ' position 0 on every tick.
                                         If buttons = False Then
                                             AxWindowsMediaPlayerOut.Ctlcontrols.currentPosition = 0
                                             AxWindowsMediaPlayerSrc.Ctlcontrols.currentPosition = 0
                                         End If
                                     End Sub))
        End While

    End Sub

    Private Sub ButtonPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPlay.Click
        If CheckBoxEnableSrc.Checked = False Then
            AxWindowsMediaPlayerSrc.Ctlcontrols.pause()
        End If
        If CheckBoxEnableSrc.Checked = True Then
            ' The source jumps to the output's position first, so the two start in step.
            AxWindowsMediaPlayerSrc.Ctlcontrols.currentPosition = AxWindowsMediaPlayerOut.Ctlcontrols.currentPosition
            AxWindowsMediaPlayerSrc.Ctlcontrols.play()
        End If
        AxWindowsMediaPlayerOut.Ctlcontrols.play()
    End Sub

    Private Sub DialogPreview_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        AxWindowsMediaPlayerOut.Ctlcontrols.stop()
        AxWindowsMediaPlayerSrc.Ctlcontrols.stop()
        wmpwatchthread.Abort()
        wmpthread.Abort()
    End Sub

    Private Sub ButtonPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPause.Click
        AxWindowsMediaPlayerOut.Ctlcontrols.pause()
        AxWindowsMediaPlayerSrc.Ctlcontrols.pause()
    End Sub

    ''' <summary>
    ''' Empty handler; seeking happens in the Scroll handler below.
    ''' </summary>
    Private Sub TrackBarSkip_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBarSkip.MouseUp

    End Sub

    Private Sub TrackBarSkip_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarSkip.Scroll
        ' Both players seek to the bar's value in seconds.
        AxWindowsMediaPlayerOut.Ctlcontrols.currentPosition = TrackBarSkip.Value
        AxWindowsMediaPlayerSrc.Ctlcontrols.currentPosition = TrackBarSkip.Value

    End Sub

    Private Sub CheckBoxEnableSrc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEnableSrc.CheckedChanged
        If CheckBoxEnableSrc.Checked = False Then
            AxWindowsMediaPlayerSrc.Ctlcontrols.pause()
        End If
        If CheckBoxEnableSrc.Checked = True Then
            ' Enabling the source pauses both players, moves both to the bar's position, then
            ' restarts both, even if they were paused before.
            AxWindowsMediaPlayerOut.settings.volume = 0
            AxWindowsMediaPlayerSrc.Ctlcontrols.pause()
            AxWindowsMediaPlayerOut.Ctlcontrols.pause()
            AxWindowsMediaPlayerSrc.Ctlcontrols.currentPosition = TrackBarSkip.Value
            AxWindowsMediaPlayerOut.Ctlcontrols.currentPosition = AxWindowsMediaPlayerSrc.Ctlcontrols.currentPosition
            AxWindowsMediaPlayerSrc.Ctlcontrols.play()
            AxWindowsMediaPlayerOut.Ctlcontrols.play()
        End If
    End Sub

End Class
