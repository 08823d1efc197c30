Public Class DialogDVD
    Public DVDTitles() As M3.DVDFile  'The titles chosen, one per queue entry
    Public dvdCSSbool As Boolean  'Whether the disc needs CSS decryption

    ' Every title on the disc, and the streams each offers: {stream id, language, codec, channels}
    ' for audio and {stream number, language} for subtitles.
    Private Titles As New List(Of M3.DVDFile)
    Private AudioStreams As New List(Of List(Of String()))
    Private SubStreams As New List(Of List(Of String()))

    ''' <summary>
    ''' Reads the disc in M3.DVDpath, or else in a ready DVD drive. With no disc the dialog closes
    ''' with No, and addDVD then asks for a folder.
    ''' </summary>
    Private Sub DialogDVD_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        CheckCSS.Checked = M3.CSSbool
        dvdCSSbool = CheckCSS.Checked
        Dim strPath As String = M3.DVDpath
        If strPath = "" Then
            For Each drive As IO.DriveInfo In IO.DriveInfo.GetDrives()
                If drive.DriveType = IO.DriveType.CDRom AndAlso drive.IsReady Then strPath = drive.RootDirectory.FullName & "VIDEO_TS"
            Next
        End If
        If strPath = "" OrElse Not IO.File.Exists(strPath & "\VIDEO_TS.IFO") Then
            Me.DialogResult = Windows.Forms.DialogResult.No
            Exit Sub
        End If
        ReadTitles(strPath)
        For Each title As M3.DVDFile In Titles
            ListTitles.Items.Add(title.StrName & "  (" & title.strLength & ")")
        Next
        If ListTitles.Items.Count > 0 Then ListTitles.SelectedIndex = 0
    End Sub

    Private Shared Function BigEndian(ByVal data() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Dim value As Integer = 0
        For i As Integer = 0 To count - 1
            value = (value << 8) Or data(offset + i)
        Next
        Return value
    End Function

    Private Shared Function Bcd(ByVal b As Byte) As Integer
        Return (b >> 4) * 10 + (b And &HF)
    End Function

    ''' <summary>
    ''' Reads the titles from the IFO files: VIDEO_TS.IFO's title table gives each title's title
    ''' set and number in it; the title set's IFO gives the video, audio and subpicture attributes,
    ''' and the title's program chain gives its playing time and which streams it uses.
    ''' </summary>
    Private Sub ReadTitles(ByVal strPath As String)
        Dim vmg() As Byte = IO.File.ReadAllBytes(strPath & "\VIDEO_TS.IFO")
        Dim tt As Integer = BigEndian(vmg, &HC4, 4) * 2048
        Dim strDisc As String = New IO.DirectoryInfo(strPath).Name
        If strDisc.ToUpper = "VIDEO_TS" Then strDisc = New IO.DirectoryInfo(strPath).Parent.Name
        For t As Integer = 1 To BigEndian(vmg, tt, 2)
            Dim vts As Integer = vmg(tt + 8 + 12 * (t - 1) + 6)
            Dim ttn As Integer = vmg(tt + 8 + 12 * (t - 1) + 7)
            Dim title As New M3.DVDFile
            title.StrDVDPath = strPath
            title.StrName = strDisc & " - Title " & t
            title.strVTS = Format(vts, "00")
            Dim ifo() As Byte = IO.File.ReadAllBytes(strPath & "\VTS_" & title.strVTS & "_0.IFO")
            ' The title's first chapter names its program chain.
            Dim ptt As Integer = BigEndian(ifo, &HC8, 4) * 2048
            title.PGC = BigEndian(ifo, ptt + BigEndian(ifo, ptt + 8 + 4 * (ttn - 1), 4), 2)
            Dim pgci As Integer = BigEndian(ifo, &HCC, 4) * 2048
            Dim p As Integer = pgci + BigEndian(ifo, pgci + 8 + 8 * (title.PGC - 1) + 4, 4)
            ' Playing time in BCD; the top bits of the frame byte give the rate (01 = 25 fps).
            title.Length = Bcd(ifo(p + 4)) * 3600 + Bcd(ifo(p + 5)) * 60 + Bcd(ifo(p + 6))
            title.strLength = Format(Bcd(ifo(p + 4)), "00") & ":" & Format(Bcd(ifo(p + 5)), "00") & ":" & Format(Bcd(ifo(p + 6)), "00")
            ' Video attributes: TV system (0 NTSC, 1 PAL), aspect (3 = 16:9) and resolution.
            Dim bPAL As Boolean = ((ifo(&H200) >> 4) And 3) = 1
            If bPAL Then title.fFps = 25 Else title.fFps = 29.97
            If ((ifo(&H200) >> 2) And 3) = 3 Then title.fAspect = 16 / 9 Else title.fAspect = 4 / 3
            If bPAL Then title.iResY = 576 Else title.iResY = 480
            Dim iResolution As Integer = (ifo(&H201) >> 3) And 7
            title.iResX = Choose(iResolution + 1, 720, 704, 352, 352)
            If iResolution = 3 Then title.iResY = title.iResY \ 2
            title.iAudSamplerate = 48000
            ' Audio streams the program chain uses (bit 15 set), with the title set's attributes.
            Dim audio As New List(Of String())
            For a As Integer = 0 To BigEndian(ifo, &H202, 2) - 1
                Dim control As Integer = BigEndian(ifo, p + &HC + 2 * a, 2)
                If (control And &H8000) = 0 Then Continue For
                Dim stream As Integer = (control >> 8) And 7
                Dim mode As Integer = ifo(&H204 + 8 * a) >> 5
                Dim strCodec As String = "ac3"
                Dim id As Integer = &H80 + stream
                If mode = 2 Or mode = 3 Then strCodec = "mpa" : id = &HC0 + stream
                If mode = 4 Then strCodec = "wav" : id = &HA0 + stream
                If mode = 6 Then strCodec = "dts" : id = &H88 + stream
                Dim strLang As String = System.Text.Encoding.ASCII.GetString(ifo, &H204 + 8 * a + 2, 2).Trim(Chr(0), " "c)
                audio.Add(New String() {Hex(id), strLang, strCodec, CStr((ifo(&H204 + 8 * a + 1) And 7) + 1)})
            Next
            Dim subs As New List(Of String())
            For s As Integer = 0 To BigEndian(ifo, &H254, 2) - 1
                Dim control As Integer = BigEndian(ifo, p + &H1C + 4 * s, 4)
                If (control And &H80000000) = 0 Then Continue For
                ' The stream number is given for 4:3 (bits 24-28) and, on a 16:9 title, for wide (bits 16-20).
                subs.Add(New String() {CStr((control >> If(title.fAspect > 1.5, 16, 24)) And &H1F), System.Text.Encoding.ASCII.GetString(ifo, &H256 + 6 * s + 2, 2).Trim(Chr(0), " "c)})
            Next
            ' The title set's VOB files, and the video bitrate they give over the playing time.
            Dim lVobBytes As Long = 0
            Dim vobs As New List(Of String)
            For v As Integer = 1 To 9
                Dim strVob As String = "VTS_" & title.strVTS & "_" & v & ".VOB"
                If IO.File.Exists(strPath & "\" & strVob) Then
                    vobs.Add(strVob)
                    lVobBytes += New IO.FileInfo(strPath & "\" & strVob).Length
                End If
            Next
            title.vobs = vobs.ToArray()
            Titles.Add(title)
            AudioStreams.Add(audio)
            SubStreams.Add(subs)
            If audio.Count > 0 Then ChooseAudio(Titles.Count - 1, 0)
            If title.Length > 0 Then title.iVideoBitrate = Math.Max(0, CInt(lVobBytes * 8 / 1000 / title.Length) - title.iAudioBitrate)
        Next
    End Sub

    Private Sub ChooseAudio(ByVal t As Integer, ByVal a As Integer)
        Dim stream() As String = AudioStreams(t)(a)
        Titles(t).strAudioStream = stream(0)
        Titles(t).strAudioLang = stream(1)
        Titles(t).strAudioCodec = stream(2)
        Titles(t).iAudioChans = CInt(stream(3))
        Select Case stream(2)
            Case "ac3" : Titles(t).iAudioBitrate = If(Titles(t).iAudioChans > 2, 448, 192)
            Case "mpa" : Titles(t).iAudioBitrate = 224
            Case "wav" : Titles(t).iAudioBitrate = 768 * Titles(t).iAudioChans
            Case Else : Titles(t).iAudioBitrate = 768
        End Select
    End Sub

    ''' <summary>Shows the streams of the selected title, and its choices.</summary>
    Private Sub ListTitles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListTitles.SelectedIndexChanged
        Dim t As Integer = ListTitles.SelectedIndex
        If t < 0 Then Exit Sub
        Dim bUseSubs As Boolean = Titles(t).bUseSubs
        ComboAudio.Items.Clear()
        For Each stream As String() In AudioStreams(t)
            ComboAudio.Items.Add(stream(0) & ": " & stream(1) & " " & UCase(stream(2)) & " " & stream(3) & "ch")
            If stream(0) = Titles(t).strAudioStream Then ComboAudio.SelectedIndex = ComboAudio.Items.Count - 1
        Next
        ComboSubs.Items.Clear()
        For Each stream As String() In SubStreams(t)
            ComboSubs.Items.Add(stream(0) & ": " & stream(1))
            If stream(0) = Titles(t).strSubStream Then ComboSubs.SelectedIndex = ComboSubs.Items.Count - 1
        Next
        If ComboSubs.SelectedIndex < 0 AndAlso ComboSubs.Items.Count > 0 Then ComboSubs.SelectedIndex = 0
        CheckSubs.Enabled = ComboSubs.Items.Count > 0
        CheckSubs.Checked = bUseSubs
    End Sub

    Private Sub ComboAudio_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboAudio.SelectedIndexChanged
        If ListTitles.SelectedIndex > -1 AndAlso ComboAudio.SelectedIndex > -1 Then ChooseAudio(ListTitles.SelectedIndex, ComboAudio.SelectedIndex)
    End Sub

    Private Sub Subtitles_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckSubs.CheckedChanged, ComboSubs.SelectedIndexChanged
        Dim t As Integer = ListTitles.SelectedIndex
        If t < 0 Then Exit Sub
        Titles(t).bUseSubs = CheckSubs.Checked AndAlso ComboSubs.SelectedIndex > -1
        If ComboSubs.SelectedIndex > -1 Then
            Titles(t).strSubStream = SubStreams(t)(ComboSubs.SelectedIndex)(0)
            Titles(t).strSubLang = SubStreams(t)(ComboSubs.SelectedIndex)(1)
        End If
    End Sub

    Private Sub CheckCSS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckCSS.CheckedChanged
        dvdCSSbool = CheckCSS.Checked
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If ListTitles.CheckedIndices.Count > 0 Then
            ReDim DVDTitles(ListTitles.CheckedIndices.Count - 1)
            For i As Integer = 0 To ListTitles.CheckedIndices.Count - 1
                DVDTitles(i) = Titles(ListTitles.CheckedIndices(i))
            Next
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
