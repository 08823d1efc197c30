' Partial form class that exposes shared and per-form settings through read-only properties and
' prepares the user folder layout on disk. The properties only return existing fields or values
' from PrefsAll, so their results depend on whatever last set those fields. createUserDirs builds
' Userdir and its Profiles and Nero subfolders.
Imports System.IO
Partial Public Class M3
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Shared version As Integer = 898
    ''' <summary>
    ''' The list is Shared, so every M3 instance reads and changes the same DemuxStreamList through
    ''' theDemuxList.
    ''' </summary>
    Shared DemuxList As New DemuxStreamList
    Public ReadOnly Property theDemuxList() As DemuxStreamList
        Get
            Return DemuxList
        End Get

    End Property
    Public ReadOnly Property UserdirProp() As String
        Get
            Return Userdir
        End Get
    End Property
    ''' <summary>
    ''' Declared with upper bound 0, so it starts as a one-element array.
    ''' </summary>
    Shared MKVinfo(0) As String
    Public ReadOnly Property TheDLurl() As String
        Get
            Return strDLurl
        End Get
    End Property
    Public ReadOnly Property TheDLfile() As String
        Get
            Return strDLfile
        End Get
    End Property
    Public ReadOnly Property DVDpath() As String
        Get
            Return tempDVDPath
        End Get
    End Property
    Public ReadOnly Property temppath() As String
        Get
            Return PrefsAll.strTempPath
        End Get
    End Property
    Public ReadOnly Property CSSbool() As Boolean
        Get
            Return PrefsAll.bCSS
        End Get
    End Property
    ''' <summary>
    ''' Userdir is checked first, then each subfolder, so calling this again is harmless because
    ''' folders that already exist are skipped.
    ''' </summary>
    Public Sub createUserDirs()
        If Not System.IO.Directory.Exists(Userdir) Then
            System.IO.Directory.CreateDirectory(Userdir)
        End If
        If Not System.IO.Directory.Exists(Userdir & "\Profiles") Then
            System.IO.Directory.CreateDirectory(Userdir & "\Profiles")
        End If
        If Not System.IO.Directory.Exists(Userdir & "\Nero") Then
            System.IO.Directory.CreateDirectory(Userdir & "\Nero")
        End If
    End Sub
End Class
