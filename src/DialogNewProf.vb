''' <summary>
''' Asks for a name for a new encoding profile and keeps it in the Shared strName, which profilename
''' reads back after the dialog closes.
''' </summary>
Public Class DialogNewProf

    Public Shared strName As String

    Public Property profilename() As String
        Get
            Return strName
        End Get
        
        Set(ByVal value As String)

        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' An empty name keeps the dialog open with a warning, and no result is set.
        If (TextBoxName.Text) <> "" Then
            strName = TextBoxName.Text
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("You need to name the new encoding profile.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TextBoxName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxName.KeyPress

        ' Only letters, numbers and control keys such as Backspace get through. Any other typed
        ' key, including space, is swallowed, so a typed name holds only letters and numbers.
        If Not Char.IsLetter(e.KeyChar) And _
            Not Char.IsControl(e.KeyChar) And _
            Not Char.IsNumber(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

End Class
