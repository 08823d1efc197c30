''' <summary>
''' Lets the user pick a DVD folder and keeps it only if it holds at least one VTS_*.IFO file. The
''' browse handler checks the chosen folder and, on success, shows it and stores it in a Shared
''' field that getDVDpath returns, so the value outlives this dialog instance. OK and Cancel only
''' set DialogResult and close.
''' </summary>
Public Class DialogDVDpath
    Private Shared DVDpath As String

    Public ReadOnly Property getDVDpath() As String
        Get
            Return DVDpath
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        Dim filedir As String
        Dim dvdfiles() As IO.FileInfo

        Dim path As IO.DirectoryInfo

        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.ShowDialog()

        If FolderBrowserDialog1.SelectedPath <> "" Then
            filedir = FolderBrowserDialog1.SelectedPath

            dvdfiles = Nothing
            path = Nothing

            ' Any error while reading the folder leaves dvdfiles as Nothing, so the folder is
            ' rejected through the message below instead of throwing.
            Try
                path = New IO.DirectoryInfo(filedir)
                dvdfiles = path.GetFiles("VTS_*.IFO")
            Catch ex As Exception
            End Try

            If dvdfiles IsNot Nothing AndAlso dvdfiles.Length <> 0 Then
                TextBoxDVDPath.Text = filedir
                DVDpath = filedir
            Else
                MsgBox("There are no IFO files in that folder; it does not appear to contain any valid DVD files.", MsgBoxStyle.Critical)
            End If

        End If

    End Sub

End Class
