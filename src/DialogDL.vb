Imports System.Net

Public Class DialogDL
    Shared bDoneDL As Boolean
    Shared bNeroDL As Boolean
    ''' <summary>
    ''' These shared values pass from getfile to downloadfile, so uriUpdate and strFile must be set
    ''' before the download thread starts. bNeroDL picks the title text.
    ''' </summary>
    Shared uriUpdate As Uri
    Shared strFile As String

    Public Sub getfile()
        Dim strUrl As String = Nothing
        bDoneDL = False
        Dim length As Integer
        ' A version file in the temp folder selects the M³ update, and its second line (index 1)
        ' holds the installer's address. Otherwise the Nero AAC codec zip is fetched.
        If System.IO.File.Exists(System.IO.Path.GetTempPath + "\m3-version.txt") Then
            Dim lines As String() = System.IO.File.ReadAllLines(System.IO.Path.GetTempPath + "\m3-version.txt")
            strFile = System.IO.Path.GetTempPath + "\m3-update.exe"
            strUrl = lines(1)
            bNeroDL = False
        Else
            If System.IO.File.Exists(System.IO.Path.GetTempPath + "\nerourl.txt") Then
                ' The address as CheckNero writes it: the one the browser gave.
                strUrl = System.IO.File.ReadAllText(System.IO.Path.GetTempPath + "\nerourl.txt")
            End If

            strFile = System.IO.Path.GetTempPath + "\neroaacenc.zip"
            bNeroDL = True
        End If

        ' This first request only reads the headers to get the size. Its body is never read, and
        ' downloadfile fetches the file separately through WebClient.
        Dim reqFile = CType(WebRequest.Create(strUrl), HttpWebRequest)
        Dim resFile As HttpWebResponse
        Try
            resFile = CType(reqFile.GetResponse(), HttpWebResponse)
        Catch ex As WebException
            ' Nothing to download: the dialog closes and the caller finds no file.
            Invoke(New MethodInvoker(AddressOf Close))
            Exit Sub
        End Try
        ' Polls every 100 ms until the response carries a status description.
        Do While resFile.StatusDescription = ""
            Threading.Thread.Sleep(100)
        Loop

        uriUpdate = New Uri(strUrl)
        length = CInt(resFile.ContentLength)
        resFile.Close()
        ' The dialog's controls change on its own thread (Mono's WinForms is not thread-safe).
        ' A server that gives no length (-1) leaves the bar as it is.
        If length > 0 Then Invoke(New MethodInvoker(Sub() ProgressBar1.Maximum = length))

        Dim thread As Threading.Thread = New Threading.Thread(AddressOf downloadfile)
        thread.Start()

        ' Waits until the downloader has created the target file, or has ended without creating
        ' it.
        Do While Not System.IO.File.Exists(strFile) AndAlso thread.IsAlive
            Threading.Thread.Sleep(100)
        Loop

        Dim file = My.Computer.FileSystem.GetFileInfo(strFile)

        ' While the downloader runs, the file's size is checked every 50 ms and drives the bar and
        ' the title. For example, 500,000 of 2,000,000 bytes gives 500000 / 2000000 * 100 = 25,
        ' shown as "25%".
        Do While thread.IsAlive
            ' With an unknown length (-1) this check never passes, so the loop only waits for the
            ' thread to end.
            If file.Length < length Then
                Threading.Thread.Sleep(50)
                file = My.Computer.FileSystem.GetFileInfo(strFile)
                Invoke(New MethodInvoker(Sub()
                                             ProgressBar1.Value = CInt(file.Length)
                                             Dim percentage As Integer = Convert.ToInt32(ProgressBar1.Value / length * 100)
                                             If Not bNeroDL Then
                                                 Me.Text = "Downloading M³ Update: " & percentage & "%"
                                             End If
                                             If bNeroDL Then
                                                 Me.Text = "Downloading Nero AAC Codec: " & percentage & "%"
                                             End If
                                             Me.Update()
                                         End Sub))
            End If
        Loop

        bDoneDL = True
        Invoke(New MethodInvoker(AddressOf Close))
    End Sub

    Public Sub downloadfile()
        Dim client As New System.Net.WebClient()
        Try
            ' A WebException ends the thread quietly, and getfile's loops then see the thread gone
            ' and close the dialog.
            client.DownloadFile(uriUpdate, strFile)
        Catch ex As WebException
        End Try
        client.Dispose()
    End Sub

    Private Sub DialogDL_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' getfile blocks while it polls, so it runs on its own thread and the Shown handler can
        ' return at once.
        Dim thread As Threading.Thread = New Threading.Thread(AddressOf getfile)
        Control.CheckForIllegalCrossThreadCalls = False
        thread.Start()
    End Sub
End Class
