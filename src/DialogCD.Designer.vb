<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogCD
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
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.LabelDrive = New System.Windows.Forms.Label
        Me.ComboDrive = New System.Windows.Forms.ComboBox
        Me.ButtonRead = New System.Windows.Forms.Button
        Me.LabelArtist = New System.Windows.Forms.Label
        Me.TextArtist = New System.Windows.Forms.TextBox
        Me.LabelAlbum = New System.Windows.Forms.Label
        Me.TextAlbum = New System.Windows.Forms.TextBox
        Me.ListTracks = New System.Windows.Forms.CheckedListBox
        Me.LabelTitle = New System.Windows.Forms.Label
        Me.TextTitle = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OK_Button.Location = New System.Drawing.Point(208, 332)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 6
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(281, 332)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 7
        Me.Cancel_Button.Text = "Cancel"
        '
        'LabelDrive
        '
        Me.LabelDrive.AutoSize = True
        Me.LabelDrive.Location = New System.Drawing.Point(12, 15)
        Me.LabelDrive.Name = "LabelDrive"
        Me.LabelDrive.Size = New System.Drawing.Size(55, 13)
        Me.LabelDrive.Text = "CD drive:"
        '
        'ComboDrive
        '
        Me.ComboDrive.Location = New System.Drawing.Point(80, 12)
        Me.ComboDrive.Name = "ComboDrive"
        Me.ComboDrive.Size = New System.Drawing.Size(195, 21)
        Me.ComboDrive.TabIndex = 0
        '
        'ButtonRead
        '
        Me.ButtonRead.Location = New System.Drawing.Point(281, 11)
        Me.ButtonRead.Name = "ButtonRead"
        Me.ButtonRead.Size = New System.Drawing.Size(67, 23)
        Me.ButtonRead.TabIndex = 1
        Me.ButtonRead.Text = "Read"
        '
        'LabelArtist
        '
        Me.LabelArtist.AutoSize = True
        Me.LabelArtist.Location = New System.Drawing.Point(12, 45)
        Me.LabelArtist.Name = "LabelArtist"
        Me.LabelArtist.Size = New System.Drawing.Size(33, 13)
        Me.LabelArtist.Text = "Artist:"
        '
        'TextArtist
        '
        Me.TextArtist.Location = New System.Drawing.Point(80, 42)
        Me.TextArtist.Name = "TextArtist"
        Me.TextArtist.Size = New System.Drawing.Size(268, 20)
        Me.TextArtist.TabIndex = 2
        '
        'LabelAlbum
        '
        Me.LabelAlbum.AutoSize = True
        Me.LabelAlbum.Location = New System.Drawing.Point(12, 71)
        Me.LabelAlbum.Name = "LabelAlbum"
        Me.LabelAlbum.Size = New System.Drawing.Size(39, 13)
        Me.LabelAlbum.Text = "Album:"
        '
        'TextAlbum
        '
        Me.TextAlbum.Location = New System.Drawing.Point(80, 68)
        Me.TextAlbum.Name = "TextAlbum"
        Me.TextAlbum.Size = New System.Drawing.Size(268, 20)
        Me.TextAlbum.TabIndex = 3
        '
        'ListTracks
        '
        Me.ListTracks.FormattingEnabled = True
        Me.ListTracks.Location = New System.Drawing.Point(15, 98)
        Me.ListTracks.Name = "ListTracks"
        Me.ListTracks.Size = New System.Drawing.Size(333, 184)
        Me.ListTracks.TabIndex = 4
        '
        'LabelTitle
        '
        Me.LabelTitle.AutoSize = True
        Me.LabelTitle.Location = New System.Drawing.Point(12, 298)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(60, 13)
        Me.LabelTitle.Text = "Track title:"
        '
        'TextTitle
        '
        Me.TextTitle.Location = New System.Drawing.Point(80, 295)
        Me.TextTitle.Name = "TextTitle"
        Me.TextTitle.Size = New System.Drawing.Size(268, 20)
        Me.TextTitle.TabIndex = 5
        '
        'DialogCD
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(360, 367)
        Me.Controls.Add(Me.TextTitle)
        Me.Controls.Add(Me.LabelTitle)
        Me.Controls.Add(Me.ListTracks)
        Me.Controls.Add(Me.TextAlbum)
        Me.Controls.Add(Me.LabelAlbum)
        Me.Controls.Add(Me.TextArtist)
        Me.Controls.Add(Me.LabelArtist)
        Me.Controls.Add(Me.ButtonRead)
        Me.Controls.Add(Me.ComboDrive)
        Me.Controls.Add(Me.LabelDrive)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogCD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Music CD..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LabelDrive As System.Windows.Forms.Label
    Friend WithEvents ComboDrive As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonRead As System.Windows.Forms.Button
    Friend WithEvents LabelArtist As System.Windows.Forms.Label
    Friend WithEvents TextArtist As System.Windows.Forms.TextBox
    Friend WithEvents LabelAlbum As System.Windows.Forms.Label
    Friend WithEvents TextAlbum As System.Windows.Forms.TextBox
    Friend WithEvents ListTracks As System.Windows.Forms.CheckedListBox
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents TextTitle As System.Windows.Forms.TextBox
End Class
