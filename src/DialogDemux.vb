''' <summary>
''' Lets the user pick one video, one audio and one subtitle stream from a demux list and returns
''' their stream numbers through three read-only properties. The list is read once, when the form is
''' created. When the dialog is shown, it takes the list's name as its title and fills three combo
''' boxes from the Video, Audio and Subtitle arrays. Setting each box to its first entry fires that
''' box's change handler, which maps the chosen index back to the array's stream number. OK closes
''' the dialog with DialogResult.OK so the caller can read the properties.
''' </summary>
Public Class DialogDemux
    Dim DemuxList As DemuxStreamList = M3.theDemuxList

    Public Class streamtype
        Public name As String
        Public stream As Integer
    End Class

    ''' <summary>
    ''' These defaults stay in place when a box has no entries: stream 0 for video and audio, and -1
    ''' (no subtitle) for subtitles.
    ''' </summary>
    Dim vtrack As Integer = 0
    Dim atrack As Integer = 0
    Dim strack As Integer = -1

    Public ReadOnly Property thevtrack As Integer
        Get
            Return vtrack
        End Get
    End Property
    Public ReadOnly Property theatrack As Integer
        Get
            Return atrack
        End Get
    End Property
    Public ReadOnly Property thestrack As Integer
        Get
            Return strack
        End Get
    End Property

    Public Sub ParseDemuxFiles()
        If Not DemuxList.Video Is Nothing Then
            For i As Integer = 0 To DemuxList.Video.Length - 1
                ComboBox1.Items.Add(DemuxList.Video(i).name)
            Next
        End If

        If Not DemuxList.Audio Is Nothing Then
            For i As Integer = 0 To DemuxList.Audio.Length - 1
                ComboBox2.Items.Add(DemuxList.Audio(i).name)
            Next
        End If

        If Not DemuxList.Subtitle Is Nothing Then
            For i As Integer = 0 To DemuxList.Subtitle.Length - 1
                ComboBox3.Items.Add(DemuxList.Subtitle(i).name)
            Next
            ' "None" sits at index Subtitle.Length, just past the last real entry, and ComboBox3's
            ' handler turns that index into -1.
            ComboBox3.Items.Add("None")
        End If

        If ComboBox1.Items.Count > 0 Then
            ComboBox1.SelectedIndex = 0
        End If

        If ComboBox2.Items.Count > 0 Then
            ComboBox2.SelectedIndex = 0
        End If

        If ComboBox3.Items.Count > 0 Then
            ComboBox3.SelectedIndex = 0
        End If


        ' An empty box never gets a selection, so its handler never runs and the default track
        ' stays.
        If ComboBox1.Items.Count = 0 Then
            ComboBox1.Enabled = False
        End If

        If ComboBox2.Items.Count = 0 Then
            ComboBox2.Enabled = False
        End If

        If ComboBox3.Items.Count = 0 Then
            ComboBox3.Enabled = False
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub DialogDemux_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Text = DemuxList.Name
        ParseDemuxFiles()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Box indices match array indices because items were added in array order.
        vtrack = DemuxList.Video(ComboBox1.SelectedIndex).stream
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        atrack = DemuxList.Audio(ComboBox2.SelectedIndex).stream
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' With two subtitle streams, index 2 is "None": 2 > 2 - 1, so strack becomes -1.
        If (ComboBox3.SelectedIndex > DemuxList.Subtitle.Length - 1) Then
            strack = -1
        Else
            strack = DemuxList.Subtitle(ComboBox3.SelectedIndex).stream
        End If

    End Sub
End Class
