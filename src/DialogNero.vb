Public Class DialogNero

    Private strUrl As String
    ' The title of the page showing: Mono's browser drops its Document before Navigating.
    Private strTitle As String
    Private Shared homedir As String = CurDir()

    ''' <summary>
    ''' With no control box the dialog has no close button while Nero's page shows; it ends
    ''' through one of the two links handled in Navigating. Another page, or none, gives it one.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ControlBox = False
    End Sub

    Public ReadOnly Property TheUrl() As String
        Get
            Return strUrl
        End Get
    End Property

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' The browser stays hidden unless the loaded page's title contains "Nero".
        strTitle = WebBrowser1.Document.Title
        If InStr(strTitle, "Nero", CompareMethod.Text) Then
            WebBrowser1.Visible = True
        Else
            ControlBox = True
        End If

        WebBrowser1.Document.Window.ScrollTo(235, 200)
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating

        If InStr(strTitle, "Nero", CompareMethod.Text) Then
            ' The zip link is not followed; its address is kept for TheUrl and the dialog closes
            ' with OK.
            If Not InStr(e.Url.AbsoluteUri, "NeroDigitalAudio.zip", CompareMethod.Text) = 0 Then
                strUrl = e.Url.AbsoluteUri
                e.Cancel = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If

            ' Following this page's link closes the dialog with Cancel.
            If Not InStr(e.Url.AbsoluteUri, "http://www.nero.com/nerodigital/eng/Nero_Digital_Audio.html", CompareMethod.Text) = 0 Then
                e.Cancel = True
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If

        End If
    End Sub

End Class
