' Shows help.txt from the application's folder in a text box when the dialog loads.
Imports System.IO

Public Class DialogHelp
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub DialogHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ReadAllLines takes a relative path, so the current directory is moved first.
        ChDir(My.Application.Info.DirectoryPath)
        TextBox1.Lines = File.ReadAllLines("help.txt")
    End Sub
End Class
