<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogPreview))
        Me.AxWindowsMediaPlayerOut = New AxWMPLib.AxWindowsMediaPlayer
        Me.ButtonPlay = New System.Windows.Forms.Button
        Me.TrackBarSkip = New System.Windows.Forms.TrackBar
        Me.LabelTime = New System.Windows.Forms.Label
        Me.ButtonPause = New System.Windows.Forms.Button
        Me.AxWindowsMediaPlayerSrc = New AxWMPLib.AxWindowsMediaPlayer
        Me.CheckBoxEnableSrc = New System.Windows.Forms.CheckBox
        Me.LabelWarning = New System.Windows.Forms.Label
        CType(Me.AxWindowsMediaPlayerOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarSkip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxWindowsMediaPlayerSrc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxWindowsMediaPlayerOut
        '
        Me.AxWindowsMediaPlayerOut.Enabled = True
        Me.AxWindowsMediaPlayerOut.Location = New System.Drawing.Point(664, 104)
        Me.AxWindowsMediaPlayerOut.Name = "AxWindowsMediaPlayerOut"
        Me.AxWindowsMediaPlayerOut.OcxState = CType(resources.GetObject("AxWindowsMediaPlayerOut.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWindowsMediaPlayerOut.Size = New System.Drawing.Size(320, 240)
        Me.AxWindowsMediaPlayerOut.TabIndex = 1
        '
        'ButtonPlay
        '
        Me.ButtonPlay.Location = New System.Drawing.Point(662, 455)
        Me.ButtonPlay.Name = "ButtonPlay"
        Me.ButtonPlay.Size = New System.Drawing.Size(156, 37)
        Me.ButtonPlay.TabIndex = 2
        Me.ButtonPlay.Text = "Play"
        Me.ButtonPlay.UseVisualStyleBackColor = True
        '
        'TrackBarSkip
        '
        Me.TrackBarSkip.Enabled = False
        Me.TrackBarSkip.Location = New System.Drawing.Point(12, 504)
        Me.TrackBarSkip.Name = "TrackBarSkip"
        Me.TrackBarSkip.Size = New System.Drawing.Size(925, 45)
        Me.TrackBarSkip.TabIndex = 3
        Me.TrackBarSkip.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'LabelTime
        '
        Me.LabelTime.AutoSize = True
        Me.LabelTime.Location = New System.Drawing.Point(943, 510)
        Me.LabelTime.Name = "LabelTime"
        Me.LabelTime.Size = New System.Drawing.Size(10, 13)
        Me.LabelTime.TabIndex = 4
        Me.LabelTime.Text = "-"
        '
        'ButtonPause
        '
        Me.ButtonPause.Location = New System.Drawing.Point(832, 455)
        Me.ButtonPause.Name = "ButtonPause"
        Me.ButtonPause.Size = New System.Drawing.Size(150, 37)
        Me.ButtonPause.TabIndex = 5
        Me.ButtonPause.Text = "Pause"
        Me.ButtonPause.UseVisualStyleBackColor = True
        '
        'AxWindowsMediaPlayerSrc
        '
        Me.AxWindowsMediaPlayerSrc.Enabled = True
        Me.AxWindowsMediaPlayerSrc.Location = New System.Drawing.Point(12, 12)
        Me.AxWindowsMediaPlayerSrc.Name = "AxWindowsMediaPlayerSrc"
        Me.AxWindowsMediaPlayerSrc.OcxState = CType(resources.GetObject("AxWindowsMediaPlayerSrc.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWindowsMediaPlayerSrc.Size = New System.Drawing.Size(640, 480)
        Me.AxWindowsMediaPlayerSrc.TabIndex = 6
        '
        'CheckBoxEnableSrc
        '
        Me.CheckBoxEnableSrc.AutoSize = True
        Me.CheckBoxEnableSrc.Location = New System.Drawing.Point(662, 423)
        Me.CheckBoxEnableSrc.Name = "CheckBoxEnableSrc"
        Me.CheckBoxEnableSrc.Size = New System.Drawing.Size(276, 17)
        Me.CheckBoxEnableSrc.TabIndex = 7
        Me.CheckBoxEnableSrc.Text = "Enable roughly synchronised source movie playback."
        Me.CheckBoxEnableSrc.UseVisualStyleBackColor = True
        '
        'LabelWarning
        '
        Me.LabelWarning.AutoSize = True
        Me.LabelWarning.Location = New System.Drawing.Point(661, 347)
        Me.LabelWarning.Name = "LabelWarning"
        Me.LabelWarning.Size = New System.Drawing.Size(314, 13)
        Me.LabelWarning.TabIndex = 8
        Me.LabelWarning.Text = "This preview does not reflect bitrate choices or final video quality!"
        '
        'DialogPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(996, 536)
        Me.Controls.Add(Me.LabelWarning)
        Me.Controls.Add(Me.CheckBoxEnableSrc)
        Me.Controls.Add(Me.AxWindowsMediaPlayerSrc)
        Me.Controls.Add(Me.ButtonPause)
        Me.Controls.Add(Me.ButtonPlay)
        Me.Controls.Add(Me.LabelTime)
        Me.Controls.Add(Me.TrackBarSkip)
        Me.Controls.Add(Me.AxWindowsMediaPlayerOut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogPreview"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Video Processing Preview (everything -except- bitrates)"
        CType(Me.AxWindowsMediaPlayerOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarSkip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxWindowsMediaPlayerSrc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AxWindowsMediaPlayerOut As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents ButtonPlay As System.Windows.Forms.Button
    Friend WithEvents TrackBarSkip As System.Windows.Forms.TrackBar
    Friend WithEvents LabelTime As System.Windows.Forms.Label
    Friend WithEvents ButtonPause As System.Windows.Forms.Button
    Friend WithEvents AxWindowsMediaPlayerSrc As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents CheckBoxEnableSrc As System.Windows.Forms.CheckBox
    Friend WithEvents LabelWarning As System.Windows.Forms.Label
End Class
