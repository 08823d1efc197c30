' Stand-in for Windows Media Player's ActiveX control, which needs a Windows host. It shows a blank
' panel and keeps a play position that advances while playing and stops at the media's duration,
' read with ffprobe (for an AviSynth script, from the clip the script loads). Only the members
' DialogPreview uses.
Namespace WMPLib
    Public Class WMPSettings
        Public volume As Integer
    End Class

    Public Class WMPMedia
        Public duration As Double
    End Class

    Public Class WMPControls
        Friend media As WMPMedia
        Private dStart As Double
        Private clock As New Diagnostics.Stopwatch

        Public Property currentPosition() As Double
            Get
                Return Math.Min(dStart + clock.Elapsed.TotalSeconds, media.duration)
            End Get
            Set(ByVal value As Double)
                dStart = Math.Max(0, Math.Min(value, media.duration))
                If clock.IsRunning Then clock.Restart() Else clock.Reset()
            End Set
        End Property

        Public ReadOnly Property currentPositionString() As String
            Get
                Dim iPos As Integer = CInt(Math.Floor(currentPosition))
                Return (iPos \ 60).ToString("00") & ":" & (iPos Mod 60).ToString("00")
            End Get
        End Property

        Public Sub play()
            If currentPosition >= media.duration Then currentPosition = 0
            clock.Start()
        End Sub

        Public Sub pause()
            currentPosition = currentPosition
            clock.Reset()
        End Sub

        Public Sub [stop]()
            clock.Reset()
            dStart = 0
        End Sub
    End Class
End Namespace

Namespace AxWMPLib
    ''' <summary>
    ''' Draws only a black panel and no video or sound, unlike Windows Media Player's control, which
    ''' renders the media it opens.
    ''' </summary>
    Public Class AxWindowsMediaPlayer
        Inherits Windows.Forms.Panel
        Implements ComponentModel.ISupportInitialize

        Public stretchToFit As Boolean
        Public OcxState As Windows.Forms.AxHost.State
        Public ReadOnly settings As New WMPLib.WMPSettings
        Public ReadOnly currentMedia As New WMPLib.WMPMedia
        Public ReadOnly Ctlcontrols As New WMPLib.WMPControls
        Private strURL As String = ""

        Public Sub New()
            Ctlcontrols.media = currentMedia
            BackColor = Drawing.Color.Black
        End Sub

        ''' <summary>
        ''' Loading a file reads its duration and starts playing it, as the player does.
        ''' </summary>
        Public Property URL() As String
            Get
                Return strURL
            End Get
            Set(ByVal value As String)
                strURL = value
                Ctlcontrols.stop()
                currentMedia.duration = Duration(value)
                Ctlcontrols.play()
            End Set
        End Property

        Private Shared Function Duration(ByVal strFile As String) As Double
            If strFile.ToLower.EndsWith(".avs") AndAlso IO.File.Exists(strFile) Then
                Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(IO.File.ReadAllText(strFile), "(?:Source|QTInput)\(""([^""]+)""")
                If m.Success Then strFile = m.Groups(1).Value
            End If
            Dim psi As New Diagnostics.ProcessStartInfo("ffprobe", "-v error -show_entries format=duration -of csv=p=0 """ & strFile.Replace("\", "/") & """")
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            Try
                Using p As Diagnostics.Process = Diagnostics.Process.Start(psi)
                    Dim strOut As String = p.StandardOutput.ReadToEnd().Trim()
                    p.WaitForExit()
                    Return Double.Parse(strOut, Globalization.CultureInfo.InvariantCulture)
                End Using
            Catch ex As Exception
                ' When ffprobe fails, the duration is 0 and the position stays at 0, whereas the
                ' real player takes the duration from the media it opens.
                Return 0
            End Try
        End Function

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
