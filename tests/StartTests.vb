Public Class StartTests
    ''' <summary>
    ''' Runs M3.exe as the start script does, on a user folder where the Nero encoder is installed
    ''' and the preferences are of this version, and waits for the main window's title, which
    ''' M3_Shown sets after the profiles, preferences and dependency checks.
    ''' </summary>
    <Fact>
    Public Sub MainWindowOpensWithoutPrompts()
        Dim home As String = Path.Combine(Path.GetTempPath(), "m3home-" & Guid.NewGuid.ToString("N"))
        Dim userdir As String = Path.Combine(home, ".config", "M3")
        Directory.CreateDirectory(Path.Combine(userdir, "Nero"))
        File.Copy(Path.Combine(Environment.GetEnvironmentVariable("M3_STUBS"), "nero", "neroAacEnc.exe"), Path.Combine(userdir, "Nero", "neroAacEnc.exe"))
        ' Preferences as a first start leaves them.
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

        Dim psi As New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "M3.exe") & """")
        psi.UseShellExecute = False
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        Using m3 As Diagnostics.Process = Diagnostics.Process.Start(psi)
            Try
                Dim windows As String = ""
                For i As Integer = 1 To 120
                    Threading.Thread.Sleep(500)
                    windows = XWindows()
                    If windows.Contains("v0.898") OrElse m3.HasExited Then Exit For
                Next
                Threading.Thread.Sleep(2000)
                Assert.Equal("M³ - Movies & Music for your Mobile - v0.898", XWindows().Trim())
                Assert.True(File.Exists(Path.Combine(userdir, "RunVobSub.exe")))
            Finally
                If Not m3.HasExited Then m3.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>The names of the visible top-level windows, one a line.</summary>
    Private Shared Function XWindows() As String
        Dim psi As New Diagnostics.ProcessStartInfo("sh", "-c ""for w in $(xdotool search --onlyvisible --maxdepth 1 --name .); do xdotool getwindowname $w; done""")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Diagnostics.Process = Diagnostics.Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s
        End Using
    End Function
End Class
