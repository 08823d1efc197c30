Public Class StartTests
    ''' <summary>
    ''' A user folder where the Nero encoder is installed and the preferences are as a first start
    ''' leaves them, so a start raises no prompt of its own.
    ''' </summary>
    Private Shared Function PreparedHome() As String
        Dim home As String = Path.Combine(Path.GetTempPath(), "m3home-" & Guid.NewGuid.ToString("N"))
        Dim userdir As String = Path.Combine(home, ".config", "M3")
        Directory.CreateDirectory(Path.Combine(userdir, "Nero"))
        File.Copy(Path.Combine(Environment.GetEnvironmentVariable("M3_STUBS"), "nero", "neroAacEnc.exe"), Path.Combine(userdir, "Nero", "neroAacEnc.exe"))
        SetShared("Userdir", userdir & "\")
        Dim prefs As New M3.M3.Preferences
        prefs.strOutPath = Path.Combine(home, "out")
        prefs.strTempPath = Path.Combine(home, "temp")
        prefs.iProfile = 1
        prefs.iVideoBitrate = 325
        prefs.iVideoAudBitrate = 96
        prefs.iMusicBitrate = 128
        prefs.iMusicNormalDb = 95
        prefs.i2PassMax = 115
        prefs.SavePrefs()
        Return home
    End Function

    ''' <summary>Runs M3.exe as the start script does, in the given home folder.</summary>
    Private Shared Function StartM3(ByVal home As String, ByVal proxy As String) As Diagnostics.Process
        Dim psi As New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "M3.exe") & """")
        psi.UseShellExecute = False
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables("http_proxy") = proxy
        psi.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        Return Diagnostics.Process.Start(psi)
    End Function

    ''' <summary>Waits until a visible top-level window's name contains the text.</summary>
    Private Shared Function WaitForWindow(ByVal text As String, ByVal m3 As Diagnostics.Process) As String
        For i As Integer = 1 To 120
            Threading.Thread.Sleep(500)
            If XWindows().Contains(text) OrElse m3.HasExited Then Exit For
        Next
        Threading.Thread.Sleep(1000)
        Return XWindows().Trim()
    End Function

    <Fact>
    Public Sub MainWindowOpensWithoutPrompts()
        Dim home As String = PreparedHome()
        Using m3 As Diagnostics.Process = StartM3(home, "")
            Try
                Assert.Equal("M³ - Movies & Music for your Mobile - v0.898", WaitForWindow("v0.898", m3))
                Assert.True(File.Exists(Path.Combine(home, ".config", "M3", "RunVobSub.exe")))
            Finally
                If Not m3.HasExited Then m3.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With the update server stand-in offering 899, the start asks; Yes, then No to the automatic
    ''' download, opens the installer's address in the browser and closes M3; Yes, then Yes,
    ''' downloads the installer and runs it as M3 closes.
    ''' </summary>
    <Fact>
    Public Sub NewerVersionIsOfferedOpenedInTheBrowserOrInstalled()
        For Each automatic As Boolean In {False, True}
            Dim home As String = PreparedHome()
            Using server As Diagnostics.Process = Diagnostics.Process.Start("python3", """" & Path.Combine(Environment.GetEnvironmentVariable("M3_STUBS"), "update", "server") & """ 899 8932"),
                  m3 As Diagnostics.Process = StartM3(home, "http://127.0.0.1:8932")
                Try
                    Assert.Contains("M³ Updater", WaitForWindow("Updater", m3))
                    ' With no window manager keys go to the window under the pointer: the message
                    ' boxes stand in the middle of the screen.
                    Run("xdotool", "mousemove 640 512 key Return")
                    Assert.Contains("M3", WaitForWindow("M3", m3).Split(CChar(vbLf)))
                    Run("xdotool", If(automatic, "mousemove 640 512 key Return", "mousemove 640 512 key Tab Return"))
                    Assert.True(m3.WaitForExit(20000), "M3 closes for the update")
                    If automatic Then
                        Assert.StartsWith("installer ran: " & Path.GetTempPath(), File.ReadAllText(Path.Combine(home, "m3-installer.log")))
                    Else
                        Assert.Equal("http://updates.example/w900i/m3-setup.exe", File.ReadAllText(Path.Combine(home, "m3-browser.log")).Trim())
                    End If
                Finally
                    If Not m3.HasExited Then m3.Kill()
                    server.Kill()
                End Try
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The first start's automatic install of the Nero encoder: Yes to the install, DialogNero's
    ''' browser shows Nero's page (from the server stand-in, through the proxy) and a click on its
    ''' zip link gives the zip's address; DialogDL downloads it and the encoder is installed from it.
    ''' </summary>
    <Fact>
    Public Sub NeroEncoderIsDownloadedAndInstalled()
        Dim dir As String = NewUserdir()
        SetShared("Homedir", AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
        If File.Exists(Path.GetTempPath() & "m3-version.txt") Then File.Delete(Path.GetTempPath() & "m3-version.txt")
        Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Using server As Diagnostics.Process = Diagnostics.Process.Start("python3", """" & Path.Combine(Environment.GetEnvironmentVariable("M3_STUBS"), "update", "server") & """ 899 8933")
            Try
                ' As http_proxy leads M3's requests under the start script.
                Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:8933")
                AnswerDialog(Of M3.DialogNero)(Sub(d) ClickLink(d, "NeroDigitalAudio.zip"))
                CheckNeroAnsweringYes()
                Assert.True(File.Exists(Path.Combine(dir, "Nero", "neroAacEnc.exe")))
            Finally
                Net.WebRequest.DefaultWebProxy = proxy
                server.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Yes to the install with Nero's page out of reach: DialogNero can be closed, and the start
    ''' goes on without the encoder instead of asking again.
    ''' </summary>
    <Fact>
    Public Sub NeroPageOutOfReachLetsTheStartGoOn()
        Dim dir As String = NewUserdir()
        SetShared("Homedir", AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
        Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Dim closable As Boolean
        Try
            Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:8939")
            AnswerDialog(Of M3.DialogNero)(Sub(d)
                                               For i As Integer = 1 To 100
                                                   OnUI(d, Sub() closable = d.ControlBox)
                                                   If closable Then Exit For
                                                   Threading.Thread.Sleep(100)
                                               Next
                                               OnUI(d, Sub() d.Close())
                                           End Sub)
            CheckNeroAnsweringYes()
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        Assert.True(closable, "the dialog gets its close button")
        Assert.False(File.Exists(Path.Combine(dir, "Nero", "neroAacEnc.exe")))
    End Sub

    ''' <summary>The first start's encoder check, answering Yes to its question.</summary>
    Private Shared Sub CheckNeroAnsweringYes()
        ' The question is a message box titled M3, in the middle of the screen; Return answers Yes.
        Dim yes As New Threading.Thread(Sub()
                                            If WaitForWindow("M3", Diagnostics.Process.GetCurrentProcess()).Split(CChar(vbLf)).Contains("M3") Then Run("xdotool", "mousemove 640 512 key Return")
                                        End Sub)
        yes.IsBackground = True
        yes.Start()
        Dim form As New M3.M3
        RunFor(60, Sub()
                       form.createUserDirs()
                       form.CheckNero()
                   End Sub)
    End Sub

    ''' <summary>
    ''' Clicks with the pointer, as a user does, the link whose address ends with the text on the
    ''' page that DialogNero's browser shows, once the browser shows it.
    ''' </summary>
    Private Shared Sub ClickLink(ByVal d As M3.DialogNero, ByVal ending As String)
        For i As Integer = 1 To 100
            Dim where As Drawing.Point = Nothing
            OnUI(d, Sub()
                        For Each link As LinkLabel In d.WebBrowser1.Controls
                            If link.Visible AndAlso CStr(link.Links(0).LinkData).EndsWith(ending) Then where = link.PointToScreen(New Drawing.Point(5, link.Height \ 2))
                        Next
                    End Sub)
            If Not where.IsEmpty Then
                Run("xdotool", "mousemove " & where.X & " " & where.Y & " click 1")
                Exit Sub
            End If
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>The names of the visible top-level windows, one a line.</summary>
    Private Shared Function XWindows() As String
        Return Run("sh", "-c ""for w in $(xdotool search --onlyvisible --maxdepth 1 --name .); do xdotool getwindowname $w; done""")
    End Function
End Class
