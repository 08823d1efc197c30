Public Class DialogCD
    Public TheCDobj As M3.oCD  'The disc with the tracks marked "RIP"

    ' The disc's tracks as the drive shows them (Track01.cda ...), with the titles typed for them,
    ' and their lengths.
    Private Tracks As New List(Of M3.Track)
    Private Lengths As New List(Of String)

    ''' <summary>
    ''' Offers the CD drives the machine reports; a drive path can also be typed, then Read.
    ''' </summary>
    Private Sub DialogCD_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        For Each drive As IO.DriveInfo In IO.DriveInfo.GetDrives()
            If drive.DriveType = IO.DriveType.CDRom Then ComboDrive.Items.Add(drive.Name)
        Next
        If ComboDrive.Items.Count > 0 Then ComboDrive.SelectedIndex = 0
    End Sub

    Private Sub ButtonRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRead.Click, ComboDrive.SelectedIndexChanged
        ReadTracks(ComboDrive.Text)
    End Sub

    ''' <summary>
    ''' Lists the audio tracks: each Track*.cda file holds its track number (at byte 22) and its
    ''' length in sectors of 1/75 s (at byte 32).
    ''' </summary>
    Private Sub ReadTracks(ByVal strDrive As String)
        Tracks.Clear()
        Lengths.Clear()
        ListTracks.Items.Clear()
        Dim cda() As IO.FileInfo = Nothing
        Try
            cda = New IO.DirectoryInfo(strDrive).GetFiles("Track*.cda")
        Catch ex As Exception
            MsgBox("There is no audio CD in " & strDrive & ".", MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        Array.Sort(cda, Function(x, y) String.Compare(x.Name, y.Name))
        For Each fi As IO.FileInfo In cda
            Dim header() As Byte = IO.File.ReadAllBytes(fi.FullName)
            Dim track As New M3.Track
            track.Number = BitConverter.ToUInt16(header, 22)
            Dim iSecs As Integer = BitConverter.ToInt32(header, 32) \ 75
            Tracks.Add(track)
            Lengths.Add(iSecs \ 60 & ":" & Format(iSecs Mod 60, "00"))
            ListTracks.Items.Add("Track " & Format(track.Number, "00") & " (" & Lengths(Lengths.Count - 1) & ")")
        Next
        If ListTracks.Items.Count > 0 Then ListTracks.SelectedIndex = 0
    End Sub

    Private Sub ListTracks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListTracks.SelectedIndexChanged
        If ListTracks.SelectedIndex > -1 Then TextTitle.Text = Tracks(ListTracks.SelectedIndex).Title
    End Sub

    Private Sub TextTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextTitle.TextChanged
        If ListTracks.SelectedIndex > -1 Then Tracks(ListTracks.SelectedIndex).Title = TextTitle.Text
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        TheCDobj = New M3.oCD
        TheCDobj.strCDdrive = ComboDrive.Text
        TheCDobj.Artist = TextArtist.Text
        TheCDobj.Album = TextAlbum.Text
        TheCDobj.numTracks = Tracks.Count
        TheCDobj.tracks = Tracks.ToArray()
        For i As Integer = 0 To Tracks.Count - 1
            Tracks(i).Artist = TextArtist.Text
            Tracks(i).Album = TextAlbum.Text
            If ListTracks.GetItemChecked(i) Then Tracks(i).Rip = "RIP" Else Tracks(i).Rip = ""
        Next
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
