' Declares, as one part of the partial class M3, the controls and state of a Windows Forms window.
' The controls include buttons, labels, list, tab and group controls, file and folder dialogs,
' numeric and track inputs, and three progress bars of type SafeProgressBar. Each control is a
' Friend WithEvents field, so methods of the class can attach handlers to it with Handles clauses.
' The second block holds plain fields: Shared strings, flags, arrays, writers and times that exist
' once for the type and are seen by every M3 instance, and instance fields for threads, a process
' and two file streams.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Threading
Imports AxWMPLib
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class M3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any component added to this IContainer is disposed when the container is disposed; the field
    ''' stays Nothing until a container is assigned to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' A WithEvents field behaves as a property. Assigning a new control moves every Handles-clause
    ''' handler from the old object to the new one, and assigning Nothing detaches them, so
    ''' replacing a control at run time keeps its events wired.
    ''' </summary>
    Friend WithEvents ButtonRun As System.Windows.Forms.Button
    Friend WithEvents ButtonFileBrowse As System.Windows.Forms.Button
    ''' <summary>
    ''' OpenFileDialog1, OpenFileDialogSubs and OpenFileDialogRec are three separate dialogs. Each
    ''' keeps its own FileName, Filter and InitialDirectory between ShowDialog calls, so settings on
    ''' one do not carry over to the others.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupLists As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' SelectedPath persists between shows of this dialog, but it only reflects a fresh choice when
    ''' ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' ProgressFile, ProgressTotal and ProgressProcess are typed SafeProgressBar rather than the
    ''' stock ProgressBar, so the members available on them are those of that type.
    ''' </summary>
    Friend WithEvents ProgressFile As SafeProgressBar
    ''' <summary>
    ''' A single ToolTip component serves many controls; each control gets its own text through
    ''' SetToolTip, and passing Nothing or an empty string removes that control's tip.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupProgress As System.Windows.Forms.GroupBox
    Friend WithEvents LabelProgFile As System.Windows.Forms.Label
    Friend WithEvents ProgressTotal As SafeProgressBar
    Friend WithEvents LabelProgTotal As System.Windows.Forms.Label
    Friend WithEvents LabelCurFile As System.Windows.Forms.Label
    Friend WithEvents LabelCurProc As System.Windows.Forms.Label
    Friend WithEvents ButtonClearFiles As System.Windows.Forms.Button
    ''' <summary>
    ''' ListBox.Items holds objects and shows their ToString text. SelectedIndex is -1 when nothing
    ''' is selected, so index-based reads must check for that first.
    ''' </summary>
    Friend WithEvents ListBoxFiles As System.Windows.Forms.ListBox
    Friend WithEvents ButtonAbout As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents PictureBoxDonate As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonCredits As System.Windows.Forms.Button
    Friend WithEvents GroupProgInfo As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonClearSelected As System.Windows.Forms.Button
    Friend WithEvents ProgressProcess As SafeProgressBar
    Friend WithEvents LabelProcessProg As System.Windows.Forms.Label
    Friend WithEvents LabelPercent As System.Windows.Forms.Label
    Friend WithEvents LabelProgRemT As System.Windows.Forms.Label
    Friend WithEvents LabelProgRem As System.Windows.Forms.Label
    Friend WithEvents LabelProgRateFig As System.Windows.Forms.Label
    Friend WithEvents LabelProgRate As System.Windows.Forms.Label
    Friend WithEvents GroupBanner As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A TabPage shows only while it is in a TabControl's TabPages collection; removing a page
    ''' hides it but leaves its child controls alive.
    ''' </summary>
    Friend WithEvents TabPageMusic As System.Windows.Forms.TabPage
    Friend WithEvents TabPageInfo As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxInputInfo As System.Windows.Forms.GroupBox
    Friend WithEvents LabelIVRes2 As System.Windows.Forms.Label
    Friend WithEvents LabelIVBitrate2 As System.Windows.Forms.Label
    Friend WithEvents LabelIABitrate2 As System.Windows.Forms.Label
    Friend WithEvents LabelIVFps2 As System.Windows.Forms.Label
    Friend WithEvents LabelIACodec As System.Windows.Forms.Label
    Friend WithEvents LabelIABitrate As System.Windows.Forms.Label
    Friend WithEvents LabelIVAsp2 As System.Windows.Forms.Label
    Friend WithEvents LabelIACodec2 As System.Windows.Forms.Label
    Friend WithEvents LabelIVCodec2 As System.Windows.Forms.Label
    Friend WithEvents LabelIVRes As System.Windows.Forms.Label
    Friend WithEvents LabelIVBitrate As System.Windows.Forms.Label
    Friend WithEvents LabelIVFps As System.Windows.Forms.Label
    Friend WithEvents LabelIVAsp As System.Windows.Forms.Label
    Friend WithEvents LabelIVCodec As System.Windows.Forms.Label
    Friend WithEvents GroupBoxOutputInfo As System.Windows.Forms.GroupBox
    Friend WithEvents LabelVOFps2 As System.Windows.Forms.Label
    Friend WithEvents LabelVOsettings2 As System.Windows.Forms.Label
    Friend WithEvents LabelVORes2 As System.Windows.Forms.Label
    Friend WithEvents LabelAOBitrate2 As System.Windows.Forms.Label
    Friend WithEvents LabelVOsettings As System.Windows.Forms.Label
    Friend WithEvents LabelVOBitrate2 As System.Windows.Forms.Label
    Friend WithEvents LabelAOCodec2 As System.Windows.Forms.Label
    Friend WithEvents LabelVOCodec2 As System.Windows.Forms.Label
    Friend WithEvents LabelVOFps As System.Windows.Forms.Label
    Friend WithEvents LabelVORes As System.Windows.Forms.Label
    Friend WithEvents LabelVOBitrate As System.Windows.Forms.Label
    Friend WithEvents LabelAObitrate As System.Windows.Forms.Label
    Friend WithEvents LabelVOCodec As System.Windows.Forms.Label
    Friend WithEvents LabelAOCodec As System.Windows.Forms.Label
    Friend WithEvents TabPageVideo As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxAdvVideo As System.Windows.Forms.GroupBox
    Friend WithEvents LabelVidABitrate As System.Windows.Forms.Label
    Friend WithEvents TextBoxVidABitrate As System.Windows.Forms.TextBox
    Friend WithEvents LabelVidBitrate As System.Windows.Forms.Label
    Friend WithEvents TextBoxVidBitrate As System.Windows.Forms.TextBox
    Friend WithEvents TextMusicAlbum As System.Windows.Forms.TextBox
    Friend WithEvents TextMusicTitle As System.Windows.Forms.TextBox
    Friend WithEvents LabelMusicTrack As System.Windows.Forms.Label
    Friend WithEvents LabelMusicAlbum As System.Windows.Forms.Label
    Friend WithEvents LabelMusicTitle As System.Windows.Forms.Label
    Friend WithEvents LabelMusicNormal As System.Windows.Forms.Label
    Friend WithEvents TextMusicNormal As System.Windows.Forms.TextBox
    Friend WithEvents LabelMusicNormalMode As System.Windows.Forms.Label
    ''' <summary>
    ''' ComboMusicNormal, ComboVidPass, ComboVidACodec, ComboProfiles, ComboRecFormat and
    ''' ComboPhoneTransfer all report SelectedIndex -1 and SelectedItem Nothing until an item is
    ''' chosen.
    ''' </summary>
    Friend WithEvents ComboMusicNormal As System.Windows.Forms.ComboBox
    Friend WithEvents LabelVidPassMax As System.Windows.Forms.Label
    Friend WithEvents ComboVidPass As System.Windows.Forms.ComboBox
    Friend WithEvents LabelVidPass As System.Windows.Forms.Label
    Friend WithEvents LabelVidPassMaxPercent As System.Windows.Forms.Label
    Friend WithEvents TextVidPassMax As System.Windows.Forms.TextBox
    Friend WithEvents LabelVidSharpen As System.Windows.Forms.Label
    ''' <summary>
    ''' A TrackBar always keeps Value between Minimum and Maximum. Setting Value outside that range
    ''' throws ArgumentOutOfRangeException instead of clamping.
    ''' </summary>
    Friend WithEvents TrackVidSharpen As System.Windows.Forms.TrackBar
    Friend WithEvents LabelVidSharpenAmount As System.Windows.Forms.Label
    Friend WithEvents ButtonSubsBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupMusicTag As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonCD As System.Windows.Forms.Button
    Friend WithEvents ButtonDvdBrowse As System.Windows.Forms.Button
    Friend WithEvents ButtonMainConvert As System.Windows.Forms.Button
    Friend WithEvents ButtonMainLib As System.Windows.Forms.Button
    Friend WithEvents CheckBoxOverWrite As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageAdv As System.Windows.Forms.TabPage
    Friend WithEvents TextVidResY As System.Windows.Forms.TextBox
    Friend WithEvents TextVidResX As System.Windows.Forms.TextBox
    Friend WithEvents LabelVidRes As System.Windows.Forms.Label
    Friend WithEvents LabelVidRes4 As System.Windows.Forms.Label
    Friend WithEvents LabelVidRes3 As System.Windows.Forms.Label
    Friend WithEvents LabelVidRes2 As System.Windows.Forms.Label
    Friend WithEvents TextVidFps As System.Windows.Forms.TextBox
    Friend WithEvents LabelILength2 As System.Windows.Forms.Label
    Friend WithEvents LabelILength As System.Windows.Forms.Label
    Friend WithEvents GroupLibrary As System.Windows.Forms.GroupBox
    Friend WithEvents TabControlMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBoxHide As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Eight ColumnHeader fields are declared for ListViewLibrary and eight for ListViewPhone. A
    ''' header takes effect only once added to a ListView's Columns collection, and subitem order on
    ''' each row follows column order.
    ''' </summary>
    Friend WithEvents ListViewLibrary As System.Windows.Forms.ListView
    Friend WithEvents ColumnFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnArtist As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnAlbum As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnTrack As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnLength As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListViewPhone As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupPhoneFiles As System.Windows.Forms.GroupBox
    Friend WithEvents GroupTransfer As System.Windows.Forms.GroupBox
    Friend WithEvents LabelPhone As System.Windows.Forms.Label
    Friend WithEvents GroupSync As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonfileTransfer As System.Windows.Forms.Button
    Friend WithEvents ComboPhoneTransfer As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonSync As System.Windows.Forms.Button
    Friend WithEvents ComboVidACodec As System.Windows.Forms.ComboBox
    Friend WithEvents LabelVidACodec As System.Windows.Forms.Label
    Friend WithEvents ButtonPreview As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialogSubs As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CheckGPUFFT As System.Windows.Forms.CheckBox
    Friend WithEvents CheckMusicRename As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonEditProf As System.Windows.Forms.Button
    Friend WithEvents Buttonlogcopy As System.Windows.Forms.Button
    Friend WithEvents ComboProfiles As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSplitMins As System.Windows.Forms.Label
    Friend WithEvents TextSplitTime As System.Windows.Forms.TextBox
    Friend WithEvents ButtonImportProf As System.Windows.Forms.Button
    Friend WithEvents ButtonExportProf As System.Windows.Forms.Button
    Friend WithEvents LabelRStart As System.Windows.Forms.Label
    ''' <summary>
    ''' The start and end are each split into hours, minutes and seconds boxes,
    ''' NumericRstartH/RStartM/RStartS and NumericREndH/M/S. NumericUpDown.Value is a Decimal, and
    ''' setting it outside Minimum..Maximum throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents NumericREndS As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericRStartS As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericREndM As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericRStartM As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericREndH As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericRstartH As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelREnd As System.Windows.Forms.Label
    Friend WithEvents ButtonRecorded As System.Windows.Forms.Button
    Friend WithEvents ButtonDeselect As System.Windows.Forms.Button
    Friend WithEvents TextSubs As System.Windows.Forms.TextBox
    Friend WithEvents Labelsubs As System.Windows.Forms.Label
    Friend WithEvents ButtonSubClear As System.Windows.Forms.Button
    Friend WithEvents LabelRstart2 As System.Windows.Forms.Label
    Friend WithEvents Labelrend2 As System.Windows.Forms.Label
    Friend WithEvents Labelrstart3 As System.Windows.Forms.Label
    Friend WithEvents Labelrend4 As System.Windows.Forms.Label
    Friend WithEvents Labelrend3 As System.Windows.Forms.Label
    Friend WithEvents Labelrstart4 As System.Windows.Forms.Label
    Friend WithEvents GroupAdvTools As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonCrop As System.Windows.Forms.Button
    Friend WithEvents LabelRecFormat As System.Windows.Forms.Label
    Friend WithEvents LabelRecPath As System.Windows.Forms.Label
    Friend WithEvents CheckDVRMStool As System.Windows.Forms.CheckBox
    Friend WithEvents ComboRecFormat As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonRecPath As System.Windows.Forms.Button
    Friend WithEvents TextRecPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDVRMStool As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialogRec As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonSubProps As System.Windows.Forms.Button
    Friend WithEvents CheckAppendProf As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOSize2 As System.Windows.Forms.Label
    Friend WithEvents LabelOSize As System.Windows.Forms.Label
    Friend WithEvents CheckBoxDRC As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxProf As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxBorder As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Shared fields start at their type defaults: 0 for integers, False for Booleans, Nothing for
    ''' strings, writers and arrays, and DateTime.MinValue for dates. Any read before assignment
    ''' sees those values.
    ''' </summary>
    Private Shared n As Integer
    Private Shared Homedir As String
    Private Shared Userdir As String
    Private Shared bNero As Boolean
    Private Shared bPrefsInit As Boolean
    Private Shared sProc As String
    ''' <summary>
    ''' tProcessing, updatethread and CurProcThread are per-instance Thread fields. A Thread can be
    ''' started only once, and a second Start throws ThreadStateException, so repeating work needs a
    ''' new Thread assigned here.
    ''' </summary>
    Private tProcessing As Threading.Thread
    ''' <summary>
    ''' oDebug and oFfmpeg are Shared, so one writer per field serves every instance. A StreamWriter
    ''' or similar TextWriter may hold text in a buffer until Flush or Close is called.
    ''' </summary>
    Private Shared oDebug As TextWriter
    Private Shared oFfmpeg As TextWriter
    Private Shared sCommand As String
    ''' <summary>
    ''' Files and profiles stay Nothing until an array is assigned, so reading Length before that
    ''' throws NullReferenceException. ReDim Preserve resizes by copying the old elements into a new
    ''' array.
    ''' </summary>
    Private Shared Files() As File
    Private Shared PrefsAll As Preferences
    ''' <summary>
    ''' DateTime is a value type, so assigning starttime or time copies the moment rather than
    ''' sharing it. Subtracting one from another gives a TimeSpan; for example, 10:01:30 minus
    ''' 10:00:00 is 90 seconds.
    ''' </summary>
    Private Shared starttime As DateTime
    Private Shared time As DateTime
    Private updatethread As Threading.Thread
    Private Shared strDLurl As String
    Private Shared strDLfile As String
    Private Shared profiles() As Profile
    Private Shared Pn As Integer
    Private Shared NeroEnc As String
    Private Shared PrefsVersion As String
    Private Shared bDebugOutput As Boolean
    Private Shared bQT As Boolean
    Private Shared bOGMkill As Boolean
    Private CurProcThread As Threading.Thread
    ''' <summary>
    ''' A Process object holds an operating-system handle until Close or Dispose. Reading ExitCode
    ''' before the process has exited throws InvalidOperationException.
    ''' </summary>
    Private CurrentProcess As Diagnostics.Process
    Private Shared previewsrc As String
    Private Shared previewout As String
    Private Shared tempDVDPath As String
    ''' <summary>
    ''' Input and Output are two FileStream fields declared in one statement. Each keeps its file
    ''' open until Close or Dispose, and depending on the FileShare it was opened with, it can block
    ''' other opens of the same file.
    ''' </summary>
    Private Input As FileStream, Output As FileStream

End Class
