<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogDVD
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
        Me.LabelTitles = New System.Windows.Forms.Label
        Me.ListTitles = New System.Windows.Forms.CheckedListBox
        Me.LabelAudio = New System.Windows.Forms.Label
        Me.ComboAudio = New System.Windows.Forms.ComboBox
        Me.CheckSubs = New System.Windows.Forms.CheckBox
        Me.ComboSubs = New System.Windows.Forms.ComboBox
        Me.CheckCSS = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OK_Button.Location = New System.Drawing.Point(208, 302)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 6
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(281, 302)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 7
        Me.Cancel_Button.Text = "Cancel"
        '
        'LabelTitles
        '
        Me.LabelTitles.AutoSize = True
        Me.LabelTitles.Location = New System.Drawing.Point(12, 9)
        Me.LabelTitles.Name = "LabelTitles"
        Me.LabelTitles.Size = New System.Drawing.Size(236, 13)
        Me.LabelTitles.TabIndex = 8
        Me.LabelTitles.Text = "Tick the titles to convert (select one to set it up):"
        '
        'ListTitles
        '
        Me.ListTitles.FormattingEnabled = True
        Me.ListTitles.Location = New System.Drawing.Point(15, 28)
        Me.ListTitles.Name = "ListTitles"
        Me.ListTitles.Size = New System.Drawing.Size(333, 154)
        Me.ListTitles.TabIndex = 0
        '
        'LabelAudio
        '
        Me.LabelAudio.AutoSize = True
        Me.LabelAudio.Location = New System.Drawing.Point(12, 195)
        Me.LabelAudio.Name = "LabelAudio"
        Me.LabelAudio.Size = New System.Drawing.Size(37, 13)
        Me.LabelAudio.TabIndex = 9
        Me.LabelAudio.Text = "Audio:"
        '
        'ComboAudio
        '
        Me.ComboAudio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAudio.Location = New System.Drawing.Point(100, 192)
        Me.ComboAudio.Name = "ComboAudio"
        Me.ComboAudio.Size = New System.Drawing.Size(248, 21)
        Me.ComboAudio.TabIndex = 1
        '
        'CheckSubs
        '
        Me.CheckSubs.AutoSize = True
        Me.CheckSubs.Location = New System.Drawing.Point(15, 224)
        Me.CheckSubs.Name = "CheckSubs"
        Me.CheckSubs.Size = New System.Drawing.Size(72, 17)
        Me.CheckSubs.TabIndex = 2
        Me.CheckSubs.Text = "Subtitles:"
        '
        'ComboSubs
        '
        Me.ComboSubs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSubs.Location = New System.Drawing.Point(100, 222)
        Me.ComboSubs.Name = "ComboSubs"
        Me.ComboSubs.Size = New System.Drawing.Size(248, 21)
        Me.ComboSubs.TabIndex = 3
        '
        'CheckCSS
        '
        Me.CheckCSS.AutoSize = True
        Me.CheckCSS.Location = New System.Drawing.Point(15, 256)
        Me.CheckCSS.Name = "CheckCSS"
        Me.CheckCSS.Size = New System.Drawing.Size(190, 17)
        Me.CheckCSS.TabIndex = 4
        Me.CheckCSS.Text = "The disc is CSS protected"
        '
        'DialogDVD
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(360, 337)
        Me.Controls.Add(Me.CheckCSS)
        Me.Controls.Add(Me.ComboSubs)
        Me.Controls.Add(Me.CheckSubs)
        Me.Controls.Add(Me.ComboAudio)
        Me.Controls.Add(Me.LabelAudio)
        Me.Controls.Add(Me.ListTitles)
        Me.Controls.Add(Me.LabelTitles)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogDVD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add DVD Title..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LabelTitles As System.Windows.Forms.Label
    Friend WithEvents ListTitles As System.Windows.Forms.CheckedListBox
    Friend WithEvents LabelAudio As System.Windows.Forms.Label
    Friend WithEvents ComboAudio As System.Windows.Forms.ComboBox
    Friend WithEvents CheckSubs As System.Windows.Forms.CheckBox
    Friend WithEvents ComboSubs As System.Windows.Forms.ComboBox
    Friend WithEvents CheckCSS As System.Windows.Forms.CheckBox
End Class
