Partial Class M3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(M3))
        Me.ButtonRun = New System.Windows.Forms.Button()
        Me.ButtonFileBrowse = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupLists = New System.Windows.Forms.GroupBox()
        Me.ButtonRecorded = New System.Windows.Forms.Button()
        Me.ButtonDeselect = New System.Windows.Forms.Button()
        Me.ButtonCD = New System.Windows.Forms.Button()
        Me.ButtonDvdBrowse = New System.Windows.Forms.Button()
        Me.ButtonClearSelected = New System.Windows.Forms.Button()
        Me.ButtonClearFiles = New System.Windows.Forms.Button()
        Me.ListBoxFiles = New System.Windows.Forms.ListBox()
        Me.LabelMusicNormal = New System.Windows.Forms.Label()
        Me.TextMusicNormal = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ProgressFile = New SafeProgressBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupProgress = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelProgRate = New System.Windows.Forms.Label()
        Me.LabelProgRateFig = New SafeLabel()
        Me.LabelProgRemT = New SafeLabel()
        Me.LabelProgRem = New System.Windows.Forms.Label()
        Me.LabelProcessProg = New System.Windows.Forms.Label()
        Me.ProgressProcess = New SafeProgressBar()
        Me.LabelCurFile = New SafeLabel()
        Me.LabelCurProc = New SafeLabel()
        Me.LabelProgTotal = New System.Windows.Forms.Label()
        Me.LabelProgFile = New System.Windows.Forms.Label()
        Me.ProgressTotal = New SafeProgressBar()
        Me.LabelPercent = New SafeLabel()
        Me.ButtonAbout = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonCredits = New System.Windows.Forms.Button()
        Me.GroupProgInfo = New System.Windows.Forms.GroupBox()
        Me.GroupBanner = New System.Windows.Forms.GroupBox()
        Me.TabPageMusic = New System.Windows.Forms.TabPage()
        Me.GroupMusicTag = New System.Windows.Forms.GroupBox()
        Me.LabelMusicArtist = New System.Windows.Forms.Label()
        Me.LabelMusicTrack = New System.Windows.Forms.Label()
        Me.LabelMusicAlbum = New System.Windows.Forms.Label()
        Me.TextMusicTrack = New System.Windows.Forms.TextBox()
        Me.LabelMusicTitle = New System.Windows.Forms.Label()
        Me.TextMusicArtist = New System.Windows.Forms.TextBox()
        Me.TextMusicTitle = New System.Windows.Forms.TextBox()
        Me.TextMusicAlbum = New System.Windows.Forms.TextBox()
        Me.GroupBoxAdvMusic = New System.Windows.Forms.GroupBox()
        Me.LabelMusicNormalMode = New System.Windows.Forms.Label()
        Me.CheckMusicRename = New System.Windows.Forms.CheckBox()
        Me.ComboMusicNormal = New System.Windows.Forms.ComboBox()
        Me.LabelMusicBitDist = New System.Windows.Forms.Label()
        Me.ComboMusicBitDist = New System.Windows.Forms.ComboBox()
        Me.LabelMusicCodec = New System.Windows.Forms.Label()
        Me.ComboMusicCodec = New System.Windows.Forms.ComboBox()
        Me.LabelMusicBitrate = New System.Windows.Forms.Label()
        Me.LabelAdvMusicBitrate = New System.Windows.Forms.Label()
        Me.TrackMusicBitrate = New System.Windows.Forms.TrackBar()
        Me.TextBoxMusicBitrate = New System.Windows.Forms.TextBox()
        Me.TabPageInfo = New System.Windows.Forms.TabPage()
        Me.GroupBoxInputInfo = New System.Windows.Forms.GroupBox()
        Me.LabelIVRes2 = New SafeLabel()
        Me.LabelIVBitrate2 = New SafeLabel()
        Me.LabelIABitrate2 = New SafeLabel()
        Me.LabelIVFps2 = New SafeLabel()
        Me.LabelIACodec = New System.Windows.Forms.Label()
        Me.LabelIABitrate = New System.Windows.Forms.Label()
        Me.LabelIVAsp2 = New SafeLabel()
        Me.LabelIACodec2 = New SafeLabel()
        Me.LabelILength2 = New SafeLabel()
        Me.LabelIVCodec2 = New SafeLabel()
        Me.LabelIVRes = New System.Windows.Forms.Label()
        Me.LabelIVBitrate = New System.Windows.Forms.Label()
        Me.LabelIVFps = New System.Windows.Forms.Label()
        Me.LabelIVAsp = New System.Windows.Forms.Label()
        Me.LabelILength = New System.Windows.Forms.Label()
        Me.LabelIVCodec = New System.Windows.Forms.Label()
        Me.GroupBoxOutputInfo = New System.Windows.Forms.GroupBox()
        Me.LabelOSize2 = New SafeLabel()
        Me.LabelOSize = New System.Windows.Forms.Label()
        Me.LabelVOFps2 = New SafeLabel()
        Me.LabelAOCodec = New System.Windows.Forms.Label()
        Me.LabelVOCodec = New System.Windows.Forms.Label()
        Me.LabelAObitrate = New System.Windows.Forms.Label()
        Me.LabelVOsettings2 = New SafeLabel()
        Me.LabelVOBitrate = New System.Windows.Forms.Label()
        Me.LabelVORes = New System.Windows.Forms.Label()
        Me.LabelVORes2 = New SafeLabel()
        Me.LabelVOFps = New System.Windows.Forms.Label()
        Me.LabelVOCodec2 = New SafeLabel()
        Me.LabelAOBitrate2 = New SafeLabel()
        Me.LabelAOCodec2 = New SafeLabel()
        Me.LabelVOBitrate2 = New SafeLabel()
        Me.LabelVOsettings = New System.Windows.Forms.Label()
        Me.TabPageVideo = New System.Windows.Forms.TabPage()
        Me.GroupBoxAdvVideo = New System.Windows.Forms.GroupBox()
        Me.ButtonSubProps = New System.Windows.Forms.Button()
        Me.Labelrend3 = New System.Windows.Forms.Label()
        Me.Labelrend2 = New System.Windows.Forms.Label()
        Me.ButtonSubClear = New System.Windows.Forms.Button()
        Me.Labelsubs = New System.Windows.Forms.Label()
        Me.TextSubs = New System.Windows.Forms.TextBox()
        Me.NumericREndS = New System.Windows.Forms.NumericUpDown()
        Me.NumericRStartS = New System.Windows.Forms.NumericUpDown()
        Me.NumericREndM = New System.Windows.Forms.NumericUpDown()
        Me.NumericRStartM = New System.Windows.Forms.NumericUpDown()
        Me.NumericREndH = New System.Windows.Forms.NumericUpDown()
        Me.NumericRstartH = New System.Windows.Forms.NumericUpDown()
        Me.LabelREnd = New System.Windows.Forms.Label()
        Me.CheckAdvCartoon = New System.Windows.Forms.CheckBox()
        Me.LabelRStart = New System.Windows.Forms.Label()
        Me.ButtonSubsBrowse = New System.Windows.Forms.Button()
        Me.LabelVidACodec = New System.Windows.Forms.Label()
        Me.ComboVidACodec = New System.Windows.Forms.ComboBox()
        Me.LabelVidRes4 = New System.Windows.Forms.Label()
        Me.LabelVidRes3 = New System.Windows.Forms.Label()
        Me.LabelVidRes2 = New System.Windows.Forms.Label()
        Me.TextVidFps = New System.Windows.Forms.TextBox()
        Me.TextVidResY = New System.Windows.Forms.TextBox()
        Me.TextVidResX = New System.Windows.Forms.TextBox()
        Me.LabelVidRes = New System.Windows.Forms.Label()
        Me.LabelVidSharpenAmount = New System.Windows.Forms.Label()
        Me.LabelVidSharpen = New System.Windows.Forms.Label()
        Me.LabelVidPassMaxPercent = New System.Windows.Forms.Label()
        Me.TextVidPassMax = New System.Windows.Forms.TextBox()
        Me.LabelVidPassMax = New System.Windows.Forms.Label()
        Me.ComboVidPass = New System.Windows.Forms.ComboBox()
        Me.LabelVidPass = New System.Windows.Forms.Label()
        Me.LabelVidABitrate = New System.Windows.Forms.Label()
        Me.TextBoxVidABitrate = New System.Windows.Forms.TextBox()
        Me.LabelVidBitrate = New System.Windows.Forms.Label()
        Me.TextBoxVidBitrate = New System.Windows.Forms.TextBox()
        Me.LabelAdvVidWide = New System.Windows.Forms.Label()
        Me.LabelAdvVAbit = New System.Windows.Forms.Label()
        Me.LabelAdvVAchan = New System.Windows.Forms.Label()
        Me.ComboAdvVidWide = New System.Windows.Forms.ComboBox()
        Me.ComboAdvVAchan = New System.Windows.Forms.ComboBox()
        Me.LabelAdvVidCodec = New System.Windows.Forms.Label()
        Me.ComboVidCodec = New System.Windows.Forms.ComboBox()
        Me.LabelAdvVidBitrate = New System.Windows.Forms.Label()
        Me.TrackVidBitrate = New System.Windows.Forms.TrackBar()
        Me.TrackVidABitrate = New System.Windows.Forms.TrackBar()
        Me.TrackVidSharpen = New System.Windows.Forms.TrackBar()
        Me.LabelRstart2 = New System.Windows.Forms.Label()
        Me.Labelrstart4 = New System.Windows.Forms.Label()
        Me.Labelrstart3 = New System.Windows.Forms.Label()
        Me.Labelrend4 = New System.Windows.Forms.Label()
        Me.GroupAdv = New System.Windows.Forms.GroupBox()
        Me.CheckAppendProf = New System.Windows.Forms.CheckBox()
        Me.ButtonDVRMStool = New System.Windows.Forms.Button()
        Me.ButtonRecPath = New System.Windows.Forms.Button()
        Me.TextRecPath = New System.Windows.Forms.TextBox()
        Me.ComboRecFormat = New System.Windows.Forms.ComboBox()
        Me.CheckDVRMStool = New System.Windows.Forms.CheckBox()
        Me.LabelRecPath = New System.Windows.Forms.Label()
        Me.LabelRecFormat = New System.Windows.Forms.Label()
        Me.CheckBoxAdvOverride = New System.Windows.Forms.CheckBox()
        Me.LabelTemp = New System.Windows.Forms.Label()
        Me.TextBoxTemp = New System.Windows.Forms.TextBox()
        Me.ButtonTemp = New System.Windows.Forms.Button()
        Me.ButtonTempReset = New System.Windows.Forms.Button()
        Me.CheckGPUFFT = New System.Windows.Forms.CheckBox()
        Me.CheckAdvNormal = New System.Windows.Forms.CheckBox()
        Me.LabelVideoSplit = New System.Windows.Forms.Label()
        Me.TabPageBasic = New System.Windows.Forms.TabPage()
        Me.GroupPrefs = New System.Windows.Forms.GroupBox()
        Me.CheckBoxOverWrite = New System.Windows.Forms.CheckBox()
        Me.ButtonDestReset = New System.Windows.Forms.Button()
        Me.TextBoxDest = New System.Windows.Forms.TextBox()
        Me.LabelDest = New System.Windows.Forms.Label()
        Me.CheckBoxDest = New System.Windows.Forms.CheckBox()
        Me.ButtonDestBrowse = New System.Windows.Forms.Button()
        Me.GroupPhone = New System.Windows.Forms.GroupBox()
        Me.ComboProfiles = New System.Windows.Forms.ComboBox()
        Me.PhoneLabel = New System.Windows.Forms.Label()
        Me.GroupMovie = New System.Windows.Forms.GroupBox()
        Me.LabelSplitMins = New System.Windows.Forms.Label()
        Me.TextSplitTime = New System.Windows.Forms.TextBox()
        Me.ComboMovie = New System.Windows.Forms.ComboBox()
        Me.LabelMovieQual = New System.Windows.Forms.Label()
        Me.GroupMusicPref = New System.Windows.Forms.GroupBox()
        Me.LabelMusicFormat = New System.Windows.Forms.Label()
        Me.RadioAAC = New System.Windows.Forms.RadioButton()
        Me.RadioMP3 = New System.Windows.Forms.RadioButton()
        Me.ComboMusic = New System.Windows.Forms.ComboBox()
        Me.LabelMusicQual = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageAdv = New System.Windows.Forms.TabPage()
        Me.GroupAdvTools = New System.Windows.Forms.GroupBox()
        Me.ButtonExportProf = New System.Windows.Forms.Button()
        Me.ButtonCrop = New System.Windows.Forms.Button()
        Me.ButtonImportProf = New System.Windows.Forms.Button()
        Me.ButtonPreview = New System.Windows.Forms.Button()
        Me.ButtonEditProf = New System.Windows.Forms.Button()
        Me.Buttonlogcopy = New System.Windows.Forms.Button()
        Me.ButtonMainLib = New System.Windows.Forms.Button()
        Me.ButtonMainConvert = New System.Windows.Forms.Button()
        Me.GroupLibrary = New System.Windows.Forms.GroupBox()
        Me.ListViewLibrary = New System.Windows.Forms.ListView()
        Me.ColumnFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnLength = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnArtist = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnTitle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnAlbum = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnTrack = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabControlMain = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupTransfer = New System.Windows.Forms.GroupBox()
        Me.ButtonfileTransfer = New System.Windows.Forms.Button()
        Me.ComboPhoneTransfer = New System.Windows.Forms.ComboBox()
        Me.LabelPhone = New System.Windows.Forms.Label()
        Me.GroupSync = New System.Windows.Forms.GroupBox()
        Me.ButtonSync = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupPhoneFiles = New System.Windows.Forms.GroupBox()
        Me.ListViewPhone = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.OpenFileDialogSubs = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogRec = New System.Windows.Forms.OpenFileDialog()
        Me.CheckBoxDRC = New System.Windows.Forms.CheckBox()
        Me.PictureBoxHide = New System.Windows.Forms.PictureBox()
        Me.PictureBoxProf = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxDonate = New System.Windows.Forms.PictureBox()
        Me.PictureBoxBorder = New System.Windows.Forms.PictureBox()
        Me.GroupLists.SuspendLayout()
        Me.GroupProgress.SuspendLayout()
        Me.GroupProgInfo.SuspendLayout()
        Me.GroupBanner.SuspendLayout()
        Me.TabPageMusic.SuspendLayout()
        Me.GroupMusicTag.SuspendLayout()
        Me.GroupBoxAdvMusic.SuspendLayout()
        CType(Me.TrackMusicBitrate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageInfo.SuspendLayout()
        Me.GroupBoxInputInfo.SuspendLayout()
        Me.GroupBoxOutputInfo.SuspendLayout()
        Me.TabPageVideo.SuspendLayout()
        Me.GroupBoxAdvVideo.SuspendLayout()
        CType(Me.NumericREndS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericRStartS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericREndM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericRStartM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericREndH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericRstartH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackVidBitrate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackVidABitrate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackVidSharpen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupAdv.SuspendLayout()
        Me.TabPageBasic.SuspendLayout()
        Me.GroupPrefs.SuspendLayout()
        Me.GroupPhone.SuspendLayout()
        Me.GroupMovie.SuspendLayout()
        Me.GroupMusicPref.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageAdv.SuspendLayout()
        Me.GroupAdvTools.SuspendLayout()
        Me.GroupLibrary.SuspendLayout()
        Me.TabControlMain.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupTransfer.SuspendLayout()
        Me.GroupSync.SuspendLayout()
        Me.GroupPhoneFiles.SuspendLayout()
        CType(Me.PictureBoxHide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxProf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDonate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonRun
        '
        Me.ButtonRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRun.Location = New System.Drawing.Point(10, 19)
        Me.ButtonRun.Name = "ButtonRun"
        Me.ButtonRun.Size = New System.Drawing.Size(600, 50)
        Me.ButtonRun.TabIndex = 0
        Me.ButtonRun.Text = "Convert Files"
        Me.ButtonRun.UseVisualStyleBackColor = True
        '
        'ButtonFileBrowse
        '
        Me.ButtonFileBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFileBrowse.Location = New System.Drawing.Point(10, 292)
        Me.ButtonFileBrowse.Name = "ButtonFileBrowse"
        Me.ButtonFileBrowse.Size = New System.Drawing.Size(283, 40)
        Me.ButtonFileBrowse.TabIndex = 12
        Me.ButtonFileBrowse.Text = "Add Files..."
        Me.ButtonFileBrowse.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupLists
        '
        Me.GroupLists.BackColor = System.Drawing.SystemColors.Control
        Me.GroupLists.Controls.Add(Me.ButtonRecorded)
        Me.GroupLists.Controls.Add(Me.ButtonDeselect)
        Me.GroupLists.Controls.Add(Me.ButtonCD)
        Me.GroupLists.Controls.Add(Me.ButtonDvdBrowse)
        Me.GroupLists.Controls.Add(Me.ButtonClearSelected)
        Me.GroupLists.Controls.Add(Me.ButtonClearFiles)
        Me.GroupLists.Controls.Add(Me.ButtonFileBrowse)
        Me.GroupLists.Controls.Add(Me.ListBoxFiles)
        Me.GroupLists.Location = New System.Drawing.Point(6, 6)
        Me.GroupLists.Name = "GroupLists"
        Me.GroupLists.Size = New System.Drawing.Size(303, 498)
        Me.GroupLists.TabIndex = 23
        Me.GroupLists.TabStop = False
        Me.GroupLists.Text = "Files to Convert"
        '
        'ButtonRecorded
        '
        Me.ButtonRecorded.Location = New System.Drawing.Point(10, 414)
        Me.ButtonRecorded.Name = "ButtonRecorded"
        Me.ButtonRecorded.Size = New System.Drawing.Size(283, 32)
        Me.ButtonRecorded.TabIndex = 18
        Me.ButtonRecorded.Text = "Add Recorded TV..."
        Me.ButtonRecorded.UseVisualStyleBackColor = True
        '
        'ButtonDeselect
        '
        Me.ButtonDeselect.Location = New System.Drawing.Point(10, 263)
        Me.ButtonDeselect.Name = "ButtonDeselect"
        Me.ButtonDeselect.Size = New System.Drawing.Size(283, 23)
        Me.ButtonDeselect.TabIndex = 17
        Me.ButtonDeselect.Text = "Clear Current Selection"
        Me.ButtonDeselect.UseVisualStyleBackColor = True
        '
        'ButtonCD
        '
        Me.ButtonCD.Location = New System.Drawing.Point(10, 338)
        Me.ButtonCD.Name = "ButtonCD"
        Me.ButtonCD.Size = New System.Drawing.Size(283, 32)
        Me.ButtonCD.TabIndex = 13
        Me.ButtonCD.Text = "Add Music CD..."
        Me.ButtonCD.UseVisualStyleBackColor = True
        '
        'ButtonDvdBrowse
        '
        Me.ButtonDvdBrowse.Location = New System.Drawing.Point(10, 376)
        Me.ButtonDvdBrowse.Name = "ButtonDvdBrowse"
        Me.ButtonDvdBrowse.Size = New System.Drawing.Size(283, 32)
        Me.ButtonDvdBrowse.TabIndex = 14
        Me.ButtonDvdBrowse.Text = "Add DVD Title..."
        Me.ButtonDvdBrowse.UseVisualStyleBackColor = True
        '
        'ButtonClearSelected
        '
        Me.ButtonClearSelected.Location = New System.Drawing.Point(10, 457)
        Me.ButtonClearSelected.Name = "ButtonClearSelected"
        Me.ButtonClearSelected.Size = New System.Drawing.Size(139, 32)
        Me.ButtonClearSelected.TabIndex = 15
        Me.ButtonClearSelected.Text = "Remove Selected"
        Me.ButtonClearSelected.UseVisualStyleBackColor = True
        '
        'ButtonClearFiles
        '
        Me.ButtonClearFiles.Location = New System.Drawing.Point(154, 457)
        Me.ButtonClearFiles.Name = "ButtonClearFiles"
        Me.ButtonClearFiles.Size = New System.Drawing.Size(139, 32)
        Me.ButtonClearFiles.TabIndex = 16
        Me.ButtonClearFiles.Text = "Remove All"
        Me.ButtonClearFiles.UseVisualStyleBackColor = True
        '
        'ListBoxFiles
        '
        Me.ListBoxFiles.AllowDrop = True
        Me.ListBoxFiles.FormattingEnabled = True
        Me.ListBoxFiles.HorizontalScrollbar = True
        Me.ListBoxFiles.Location = New System.Drawing.Point(10, 19)
        Me.ListBoxFiles.Name = "ListBoxFiles"
        Me.ListBoxFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBoxFiles.Size = New System.Drawing.Size(283, 238)
        Me.ListBoxFiles.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.ListBoxFiles, "Use the CTRL key to select more than one file.")
        '
        'LabelMusicNormal
        '
        Me.LabelMusicNormal.AutoSize = True
        Me.LabelMusicNormal.Location = New System.Drawing.Point(259, 116)
        Me.LabelMusicNormal.Name = "LabelMusicNormal"
        Me.LabelMusicNormal.Size = New System.Drawing.Size(20, 13)
        Me.LabelMusicNormal.TabIndex = 15
        Me.LabelMusicNormal.Text = "dB"
        '
        'TextMusicNormal
        '
        Me.TextMusicNormal.Enabled = False
        Me.TextMusicNormal.Location = New System.Drawing.Point(234, 112)
        Me.TextMusicNormal.Name = "TextMusicNormal"
        Me.TextMusicNormal.Size = New System.Drawing.Size(25, 20)
        Me.TextMusicNormal.TabIndex = 46
        '
        'ProgressFile
        '
        Me.ProgressFile.Location = New System.Drawing.Point(10, 124)
        Me.ProgressFile.Name = "ProgressFile"
        Me.ProgressFile.Size = New System.Drawing.Size(599, 17)
        Me.ProgressFile.TabIndex = 25
        '
        'GroupProgress
        '
        Me.GroupProgress.Controls.Add(Me.Label1)
        Me.GroupProgress.Controls.Add(Me.LabelProgRate)
        Me.GroupProgress.Controls.Add(Me.LabelProgRateFig)
        Me.GroupProgress.Controls.Add(Me.LabelProgRemT)
        Me.GroupProgress.Controls.Add(Me.LabelProgRem)
        Me.GroupProgress.Controls.Add(Me.LabelProcessProg)
        Me.GroupProgress.Controls.Add(Me.ProgressProcess)
        Me.GroupProgress.Controls.Add(Me.ButtonRun)
        Me.GroupProgress.Controls.Add(Me.LabelCurFile)
        Me.GroupProgress.Controls.Add(Me.LabelCurProc)
        Me.GroupProgress.Controls.Add(Me.LabelProgTotal)
        Me.GroupProgress.Controls.Add(Me.LabelProgFile)
        Me.GroupProgress.Controls.Add(Me.ProgressTotal)
        Me.GroupProgress.Controls.Add(Me.ProgressFile)
        Me.GroupProgress.Controls.Add(Me.LabelPercent)
        Me.GroupProgress.Location = New System.Drawing.Point(6, 510)
        Me.GroupProgress.Name = "GroupProgress"
        Me.GroupProgress.Size = New System.Drawing.Size(620, 190)
        Me.GroupProgress.TabIndex = 26
        Me.GroupProgress.TabStop = False
        Me.GroupProgress.Text = "Conversion"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(130, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'LabelProgRate
        '
        Me.LabelProgRate.AutoSize = True
        Me.LabelProgRate.Location = New System.Drawing.Point(244, 144)
        Me.LabelProgRate.Name = "LabelProgRate"
        Me.LabelProgRate.Size = New System.Drawing.Size(88, 13)
        Me.LabelProgRate.TabIndex = 33
        Me.LabelProgRate.Text = "Processing Rate:"
        '
        'LabelProgRateFig
        '
        Me.LabelProgRateFig.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelProgRateFig.AutoSize = True
        Me.LabelProgRateFig.Location = New System.Drawing.Point(329, 144)
        Me.LabelProgRateFig.Name = "LabelProgRateFig"
        Me.LabelProgRateFig.Size = New System.Drawing.Size(10, 13)
        Me.LabelProgRateFig.TabIndex = 32
        Me.LabelProgRateFig.Text = "-"
        Me.LabelProgRateFig.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelProgRemT
        '
        Me.LabelProgRemT.AutoSize = True
        Me.LabelProgRemT.Location = New System.Drawing.Point(560, 144)
        Me.LabelProgRemT.Name = "LabelProgRemT"
        Me.LabelProgRemT.Size = New System.Drawing.Size(10, 13)
        Me.LabelProgRemT.TabIndex = 31
        Me.LabelProgRemT.Text = "-"
        '
        'LabelProgRem
        '
        Me.LabelProgRem.AutoSize = True
        Me.LabelProgRem.Location = New System.Drawing.Point(487, 144)
        Me.LabelProgRem.Name = "LabelProgRem"
        Me.LabelProgRem.Size = New System.Drawing.Size(67, 13)
        Me.LabelProgRem.TabIndex = 30
        Me.LabelProgRem.Text = "Est. time left:"
        '
        'LabelProcessProg
        '
        Me.LabelProcessProg.AutoSize = True
        Me.LabelProcessProg.Location = New System.Drawing.Point(7, 144)
        Me.LabelProcessProg.Name = "LabelProcessProg"
        Me.LabelProcessProg.Size = New System.Drawing.Size(92, 13)
        Me.LabelProcessProg.TabIndex = 28
        Me.LabelProcessProg.Text = "Process Progress:"
        '
        'ProgressProcess
        '
        Me.ProgressProcess.Location = New System.Drawing.Point(10, 160)
        Me.ProgressProcess.Maximum = 3000
        Me.ProgressProcess.Name = "ProgressProcess"
        Me.ProgressProcess.Size = New System.Drawing.Size(599, 17)
        Me.ProgressProcess.Step = 1
        Me.ProgressProcess.TabIndex = 27
        '
        'LabelCurFile
        '
        Me.LabelCurFile.AutoSize = True
        Me.LabelCurFile.Location = New System.Drawing.Point(73, 72)
        Me.LabelCurFile.Name = "LabelCurFile"
        Me.LabelCurFile.Size = New System.Drawing.Size(10, 13)
        Me.LabelCurFile.TabIndex = 26
        Me.LabelCurFile.Text = "-"
        '
        'LabelCurProc
        '
        Me.LabelCurProc.AutoSize = True
        Me.LabelCurProc.Location = New System.Drawing.Point(97, 108)
        Me.LabelCurProc.Name = "LabelCurProc"
        Me.LabelCurProc.Size = New System.Drawing.Size(10, 13)
        Me.LabelCurProc.TabIndex = 26
        Me.LabelCurProc.Text = "-"
        '
        'LabelProgTotal
        '
        Me.LabelProgTotal.AutoSize = True
        Me.LabelProgTotal.Location = New System.Drawing.Point(7, 72)
        Me.LabelProgTotal.Name = "LabelProgTotal"
        Me.LabelProgTotal.Size = New System.Drawing.Size(60, 13)
        Me.LabelProgTotal.TabIndex = 26
        Me.LabelProgTotal.Text = "Current file:"
        '
        'LabelProgFile
        '
        Me.LabelProgFile.AutoSize = True
        Me.LabelProgFile.Location = New System.Drawing.Point(7, 108)
        Me.LabelProgFile.Name = "LabelProgFile"
        Me.LabelProgFile.Size = New System.Drawing.Size(84, 13)
        Me.LabelProgFile.TabIndex = 26
        Me.LabelProgFile.Text = "Current process:"
        '
        'ProgressTotal
        '
        Me.ProgressTotal.Location = New System.Drawing.Point(10, 88)
        Me.ProgressTotal.Name = "ProgressTotal"
        Me.ProgressTotal.Size = New System.Drawing.Size(599, 17)
        Me.ProgressTotal.TabIndex = 25
        '
        'LabelPercent
        '
        Me.LabelPercent.AutoSize = True
        Me.LabelPercent.Location = New System.Drawing.Point(97, 144)
        Me.LabelPercent.Name = "LabelPercent"
        Me.LabelPercent.Size = New System.Drawing.Size(10, 13)
        Me.LabelPercent.TabIndex = 29
        Me.LabelPercent.Text = "-"
        '
        'ButtonAbout
        '
        Me.ButtonAbout.Location = New System.Drawing.Point(151, 20)
        Me.ButtonAbout.Name = "ButtonAbout"
        Me.ButtonAbout.Size = New System.Drawing.Size(63, 32)
        Me.ButtonAbout.TabIndex = 27
        Me.ButtonAbout.Text = "About..."
        Me.ButtonAbout.UseVisualStyleBackColor = True
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Location = New System.Drawing.Point(12, 20)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(64, 32)
        Me.ButtonHelp.TabIndex = 28
        Me.ButtonHelp.Text = "Help"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'ButtonCredits
        '
        Me.ButtonCredits.Location = New System.Drawing.Point(81, 20)
        Me.ButtonCredits.Name = "ButtonCredits"
        Me.ButtonCredits.Size = New System.Drawing.Size(63, 32)
        Me.ButtonCredits.TabIndex = 30
        Me.ButtonCredits.Text = "Credits"
        Me.ButtonCredits.UseVisualStyleBackColor = True
        '
        'GroupProgInfo
        '
        Me.GroupProgInfo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupProgInfo.Controls.Add(Me.ButtonAbout)
        Me.GroupProgInfo.Controls.Add(Me.PictureBoxDonate)
        Me.GroupProgInfo.Controls.Add(Me.ButtonCredits)
        Me.GroupProgInfo.Controls.Add(Me.ButtonHelp)
        Me.GroupProgInfo.Location = New System.Drawing.Point(326, 443)
        Me.GroupProgInfo.Name = "GroupProgInfo"
        Me.GroupProgInfo.Size = New System.Drawing.Size(300, 61)
        Me.GroupProgInfo.TabIndex = 31
        Me.GroupProgInfo.TabStop = False
        Me.GroupProgInfo.Text = "Program Information"
        '
        'GroupBanner
        '
        Me.GroupBanner.Controls.Add(Me.PictureBoxProf)
        Me.GroupBanner.Controls.Add(Me.PictureBox1)
        Me.GroupBanner.Controls.Add(Me.PictureBoxBorder)
        Me.GroupBanner.Location = New System.Drawing.Point(691, 8)
        Me.GroupBanner.Name = "GroupBanner"
        Me.GroupBanner.Size = New System.Drawing.Size(290, 697)
        Me.GroupBanner.TabIndex = 36
        Me.GroupBanner.TabStop = False
        '
        'TabPageMusic
        '
        Me.TabPageMusic.Controls.Add(Me.GroupMusicTag)
        Me.TabPageMusic.Controls.Add(Me.GroupBoxAdvMusic)
        Me.TabPageMusic.Location = New System.Drawing.Point(4, 25)
        Me.TabPageMusic.Name = "TabPageMusic"
        Me.TabPageMusic.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageMusic.Size = New System.Drawing.Size(312, 406)
        Me.TabPageMusic.TabIndex = 2
        Me.TabPageMusic.Text = "Music"
        '
        'GroupMusicTag
        '
        Me.GroupMusicTag.Controls.Add(Me.LabelMusicArtist)
        Me.GroupMusicTag.Controls.Add(Me.LabelMusicTrack)
        Me.GroupMusicTag.Controls.Add(Me.LabelMusicAlbum)
        Me.GroupMusicTag.Controls.Add(Me.TextMusicTrack)
        Me.GroupMusicTag.Controls.Add(Me.LabelMusicTitle)
        Me.GroupMusicTag.Controls.Add(Me.TextMusicArtist)
        Me.GroupMusicTag.Controls.Add(Me.TextMusicTitle)
        Me.GroupMusicTag.Controls.Add(Me.TextMusicAlbum)
        Me.GroupMusicTag.Location = New System.Drawing.Point(6, 203)
        Me.GroupMusicTag.Name = "GroupMusicTag"
        Me.GroupMusicTag.Size = New System.Drawing.Size(300, 148)
        Me.GroupMusicTag.TabIndex = 5
        Me.GroupMusicTag.TabStop = False
        Me.GroupMusicTag.Text = "ID Tags"
        '
        'LabelMusicArtist
        '
        Me.LabelMusicArtist.AutoSize = True
        Me.LabelMusicArtist.Location = New System.Drawing.Point(9, 27)
        Me.LabelMusicArtist.Name = "LabelMusicArtist"
        Me.LabelMusicArtist.Size = New System.Drawing.Size(33, 13)
        Me.LabelMusicArtist.TabIndex = 11
        Me.LabelMusicArtist.Text = "Artist:"
        '
        'LabelMusicTrack
        '
        Me.LabelMusicTrack.AutoSize = True
        Me.LabelMusicTrack.Location = New System.Drawing.Point(9, 120)
        Me.LabelMusicTrack.Name = "LabelMusicTrack"
        Me.LabelMusicTrack.Size = New System.Drawing.Size(38, 13)
        Me.LabelMusicTrack.TabIndex = 11
        Me.LabelMusicTrack.Text = "Track:"
        '
        'LabelMusicAlbum
        '
        Me.LabelMusicAlbum.AutoSize = True
        Me.LabelMusicAlbum.Location = New System.Drawing.Point(9, 90)
        Me.LabelMusicAlbum.Name = "LabelMusicAlbum"
        Me.LabelMusicAlbum.Size = New System.Drawing.Size(39, 13)
        Me.LabelMusicAlbum.TabIndex = 11
        Me.LabelMusicAlbum.Text = "Album:"
        '
        'TextMusicTrack
        '
        Me.TextMusicTrack.Enabled = False
        Me.TextMusicTrack.Location = New System.Drawing.Point(68, 117)
        Me.TextMusicTrack.Name = "TextMusicTrack"
        Me.TextMusicTrack.Size = New System.Drawing.Size(23, 20)
        Me.TextMusicTrack.TabIndex = 50
        '
        'LabelMusicTitle
        '
        Me.LabelMusicTitle.AutoSize = True
        Me.LabelMusicTitle.Location = New System.Drawing.Point(9, 58)
        Me.LabelMusicTitle.Name = "LabelMusicTitle"
        Me.LabelMusicTitle.Size = New System.Drawing.Size(30, 13)
        Me.LabelMusicTitle.TabIndex = 11
        Me.LabelMusicTitle.Text = "Title:"
        '
        'TextMusicArtist
        '
        Me.TextMusicArtist.Enabled = False
        Me.TextMusicArtist.Location = New System.Drawing.Point(68, 24)
        Me.TextMusicArtist.Name = "TextMusicArtist"
        Me.TextMusicArtist.Size = New System.Drawing.Size(218, 20)
        Me.TextMusicArtist.TabIndex = 47
        '
        'TextMusicTitle
        '
        Me.TextMusicTitle.Enabled = False
        Me.TextMusicTitle.Location = New System.Drawing.Point(68, 55)
        Me.TextMusicTitle.Name = "TextMusicTitle"
        Me.TextMusicTitle.Size = New System.Drawing.Size(218, 20)
        Me.TextMusicTitle.TabIndex = 48
        '
        'TextMusicAlbum
        '
        Me.TextMusicAlbum.Enabled = False
        Me.TextMusicAlbum.Location = New System.Drawing.Point(68, 87)
        Me.TextMusicAlbum.Name = "TextMusicAlbum"
        Me.TextMusicAlbum.Size = New System.Drawing.Size(218, 20)
        Me.TextMusicAlbum.TabIndex = 49
        '
        'GroupBoxAdvMusic
        '
        Me.GroupBoxAdvMusic.Controls.Add(Me.LabelMusicNormal)
        Me.GroupBoxAdvMusic.Controls.Add(Me.LabelMusicNormalMode)
        Me.GroupBoxAdvMusic.Controls.Add(Me.CheckMusicRename)
        Me.GroupBoxAdvMusic.Controls.Add(Me.ComboMusicNormal)
        Me.GroupBoxAdvMusic.Controls.Add(Me.TextMusicNormal)
        Me.GroupBoxAdvMusic.Controls.Add(Me.LabelMusicBitDist)
        Me.GroupBoxAdvMusic.Controls.Add(Me.ComboMusicBitDist)
        Me.GroupBoxAdvMusic.Controls.Add(Me.LabelMusicCodec)
        Me.GroupBoxAdvMusic.Controls.Add(Me.ComboMusicCodec)
        Me.GroupBoxAdvMusic.Controls.Add(Me.LabelMusicBitrate)
        Me.GroupBoxAdvMusic.Controls.Add(Me.LabelAdvMusicBitrate)
        Me.GroupBoxAdvMusic.Controls.Add(Me.TrackMusicBitrate)
        Me.GroupBoxAdvMusic.Controls.Add(Me.TextBoxMusicBitrate)
        Me.GroupBoxAdvMusic.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxAdvMusic.Name = "GroupBoxAdvMusic"
        Me.GroupBoxAdvMusic.Size = New System.Drawing.Size(300, 182)
        Me.GroupBoxAdvMusic.TabIndex = 4
        Me.GroupBoxAdvMusic.TabStop = False
        Me.GroupBoxAdvMusic.Text = "Music Options"
        '
        'LabelMusicNormalMode
        '
        Me.LabelMusicNormalMode.AutoSize = True
        Me.LabelMusicNormalMode.Location = New System.Drawing.Point(9, 115)
        Me.LabelMusicNormalMode.Name = "LabelMusicNormalMode"
        Me.LabelMusicNormalMode.Size = New System.Drawing.Size(109, 13)
        Me.LabelMusicNormalMode.TabIndex = 14
        Me.LabelMusicNormalMode.Text = "Volume normalisation:"
        '
        'CheckMusicRename
        '
        Me.CheckMusicRename.AutoSize = True
        Me.CheckMusicRename.Location = New System.Drawing.Point(12, 148)
        Me.CheckMusicRename.Name = "CheckMusicRename"
        Me.CheckMusicRename.Size = New System.Drawing.Size(218, 17)
        Me.CheckMusicRename.TabIndex = 10
        Me.CheckMusicRename.Text = "Rename music files to 'artist - title' format."
        Me.CheckMusicRename.UseVisualStyleBackColor = True
        '
        'ComboMusicNormal
        '
        Me.ComboMusicNormal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMusicNormal.FormattingEnabled = True
        Me.ComboMusicNormal.Location = New System.Drawing.Point(122, 112)
        Me.ComboMusicNormal.Name = "ComboMusicNormal"
        Me.ComboMusicNormal.Size = New System.Drawing.Size(107, 21)
        Me.ComboMusicNormal.TabIndex = 45
        '
        'LabelMusicBitDist
        '
        Me.LabelMusicBitDist.AutoSize = True
        Me.LabelMusicBitDist.Location = New System.Drawing.Point(9, 56)
        Me.LabelMusicBitDist.Name = "LabelMusicBitDist"
        Me.LabelMusicBitDist.Size = New System.Drawing.Size(93, 13)
        Me.LabelMusicBitDist.TabIndex = 4
        Me.LabelMusicBitDist.Text = "Bitrate distribution:"
        '
        'ComboMusicBitDist
        '
        Me.ComboMusicBitDist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMusicBitDist.FormattingEnabled = True
        Me.ComboMusicBitDist.Location = New System.Drawing.Point(122, 53)
        Me.ComboMusicBitDist.Name = "ComboMusicBitDist"
        Me.ComboMusicBitDist.Size = New System.Drawing.Size(164, 21)
        Me.ComboMusicBitDist.TabIndex = 42
        '
        'LabelMusicCodec
        '
        Me.LabelMusicCodec.AutoSize = True
        Me.LabelMusicCodec.Location = New System.Drawing.Point(9, 26)
        Me.LabelMusicCodec.Name = "LabelMusicCodec"
        Me.LabelMusicCodec.Size = New System.Drawing.Size(71, 13)
        Me.LabelMusicCodec.TabIndex = 4
        Me.LabelMusicCodec.Text = "Music codec:"
        '
        'ComboMusicCodec
        '
        Me.ComboMusicCodec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMusicCodec.FormattingEnabled = True
        Me.ComboMusicCodec.Location = New System.Drawing.Point(122, 23)
        Me.ComboMusicCodec.Name = "ComboMusicCodec"
        Me.ComboMusicCodec.Size = New System.Drawing.Size(107, 21)
        Me.ComboMusicCodec.TabIndex = 41
        '
        'LabelMusicBitrate
        '
        Me.LabelMusicBitrate.AutoSize = True
        Me.LabelMusicBitrate.Location = New System.Drawing.Point(259, 86)
        Me.LabelMusicBitrate.Name = "LabelMusicBitrate"
        Me.LabelMusicBitrate.Size = New System.Drawing.Size(30, 13)
        Me.LabelMusicBitrate.TabIndex = 10
        Me.LabelMusicBitrate.Text = "kbps"
        '
        'LabelAdvMusicBitrate
        '
        Me.LabelAdvMusicBitrate.AutoSize = True
        Me.LabelAdvMusicBitrate.Location = New System.Drawing.Point(9, 86)
        Me.LabelAdvMusicBitrate.Name = "LabelAdvMusicBitrate"
        Me.LabelAdvMusicBitrate.Size = New System.Drawing.Size(70, 13)
        Me.LabelAdvMusicBitrate.TabIndex = 2
        Me.LabelAdvMusicBitrate.Text = "Music bitrate:"
        '
        'TrackMusicBitrate
        '
        Me.TrackMusicBitrate.LargeChange = 32
        Me.TrackMusicBitrate.Location = New System.Drawing.Point(114, 83)
        Me.TrackMusicBitrate.Maximum = 320
        Me.TrackMusicBitrate.Minimum = 16
        Me.TrackMusicBitrate.Name = "TrackMusicBitrate"
        Me.TrackMusicBitrate.Size = New System.Drawing.Size(115, 45)
        Me.TrackMusicBitrate.SmallChange = 8
        Me.TrackMusicBitrate.TabIndex = 43
        Me.TrackMusicBitrate.TickFrequency = 16
        Me.TrackMusicBitrate.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackMusicBitrate.Value = 16
        '
        'TextBoxMusicBitrate
        '
        Me.TextBoxMusicBitrate.Location = New System.Drawing.Point(234, 83)
        Me.TextBoxMusicBitrate.Name = "TextBoxMusicBitrate"
        Me.TextBoxMusicBitrate.Size = New System.Drawing.Size(25, 20)
        Me.TextBoxMusicBitrate.TabIndex = 44
        Me.TextBoxMusicBitrate.Text = "50"
        Me.TextBoxMusicBitrate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TabPageInfo
        '
        Me.TabPageInfo.Controls.Add(Me.GroupBoxInputInfo)
        Me.TabPageInfo.Controls.Add(Me.GroupBoxOutputInfo)
        Me.TabPageInfo.Location = New System.Drawing.Point(4, 25)
        Me.TabPageInfo.Name = "TabPageInfo"
        Me.TabPageInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageInfo.Size = New System.Drawing.Size(312, 406)
        Me.TabPageInfo.TabIndex = 3
        Me.TabPageInfo.Text = "Info"
        Me.TabPageInfo.ToolTipText = "Detailed information on the currently selected file, or the currently processed f" & _
            "ile once conversion begins."
        '
        'GroupBoxInputInfo
        '
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVRes2)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVBitrate2)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIABitrate2)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVFps2)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIACodec)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIABitrate)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVAsp2)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIACodec2)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelILength2)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVCodec2)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVRes)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVBitrate)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVFps)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVAsp)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelILength)
        Me.GroupBoxInputInfo.Controls.Add(Me.LabelIVCodec)
        Me.GroupBoxInputInfo.Location = New System.Drawing.Point(6, 9)
        Me.GroupBoxInputInfo.Name = "GroupBoxInputInfo"
        Me.GroupBoxInputInfo.Size = New System.Drawing.Size(300, 195)
        Me.GroupBoxInputInfo.TabIndex = 1
        Me.GroupBoxInputInfo.TabStop = False
        Me.GroupBoxInputInfo.Text = "Input"
        '
        'LabelIVRes2
        '
        Me.LabelIVRes2.AutoSize = True
        Me.LabelIVRes2.Location = New System.Drawing.Point(86, 84)
        Me.LabelIVRes2.Name = "LabelIVRes2"
        Me.LabelIVRes2.Size = New System.Drawing.Size(10, 13)
        Me.LabelIVRes2.TabIndex = 0
        Me.LabelIVRes2.Text = "-"
        '
        'LabelIVBitrate2
        '
        Me.LabelIVBitrate2.AutoSize = True
        Me.LabelIVBitrate2.Location = New System.Drawing.Point(86, 62)
        Me.LabelIVBitrate2.Name = "LabelIVBitrate2"
        Me.LabelIVBitrate2.Size = New System.Drawing.Size(10, 13)
        Me.LabelIVBitrate2.TabIndex = 0
        Me.LabelIVBitrate2.Text = "-"
        '
        'LabelIABitrate2
        '
        Me.LabelIABitrate2.AutoSize = True
        Me.LabelIABitrate2.Location = New System.Drawing.Point(86, 173)
        Me.LabelIABitrate2.Name = "LabelIABitrate2"
        Me.LabelIABitrate2.Size = New System.Drawing.Size(10, 13)
        Me.LabelIABitrate2.TabIndex = 0
        Me.LabelIABitrate2.Text = "-"
        '
        'LabelIVFps2
        '
        Me.LabelIVFps2.AutoSize = True
        Me.LabelIVFps2.Location = New System.Drawing.Point(86, 128)
        Me.LabelIVFps2.Name = "LabelIVFps2"
        Me.LabelIVFps2.Size = New System.Drawing.Size(10, 13)
        Me.LabelIVFps2.TabIndex = 0
        Me.LabelIVFps2.Text = "-"
        '
        'LabelIACodec
        '
        Me.LabelIACodec.AutoSize = True
        Me.LabelIACodec.Location = New System.Drawing.Point(9, 151)
        Me.LabelIACodec.Name = "LabelIACodec"
        Me.LabelIACodec.Size = New System.Drawing.Size(71, 13)
        Me.LabelIACodec.TabIndex = 0
        Me.LabelIACodec.Text = "Audio Codec:"
        '
        'LabelIABitrate
        '
        Me.LabelIABitrate.AutoSize = True
        Me.LabelIABitrate.Location = New System.Drawing.Point(9, 173)
        Me.LabelIABitrate.Name = "LabelIABitrate"
        Me.LabelIABitrate.Size = New System.Drawing.Size(70, 13)
        Me.LabelIABitrate.TabIndex = 0
        Me.LabelIABitrate.Text = "Audio Bitrate:"
        '
        'LabelIVAsp2
        '
        Me.LabelIVAsp2.AutoSize = True
        Me.LabelIVAsp2.Location = New System.Drawing.Point(86, 106)
        Me.LabelIVAsp2.Name = "LabelIVAsp2"
        Me.LabelIVAsp2.Size = New System.Drawing.Size(10, 13)
        Me.LabelIVAsp2.TabIndex = 0
        Me.LabelIVAsp2.Text = "-"
        '
        'LabelIACodec2
        '
        Me.LabelIACodec2.AutoSize = True
        Me.LabelIACodec2.Location = New System.Drawing.Point(86, 151)
        Me.LabelIACodec2.Name = "LabelIACodec2"
        Me.LabelIACodec2.Size = New System.Drawing.Size(10, 13)
        Me.LabelIACodec2.TabIndex = 0
        Me.LabelIACodec2.Text = "-"
        '
        'LabelILength2
        '
        Me.LabelILength2.AutoSize = True
        Me.LabelILength2.Location = New System.Drawing.Point(86, 18)
        Me.LabelILength2.Name = "LabelILength2"
        Me.LabelILength2.Size = New System.Drawing.Size(10, 13)
        Me.LabelILength2.TabIndex = 0
        Me.LabelILength2.Text = "-"
        '
        'LabelIVCodec2
        '
        Me.LabelIVCodec2.AutoSize = True
        Me.LabelIVCodec2.Location = New System.Drawing.Point(86, 39)
        Me.LabelIVCodec2.Name = "LabelIVCodec2"
        Me.LabelIVCodec2.Size = New System.Drawing.Size(10, 13)
        Me.LabelIVCodec2.TabIndex = 0
        Me.LabelIVCodec2.Text = "-"
        '
        'LabelIVRes
        '
        Me.LabelIVRes.AutoSize = True
        Me.LabelIVRes.Location = New System.Drawing.Point(9, 84)
        Me.LabelIVRes.Name = "LabelIVRes"
        Me.LabelIVRes.Size = New System.Drawing.Size(60, 13)
        Me.LabelIVRes.TabIndex = 0
        Me.LabelIVRes.Text = "Resolution:"
        '
        'LabelIVBitrate
        '
        Me.LabelIVBitrate.AutoSize = True
        Me.LabelIVBitrate.Location = New System.Drawing.Point(9, 62)
        Me.LabelIVBitrate.Name = "LabelIVBitrate"
        Me.LabelIVBitrate.Size = New System.Drawing.Size(70, 13)
        Me.LabelIVBitrate.TabIndex = 0
        Me.LabelIVBitrate.Text = "Video Bitrate:"
        '
        'LabelIVFps
        '
        Me.LabelIVFps.AutoSize = True
        Me.LabelIVFps.Location = New System.Drawing.Point(9, 128)
        Me.LabelIVFps.Name = "LabelIVFps"
        Me.LabelIVFps.Size = New System.Drawing.Size(65, 13)
        Me.LabelIVFps.TabIndex = 0
        Me.LabelIVFps.Text = "Frame Rate:"
        '
        'LabelIVAsp
        '
        Me.LabelIVAsp.AutoSize = True
        Me.LabelIVAsp.Location = New System.Drawing.Point(9, 106)
        Me.LabelIVAsp.Name = "LabelIVAsp"
        Me.LabelIVAsp.Size = New System.Drawing.Size(71, 13)
        Me.LabelIVAsp.TabIndex = 0
        Me.LabelIVAsp.Text = "Aspect Ratio:"
        '
        'LabelILength
        '
        Me.LabelILength.AutoSize = True
        Me.LabelILength.Location = New System.Drawing.Point(9, 18)
        Me.LabelILength.Name = "LabelILength"
        Me.LabelILength.Size = New System.Drawing.Size(70, 13)
        Me.LabelILength.TabIndex = 0
        Me.LabelILength.Text = "Input Length:"
        '
        'LabelIVCodec
        '
        Me.LabelIVCodec.AutoSize = True
        Me.LabelIVCodec.Location = New System.Drawing.Point(9, 39)
        Me.LabelIVCodec.Name = "LabelIVCodec"
        Me.LabelIVCodec.Size = New System.Drawing.Size(71, 13)
        Me.LabelIVCodec.TabIndex = 0
        Me.LabelIVCodec.Text = "Video Codec:"
        '
        'GroupBoxOutputInfo
        '
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelOSize2)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelOSize)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVOFps2)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelAOCodec)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVOCodec)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelAObitrate)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVOsettings2)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVOBitrate)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVORes)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVORes2)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVOFps)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVOCodec2)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelAOBitrate2)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelAOCodec2)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVOBitrate2)
        Me.GroupBoxOutputInfo.Controls.Add(Me.LabelVOsettings)
        Me.GroupBoxOutputInfo.Location = New System.Drawing.Point(6, 210)
        Me.GroupBoxOutputInfo.Name = "GroupBoxOutputInfo"
        Me.GroupBoxOutputInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxOutputInfo.Size = New System.Drawing.Size(300, 190)
        Me.GroupBoxOutputInfo.TabIndex = 0
        Me.GroupBoxOutputInfo.TabStop = False
        Me.GroupBoxOutputInfo.Text = "Output"
        '
        'LabelOSize2
        '
        Me.LabelOSize2.AutoSize = True
        Me.LabelOSize2.Location = New System.Drawing.Point(85, 16)
        Me.LabelOSize2.Name = "LabelOSize2"
        Me.LabelOSize2.Size = New System.Drawing.Size(10, 13)
        Me.LabelOSize2.TabIndex = 1
        Me.LabelOSize2.Text = "-"
        '
        'LabelOSize
        '
        Me.LabelOSize.AutoSize = True
        Me.LabelOSize.Location = New System.Drawing.Point(9, 16)
        Me.LabelOSize.Name = "LabelOSize"
        Me.LabelOSize.Size = New System.Drawing.Size(79, 13)
        Me.LabelOSize.TabIndex = 0
        Me.LabelOSize.Text = "Estimated Size:"
        '
        'LabelVOFps2
        '
        Me.LabelVOFps2.AutoSize = True
        Me.LabelVOFps2.Location = New System.Drawing.Point(86, 104)
        Me.LabelVOFps2.Name = "LabelVOFps2"
        Me.LabelVOFps2.Size = New System.Drawing.Size(10, 13)
        Me.LabelVOFps2.TabIndex = 1
        Me.LabelVOFps2.Text = "-"
        '
        'LabelAOCodec
        '
        Me.LabelAOCodec.AutoSize = True
        Me.LabelAOCodec.Location = New System.Drawing.Point(9, 126)
        Me.LabelAOCodec.Name = "LabelAOCodec"
        Me.LabelAOCodec.Size = New System.Drawing.Size(71, 13)
        Me.LabelAOCodec.TabIndex = 0
        Me.LabelAOCodec.Text = "Audio Codec:"
        '
        'LabelVOCodec
        '
        Me.LabelVOCodec.AutoSize = True
        Me.LabelVOCodec.Location = New System.Drawing.Point(9, 37)
        Me.LabelVOCodec.Name = "LabelVOCodec"
        Me.LabelVOCodec.Size = New System.Drawing.Size(71, 13)
        Me.LabelVOCodec.TabIndex = 0
        Me.LabelVOCodec.Text = "Video Codec:"
        '
        'LabelAObitrate
        '
        Me.LabelAObitrate.AutoSize = True
        Me.LabelAObitrate.Location = New System.Drawing.Point(9, 148)
        Me.LabelAObitrate.Name = "LabelAObitrate"
        Me.LabelAObitrate.Size = New System.Drawing.Size(70, 13)
        Me.LabelAObitrate.TabIndex = 0
        Me.LabelAObitrate.Text = "Audio Bitrate:"
        '
        'LabelVOsettings2
        '
        Me.LabelVOsettings2.AutoSize = True
        Me.LabelVOsettings2.Location = New System.Drawing.Point(86, 168)
        Me.LabelVOsettings2.Name = "LabelVOsettings2"
        Me.LabelVOsettings2.Size = New System.Drawing.Size(10, 13)
        Me.LabelVOsettings2.TabIndex = 1
        Me.LabelVOsettings2.Text = "-"
        '
        'LabelVOBitrate
        '
        Me.LabelVOBitrate.AutoSize = True
        Me.LabelVOBitrate.Location = New System.Drawing.Point(9, 61)
        Me.LabelVOBitrate.Name = "LabelVOBitrate"
        Me.LabelVOBitrate.Size = New System.Drawing.Size(70, 13)
        Me.LabelVOBitrate.TabIndex = 0
        Me.LabelVOBitrate.Text = "Video Bitrate:"
        '
        'LabelVORes
        '
        Me.LabelVORes.AutoSize = True
        Me.LabelVORes.Location = New System.Drawing.Point(9, 82)
        Me.LabelVORes.Name = "LabelVORes"
        Me.LabelVORes.Size = New System.Drawing.Size(60, 13)
        Me.LabelVORes.TabIndex = 0
        Me.LabelVORes.Text = "Resolution:"
        '
        'LabelVORes2
        '
        Me.LabelVORes2.AutoSize = True
        Me.LabelVORes2.Location = New System.Drawing.Point(86, 81)
        Me.LabelVORes2.Name = "LabelVORes2"
        Me.LabelVORes2.Size = New System.Drawing.Size(10, 13)
        Me.LabelVORes2.TabIndex = 1
        Me.LabelVORes2.Text = "-"
        '
        'LabelVOFps
        '
        Me.LabelVOFps.AutoSize = True
        Me.LabelVOFps.Location = New System.Drawing.Point(9, 104)
        Me.LabelVOFps.Name = "LabelVOFps"
        Me.LabelVOFps.Size = New System.Drawing.Size(65, 13)
        Me.LabelVOFps.TabIndex = 0
        Me.LabelVOFps.Text = "Frame Rate:"
        '
        'LabelVOCodec2
        '
        Me.LabelVOCodec2.AutoSize = True
        Me.LabelVOCodec2.Location = New System.Drawing.Point(85, 37)
        Me.LabelVOCodec2.Name = "LabelVOCodec2"
        Me.LabelVOCodec2.Size = New System.Drawing.Size(10, 13)
        Me.LabelVOCodec2.TabIndex = 1
        Me.LabelVOCodec2.Text = "-"
        '
        'LabelAOBitrate2
        '
        Me.LabelAOBitrate2.AutoSize = True
        Me.LabelAOBitrate2.Location = New System.Drawing.Point(86, 148)
        Me.LabelAOBitrate2.Name = "LabelAOBitrate2"
        Me.LabelAOBitrate2.Size = New System.Drawing.Size(10, 13)
        Me.LabelAOBitrate2.TabIndex = 0
        Me.LabelAOBitrate2.Text = "-"
        '
        'LabelAOCodec2
        '
        Me.LabelAOCodec2.AutoSize = True
        Me.LabelAOCodec2.Location = New System.Drawing.Point(86, 126)
        Me.LabelAOCodec2.Name = "LabelAOCodec2"
        Me.LabelAOCodec2.Size = New System.Drawing.Size(10, 13)
        Me.LabelAOCodec2.TabIndex = 0
        Me.LabelAOCodec2.Text = "-"
        '
        'LabelVOBitrate2
        '
        Me.LabelVOBitrate2.AutoSize = True
        Me.LabelVOBitrate2.Location = New System.Drawing.Point(86, 61)
        Me.LabelVOBitrate2.Name = "LabelVOBitrate2"
        Me.LabelVOBitrate2.Size = New System.Drawing.Size(10, 13)
        Me.LabelVOBitrate2.TabIndex = 1
        Me.LabelVOBitrate2.Text = "-"
        '
        'LabelVOsettings
        '
        Me.LabelVOsettings.AutoSize = True
        Me.LabelVOsettings.Location = New System.Drawing.Point(9, 168)
        Me.LabelVOsettings.Name = "LabelVOsettings"
        Me.LabelVOsettings.Size = New System.Drawing.Size(46, 13)
        Me.LabelVOsettings.TabIndex = 0
        Me.LabelVOsettings.Text = "Options:"
        '
        'TabPageVideo
        '
        Me.TabPageVideo.Controls.Add(Me.GroupBoxAdvVideo)
        Me.TabPageVideo.Location = New System.Drawing.Point(4, 25)
        Me.TabPageVideo.Name = "TabPageVideo"
        Me.TabPageVideo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageVideo.Size = New System.Drawing.Size(312, 406)
        Me.TabPageVideo.TabIndex = 1
        Me.TabPageVideo.Text = "Video"
        '
        'GroupBoxAdvVideo
        '
        Me.GroupBoxAdvVideo.Controls.Add(Me.ButtonSubProps)
        Me.GroupBoxAdvVideo.Controls.Add(Me.Labelrend3)
        Me.GroupBoxAdvVideo.Controls.Add(Me.Labelrend2)
        Me.GroupBoxAdvVideo.Controls.Add(Me.ButtonSubClear)
        Me.GroupBoxAdvVideo.Controls.Add(Me.Labelsubs)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TextSubs)
        Me.GroupBoxAdvVideo.Controls.Add(Me.NumericREndS)
        Me.GroupBoxAdvVideo.Controls.Add(Me.NumericRStartS)
        Me.GroupBoxAdvVideo.Controls.Add(Me.NumericREndM)
        Me.GroupBoxAdvVideo.Controls.Add(Me.NumericRStartM)
        Me.GroupBoxAdvVideo.Controls.Add(Me.NumericREndH)
        Me.GroupBoxAdvVideo.Controls.Add(Me.NumericRstartH)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelREnd)
        Me.GroupBoxAdvVideo.Controls.Add(Me.CheckAdvCartoon)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelRStart)
        Me.GroupBoxAdvVideo.Controls.Add(Me.ButtonSubsBrowse)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidACodec)
        Me.GroupBoxAdvVideo.Controls.Add(Me.ComboVidACodec)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidRes4)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidRes3)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidRes2)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TextVidFps)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TextVidResY)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TextVidResX)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidRes)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidSharpenAmount)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidSharpen)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidPassMaxPercent)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TextVidPassMax)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidPassMax)
        Me.GroupBoxAdvVideo.Controls.Add(Me.ComboVidPass)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidPass)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidABitrate)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TextBoxVidABitrate)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelVidBitrate)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TextBoxVidBitrate)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelAdvVidWide)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelAdvVAbit)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelAdvVAchan)
        Me.GroupBoxAdvVideo.Controls.Add(Me.ComboAdvVidWide)
        Me.GroupBoxAdvVideo.Controls.Add(Me.ComboAdvVAchan)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelAdvVidCodec)
        Me.GroupBoxAdvVideo.Controls.Add(Me.ComboVidCodec)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelAdvVidBitrate)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TrackVidBitrate)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TrackVidABitrate)
        Me.GroupBoxAdvVideo.Controls.Add(Me.TrackVidSharpen)
        Me.GroupBoxAdvVideo.Controls.Add(Me.LabelRstart2)
        Me.GroupBoxAdvVideo.Controls.Add(Me.Labelrstart4)
        Me.GroupBoxAdvVideo.Controls.Add(Me.Labelrstart3)
        Me.GroupBoxAdvVideo.Controls.Add(Me.Labelrend4)
        Me.GroupBoxAdvVideo.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxAdvVideo.Name = "GroupBoxAdvVideo"
        Me.GroupBoxAdvVideo.Size = New System.Drawing.Size(300, 394)
        Me.GroupBoxAdvVideo.TabIndex = 4
        Me.GroupBoxAdvVideo.TabStop = False
        Me.GroupBoxAdvVideo.Text = "Video Options"
        '
        'ButtonSubProps
        '
        Me.ButtonSubProps.Enabled = False
        Me.ButtonSubProps.Location = New System.Drawing.Point(208, 343)
        Me.ButtonSubProps.Name = "ButtonSubProps"
        Me.ButtonSubProps.Size = New System.Drawing.Size(78, 21)
        Me.ButtonSubProps.TabIndex = 45
        Me.ButtonSubProps.Text = "Properties"
        Me.ButtonSubProps.UseVisualStyleBackColor = True
        '
        'Labelrend3
        '
        Me.Labelrend3.AutoSize = True
        Me.Labelrend3.Location = New System.Drawing.Point(211, 292)
        Me.Labelrend3.Name = "Labelrend3"
        Me.Labelrend3.Size = New System.Drawing.Size(24, 13)
        Me.Labelrend3.TabIndex = 44
        Me.Labelrend3.Text = "Min"
        '
        'Labelrend2
        '
        Me.Labelrend2.AutoSize = True
        Me.Labelrend2.Location = New System.Drawing.Point(156, 292)
        Me.Labelrend2.Name = "Labelrend2"
        Me.Labelrend2.Size = New System.Drawing.Size(18, 13)
        Me.Labelrend2.TabIndex = 44
        Me.Labelrend2.Text = "Hr"
        '
        'ButtonSubClear
        '
        Me.ButtonSubClear.Enabled = False
        Me.ButtonSubClear.Location = New System.Drawing.Point(208, 317)
        Me.ButtonSubClear.Name = "ButtonSubClear"
        Me.ButtonSubClear.Size = New System.Drawing.Size(78, 21)
        Me.ButtonSubClear.TabIndex = 43
        Me.ButtonSubClear.Text = "Remove"
        Me.ButtonSubClear.UseVisualStyleBackColor = True
        '
        'Labelsubs
        '
        Me.Labelsubs.AutoSize = True
        Me.Labelsubs.Location = New System.Drawing.Point(9, 321)
        Me.Labelsubs.Name = "Labelsubs"
        Me.Labelsubs.Size = New System.Drawing.Size(78, 13)
        Me.Labelsubs.TabIndex = 42
        Me.Labelsubs.Text = "Video subtitles:"
        '
        'TextSubs
        '
        Me.TextSubs.Enabled = False
        Me.TextSubs.Location = New System.Drawing.Point(12, 344)
        Me.TextSubs.Name = "TextSubs"
        Me.TextSubs.ReadOnly = True
        Me.TextSubs.Size = New System.Drawing.Size(188, 20)
        Me.TextSubs.TabIndex = 41
        '
        'NumericREndS
        '
        Me.NumericREndS.Enabled = False
        Me.NumericREndS.Location = New System.Drawing.Point(235, 290)
        Me.NumericREndS.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.NumericREndS.Name = "NumericREndS"
        Me.NumericREndS.Size = New System.Drawing.Size(34, 20)
        Me.NumericREndS.TabIndex = 40
        '
        'NumericRStartS
        '
        Me.NumericRStartS.Enabled = False
        Me.NumericRStartS.Location = New System.Drawing.Point(235, 264)
        Me.NumericRStartS.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.NumericRStartS.Name = "NumericRStartS"
        Me.NumericRStartS.Size = New System.Drawing.Size(34, 20)
        Me.NumericRStartS.TabIndex = 40
        '
        'NumericREndM
        '
        Me.NumericREndM.Enabled = False
        Me.NumericREndM.Location = New System.Drawing.Point(177, 290)
        Me.NumericREndM.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.NumericREndM.Name = "NumericREndM"
        Me.NumericREndM.Size = New System.Drawing.Size(34, 20)
        Me.NumericREndM.TabIndex = 40
        '
        'NumericRStartM
        '
        Me.NumericRStartM.Enabled = False
        Me.NumericRStartM.Location = New System.Drawing.Point(177, 264)
        Me.NumericRStartM.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.NumericRStartM.Name = "NumericRStartM"
        Me.NumericRStartM.Size = New System.Drawing.Size(34, 20)
        Me.NumericRStartM.TabIndex = 40
        '
        'NumericREndH
        '
        Me.NumericREndH.Enabled = False
        Me.NumericREndH.Location = New System.Drawing.Point(122, 290)
        Me.NumericREndH.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.NumericREndH.Name = "NumericREndH"
        Me.NumericREndH.Size = New System.Drawing.Size(34, 20)
        Me.NumericREndH.TabIndex = 40
        '
        'NumericRstartH
        '
        Me.NumericRstartH.Enabled = False
        Me.NumericRstartH.Location = New System.Drawing.Point(122, 264)
        Me.NumericRstartH.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.NumericRstartH.Name = "NumericRstartH"
        Me.NumericRstartH.Size = New System.Drawing.Size(34, 20)
        Me.NumericRstartH.TabIndex = 40
        '
        'LabelREnd
        '
        Me.LabelREnd.AutoSize = True
        Me.LabelREnd.Location = New System.Drawing.Point(9, 292)
        Me.LabelREnd.Name = "LabelREnd"
        Me.LabelREnd.Size = New System.Drawing.Size(81, 13)
        Me.LabelREnd.TabIndex = 38
        Me.LabelREnd.Text = "Convert to time:"
        '
        'CheckAdvCartoon
        '
        Me.CheckAdvCartoon.AutoSize = True
        Me.CheckAdvCartoon.Location = New System.Drawing.Point(12, 369)
        Me.CheckAdvCartoon.Name = "CheckAdvCartoon"
        Me.CheckAdvCartoon.Size = New System.Drawing.Size(157, 17)
        Me.CheckAdvCartoon.TabIndex = 37
        Me.CheckAdvCartoon.Text = "Use cartoon mode for XviD."
        Me.CheckAdvCartoon.UseVisualStyleBackColor = True
        '
        'LabelRStart
        '
        Me.LabelRStart.AutoSize = True
        Me.LabelRStart.Location = New System.Drawing.Point(9, 266)
        Me.LabelRStart.Name = "LabelRStart"
        Me.LabelRStart.Size = New System.Drawing.Size(92, 13)
        Me.LabelRStart.TabIndex = 38
        Me.LabelRStart.Text = "Convert from time:"
        '
        'ButtonSubsBrowse
        '
        Me.ButtonSubsBrowse.Enabled = False
        Me.ButtonSubsBrowse.Location = New System.Drawing.Point(122, 317)
        Me.ButtonSubsBrowse.Name = "ButtonSubsBrowse"
        Me.ButtonSubsBrowse.Size = New System.Drawing.Size(78, 21)
        Me.ButtonSubsBrowse.TabIndex = 35
        Me.ButtonSubsBrowse.Text = "Browse..."
        Me.ButtonSubsBrowse.UseVisualStyleBackColor = True
        '
        'LabelVidACodec
        '
        Me.LabelVidACodec.AutoSize = True
        Me.LabelVidACodec.Location = New System.Drawing.Point(9, 183)
        Me.LabelVidACodec.Name = "LabelVidACodec"
        Me.LabelVidACodec.Size = New System.Drawing.Size(71, 13)
        Me.LabelVidACodec.TabIndex = 30
        Me.LabelVidACodec.Text = "Audio Codec:"
        '
        'ComboVidACodec
        '
        Me.ComboVidACodec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboVidACodec.FormattingEnabled = True
        Me.ComboVidACodec.Location = New System.Drawing.Point(122, 180)
        Me.ComboVidACodec.Name = "ComboVidACodec"
        Me.ComboVidACodec.Size = New System.Drawing.Size(112, 21)
        Me.ComboVidACodec.TabIndex = 30
        '
        'LabelVidRes4
        '
        Me.LabelVidRes4.AutoSize = True
        Me.LabelVidRes4.Location = New System.Drawing.Point(265, 22)
        Me.LabelVidRes4.Name = "LabelVidRes4"
        Me.LabelVidRes4.Size = New System.Drawing.Size(21, 13)
        Me.LabelVidRes4.TabIndex = 28
        Me.LabelVidRes4.Text = "fps"
        '
        'LabelVidRes3
        '
        Me.LabelVidRes3.AutoSize = True
        Me.LabelVidRes3.Location = New System.Drawing.Point(210, 22)
        Me.LabelVidRes3.Name = "LabelVidRes3"
        Me.LabelVidRes3.Size = New System.Drawing.Size(18, 13)
        Me.LabelVidRes3.TabIndex = 28
        Me.LabelVidRes3.Text = "@"
        '
        'LabelVidRes2
        '
        Me.LabelVidRes2.AutoSize = True
        Me.LabelVidRes2.Location = New System.Drawing.Point(157, 22)
        Me.LabelVidRes2.Name = "LabelVidRes2"
        Me.LabelVidRes2.Size = New System.Drawing.Size(12, 13)
        Me.LabelVidRes2.TabIndex = 28
        Me.LabelVidRes2.Text = "x"
        '
        'TextVidFps
        '
        Me.TextVidFps.Location = New System.Drawing.Point(234, 19)
        Me.TextVidFps.Name = "TextVidFps"
        Me.TextVidFps.ReadOnly = True
        Me.TextVidFps.Size = New System.Drawing.Size(25, 20)
        Me.TextVidFps.TabIndex = 22
        '
        'TextVidResY
        '
        Me.TextVidResY.Location = New System.Drawing.Point(177, 18)
        Me.TextVidResY.Name = "TextVidResY"
        Me.TextVidResY.ReadOnly = True
        Me.TextVidResY.Size = New System.Drawing.Size(25, 20)
        Me.TextVidResY.TabIndex = 21
        '
        'TextVidResX
        '
        Me.TextVidResX.Location = New System.Drawing.Point(122, 19)
        Me.TextVidResX.Name = "TextVidResX"
        Me.TextVidResX.ReadOnly = True
        Me.TextVidResX.Size = New System.Drawing.Size(25, 20)
        Me.TextVidResX.TabIndex = 20
        '
        'LabelVidRes
        '
        Me.LabelVidRes.AutoSize = True
        Me.LabelVidRes.Location = New System.Drawing.Point(9, 22)
        Me.LabelVidRes.Name = "LabelVidRes"
        Me.LabelVidRes.Size = New System.Drawing.Size(85, 13)
        Me.LabelVidRes.TabIndex = 26
        Me.LabelVidRes.Text = "Video resolution:"
        '
        'LabelVidSharpenAmount
        '
        Me.LabelVidSharpenAmount.AutoSize = True
        Me.LabelVidSharpenAmount.Location = New System.Drawing.Point(231, 155)
        Me.LabelVidSharpenAmount.Name = "LabelVidSharpenAmount"
        Me.LabelVidSharpenAmount.Size = New System.Drawing.Size(21, 13)
        Me.LabelVidSharpenAmount.TabIndex = 21
        Me.LabelVidSharpenAmount.Text = "0%"
        '
        'LabelVidSharpen
        '
        Me.LabelVidSharpen.AutoSize = True
        Me.LabelVidSharpen.Location = New System.Drawing.Point(9, 155)
        Me.LabelVidSharpen.Name = "LabelVidSharpen"
        Me.LabelVidSharpen.Size = New System.Drawing.Size(94, 13)
        Me.LabelVidSharpen.TabIndex = 19
        Me.LabelVidSharpen.Text = "Image sharpening:"
        '
        'LabelVidPassMaxPercent
        '
        Me.LabelVidPassMaxPercent.AutoSize = True
        Me.LabelVidPassMaxPercent.Location = New System.Drawing.Point(259, 74)
        Me.LabelVidPassMaxPercent.Name = "LabelVidPassMaxPercent"
        Me.LabelVidPassMaxPercent.Size = New System.Drawing.Size(15, 13)
        Me.LabelVidPassMaxPercent.TabIndex = 18
        Me.LabelVidPassMaxPercent.Text = "%"
        '
        'TextVidPassMax
        '
        Me.TextVidPassMax.Enabled = False
        Me.TextVidPassMax.Location = New System.Drawing.Point(234, 71)
        Me.TextVidPassMax.Name = "TextVidPassMax"
        Me.TextVidPassMax.Size = New System.Drawing.Size(25, 20)
        Me.TextVidPassMax.TabIndex = 25
        '
        'LabelVidPassMax
        '
        Me.LabelVidPassMax.AutoSize = True
        Me.LabelVidPassMax.Location = New System.Drawing.Point(204, 74)
        Me.LabelVidPassMax.Name = "LabelVidPassMax"
        Me.LabelVidPassMax.Size = New System.Drawing.Size(30, 13)
        Me.LabelVidPassMax.TabIndex = 16
        Me.LabelVidPassMax.Text = "Max:"
        '
        'ComboVidPass
        '
        Me.ComboVidPass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboVidPass.FormattingEnabled = True
        Me.ComboVidPass.Location = New System.Drawing.Point(122, 71)
        Me.ComboVidPass.Name = "ComboVidPass"
        Me.ComboVidPass.Size = New System.Drawing.Size(80, 21)
        Me.ComboVidPass.TabIndex = 24
        '
        'LabelVidPass
        '
        Me.LabelVidPass.AutoSize = True
        Me.LabelVidPass.Location = New System.Drawing.Point(9, 74)
        Me.LabelVidPass.Name = "LabelVidPass"
        Me.LabelVidPass.Size = New System.Drawing.Size(73, 13)
        Me.LabelVidPass.TabIndex = 14
        Me.LabelVidPass.Text = "Video passes:"
        '
        'LabelVidABitrate
        '
        Me.LabelVidABitrate.AutoSize = True
        Me.LabelVidABitrate.Location = New System.Drawing.Point(259, 213)
        Me.LabelVidABitrate.Name = "LabelVidABitrate"
        Me.LabelVidABitrate.Size = New System.Drawing.Size(30, 13)
        Me.LabelVidABitrate.TabIndex = 13
        Me.LabelVidABitrate.Text = "kbps"
        '
        'TextBoxVidABitrate
        '
        Me.TextBoxVidABitrate.Location = New System.Drawing.Point(234, 210)
        Me.TextBoxVidABitrate.Name = "TextBoxVidABitrate"
        Me.TextBoxVidABitrate.Size = New System.Drawing.Size(25, 20)
        Me.TextBoxVidABitrate.TabIndex = 32
        Me.TextBoxVidABitrate.Text = "0"
        Me.TextBoxVidABitrate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelVidBitrate
        '
        Me.LabelVidBitrate.AutoSize = True
        Me.LabelVidBitrate.Location = New System.Drawing.Point(270, 102)
        Me.LabelVidBitrate.Name = "LabelVidBitrate"
        Me.LabelVidBitrate.Size = New System.Drawing.Size(30, 13)
        Me.LabelVidBitrate.TabIndex = 10
        Me.LabelVidBitrate.Text = "kbps"
        '
        'TextBoxVidBitrate
        '
        Me.TextBoxVidBitrate.Location = New System.Drawing.Point(234, 99)
        Me.TextBoxVidBitrate.Name = "TextBoxVidBitrate"
        Me.TextBoxVidBitrate.Size = New System.Drawing.Size(35, 20)
        Me.TextBoxVidBitrate.TabIndex = 27
        Me.TextBoxVidBitrate.Text = "50"
        Me.TextBoxVidBitrate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelAdvVidWide
        '
        Me.LabelAdvVidWide.AutoSize = True
        Me.LabelAdvVidWide.Location = New System.Drawing.Point(9, 129)
        Me.LabelAdvVidWide.Name = "LabelAdvVidWide"
        Me.LabelAdvVidWide.Size = New System.Drawing.Size(96, 13)
        Me.LabelAdvVidWide.TabIndex = 4
        Me.LabelAdvVidWide.Text = "Widescreen video:"
        '
        'LabelAdvVAbit
        '
        Me.LabelAdvVAbit.AutoSize = True
        Me.LabelAdvVAbit.Location = New System.Drawing.Point(9, 213)
        Me.LabelAdvVAbit.Name = "LabelAdvVAbit"
        Me.LabelAdvVAbit.Size = New System.Drawing.Size(69, 13)
        Me.LabelAdvVAbit.TabIndex = 2
        Me.LabelAdvVAbit.Text = "Audio bitrate:"
        '
        'LabelAdvVAchan
        '
        Me.LabelAdvVAchan.AutoSize = True
        Me.LabelAdvVAchan.Location = New System.Drawing.Point(9, 240)
        Me.LabelAdvVAchan.Name = "LabelAdvVAchan"
        Me.LabelAdvVAchan.Size = New System.Drawing.Size(73, 13)
        Me.LabelAdvVAchan.TabIndex = 2
        Me.LabelAdvVAchan.Text = "Source audio:"
        '
        'ComboAdvVidWide
        '
        Me.ComboAdvVidWide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAdvVidWide.FormattingEnabled = True
        Me.ComboAdvVidWide.Location = New System.Drawing.Point(122, 126)
        Me.ComboAdvVidWide.Name = "ComboAdvVidWide"
        Me.ComboAdvVidWide.Size = New System.Drawing.Size(164, 21)
        Me.ComboAdvVidWide.TabIndex = 28
        '
        'ComboAdvVAchan
        '
        Me.ComboAdvVAchan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAdvVAchan.FormattingEnabled = True
        Me.ComboAdvVAchan.Location = New System.Drawing.Point(122, 237)
        Me.ComboAdvVAchan.Name = "ComboAdvVAchan"
        Me.ComboAdvVAchan.Size = New System.Drawing.Size(164, 21)
        Me.ComboAdvVAchan.TabIndex = 33
        '
        'LabelAdvVidCodec
        '
        Me.LabelAdvVidCodec.AutoSize = True
        Me.LabelAdvVidCodec.Location = New System.Drawing.Point(9, 47)
        Me.LabelAdvVidCodec.Name = "LabelAdvVidCodec"
        Me.LabelAdvVidCodec.Size = New System.Drawing.Size(70, 13)
        Me.LabelAdvVidCodec.TabIndex = 4
        Me.LabelAdvVidCodec.Text = "Video codec:"
        '
        'ComboVidCodec
        '
        Me.ComboVidCodec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboVidCodec.FormattingEnabled = True
        Me.ComboVidCodec.Location = New System.Drawing.Point(122, 44)
        Me.ComboVidCodec.Name = "ComboVidCodec"
        Me.ComboVidCodec.Size = New System.Drawing.Size(164, 21)
        Me.ComboVidCodec.TabIndex = 23
        '
        'LabelAdvVidBitrate
        '
        Me.LabelAdvVidBitrate.AutoSize = True
        Me.LabelAdvVidBitrate.Location = New System.Drawing.Point(9, 102)
        Me.LabelAdvVidBitrate.Name = "LabelAdvVidBitrate"
        Me.LabelAdvVidBitrate.Size = New System.Drawing.Size(69, 13)
        Me.LabelAdvVidBitrate.TabIndex = 2
        Me.LabelAdvVidBitrate.Text = "Video bitrate:"
        '
        'TrackVidBitrate
        '
        Me.TrackVidBitrate.LargeChange = 50
        Me.TrackVidBitrate.Location = New System.Drawing.Point(114, 99)
        Me.TrackVidBitrate.Maximum = 2000
        Me.TrackVidBitrate.Minimum = 50
        Me.TrackVidBitrate.Name = "TrackVidBitrate"
        Me.TrackVidBitrate.Size = New System.Drawing.Size(115, 45)
        Me.TrackVidBitrate.SmallChange = 10
        Me.TrackVidBitrate.TabIndex = 26
        Me.TrackVidBitrate.TickFrequency = 10
        Me.TrackVidBitrate.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackVidBitrate.Value = 50
        '
        'TrackVidABitrate
        '
        Me.TrackVidABitrate.LargeChange = 32
        Me.TrackVidABitrate.Location = New System.Drawing.Point(114, 210)
        Me.TrackVidABitrate.Maximum = 128
        Me.TrackVidABitrate.Minimum = 32
        Me.TrackVidABitrate.Name = "TrackVidABitrate"
        Me.TrackVidABitrate.Size = New System.Drawing.Size(115, 45)
        Me.TrackVidABitrate.SmallChange = 32
        Me.TrackVidABitrate.TabIndex = 31
        Me.TrackVidABitrate.TickFrequency = 32
        Me.TrackVidABitrate.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackVidABitrate.Value = 32
        '
        'TrackVidSharpen
        '
        Me.TrackVidSharpen.LargeChange = 20
        Me.TrackVidSharpen.Location = New System.Drawing.Point(114, 153)
        Me.TrackVidSharpen.Maximum = 100
        Me.TrackVidSharpen.Minimum = -100
        Me.TrackVidSharpen.Name = "TrackVidSharpen"
        Me.TrackVidSharpen.Size = New System.Drawing.Size(115, 45)
        Me.TrackVidSharpen.SmallChange = 10
        Me.TrackVidSharpen.TabIndex = 29
        Me.TrackVidSharpen.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'LabelRstart2
        '
        Me.LabelRstart2.AutoSize = True
        Me.LabelRstart2.Location = New System.Drawing.Point(156, 266)
        Me.LabelRstart2.Name = "LabelRstart2"
        Me.LabelRstart2.Size = New System.Drawing.Size(18, 13)
        Me.LabelRstart2.TabIndex = 44
        Me.LabelRstart2.Text = "Hr"
        '
        'Labelrstart4
        '
        Me.Labelrstart4.AutoSize = True
        Me.Labelrstart4.Location = New System.Drawing.Point(268, 266)
        Me.Labelrstart4.Name = "Labelrstart4"
        Me.Labelrstart4.Size = New System.Drawing.Size(26, 13)
        Me.Labelrstart4.TabIndex = 44
        Me.Labelrstart4.Text = "Sec"
        '
        'Labelrstart3
        '
        Me.Labelrstart3.AutoSize = True
        Me.Labelrstart3.Location = New System.Drawing.Point(210, 266)
        Me.Labelrstart3.Name = "Labelrstart3"
        Me.Labelrstart3.Size = New System.Drawing.Size(24, 13)
        Me.Labelrstart3.TabIndex = 44
        Me.Labelrstart3.Text = "Min"
        '
        'Labelrend4
        '
        Me.Labelrend4.AutoSize = True
        Me.Labelrend4.Location = New System.Drawing.Point(268, 292)
        Me.Labelrend4.Name = "Labelrend4"
        Me.Labelrend4.Size = New System.Drawing.Size(26, 13)
        Me.Labelrend4.TabIndex = 44
        Me.Labelrend4.Text = "Sec"
        '
        'GroupAdv
        '
        Me.GroupAdv.Controls.Add(Me.CheckAppendProf)
        Me.GroupAdv.Controls.Add(Me.ButtonDVRMStool)
        Me.GroupAdv.Controls.Add(Me.ButtonRecPath)
        Me.GroupAdv.Controls.Add(Me.TextRecPath)
        Me.GroupAdv.Controls.Add(Me.ComboRecFormat)
        Me.GroupAdv.Controls.Add(Me.CheckDVRMStool)
        Me.GroupAdv.Controls.Add(Me.LabelRecPath)
        Me.GroupAdv.Controls.Add(Me.LabelRecFormat)
        Me.GroupAdv.Controls.Add(Me.CheckBoxAdvOverride)
        Me.GroupAdv.Controls.Add(Me.LabelTemp)
        Me.GroupAdv.Controls.Add(Me.TextBoxTemp)
        Me.GroupAdv.Controls.Add(Me.ButtonTemp)
        Me.GroupAdv.Controls.Add(Me.ButtonTempReset)
        Me.GroupAdv.Controls.Add(Me.CheckGPUFFT)
        Me.GroupAdv.Location = New System.Drawing.Point(6, 6)
        Me.GroupAdv.Name = "GroupAdv"
        Me.GroupAdv.Size = New System.Drawing.Size(300, 221)
        Me.GroupAdv.TabIndex = 3
        Me.GroupAdv.TabStop = False
        Me.GroupAdv.Text = "Advanced Options"
        '
        'CheckAppendProf
        '
        Me.CheckAppendProf.AutoSize = True
        Me.CheckAppendProf.Location = New System.Drawing.Point(11, 120)
        Me.CheckAppendProf.Name = "CheckAppendProf"
        Me.CheckAppendProf.Size = New System.Drawing.Size(228, 17)
        Me.CheckAppendProf.TabIndex = 27
        Me.CheckAppendProf.Text = "Append selected profile name to filenames."
        Me.CheckAppendProf.UseVisualStyleBackColor = True
        '
        'ButtonDVRMStool
        '
        Me.ButtonDVRMStool.Location = New System.Drawing.Point(218, 193)
        Me.ButtonDVRMStool.Name = "ButtonDVRMStool"
        Me.ButtonDVRMStool.Size = New System.Drawing.Size(70, 20)
        Me.ButtonDVRMStool.TabIndex = 26
        Me.ButtonDVRMStool.Text = "Set Path"
        Me.ButtonDVRMStool.UseVisualStyleBackColor = True
        '
        'ButtonRecPath
        '
        Me.ButtonRecPath.Location = New System.Drawing.Point(234, 167)
        Me.ButtonRecPath.Name = "ButtonRecPath"
        Me.ButtonRecPath.Size = New System.Drawing.Size(54, 20)
        Me.ButtonRecPath.TabIndex = 25
        Me.ButtonRecPath.Text = "Browse"
        Me.ButtonRecPath.UseVisualStyleBackColor = True
        '
        'TextRecPath
        '
        Me.TextRecPath.Location = New System.Drawing.Point(101, 167)
        Me.TextRecPath.Name = "TextRecPath"
        Me.TextRecPath.ReadOnly = True
        Me.TextRecPath.Size = New System.Drawing.Size(127, 20)
        Me.TextRecPath.TabIndex = 24
        '
        'ComboRecFormat
        '
        Me.ComboRecFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboRecFormat.FormattingEnabled = True
        Me.ComboRecFormat.Items.AddRange(New Object() {"DVR-MS (Media Center)", "MPEG (Other Software)", "None"})
        Me.ComboRecFormat.Location = New System.Drawing.Point(120, 140)
        Me.ComboRecFormat.Name = "ComboRecFormat"
        Me.ComboRecFormat.Size = New System.Drawing.Size(168, 21)
        Me.ComboRecFormat.TabIndex = 23
        '
        'CheckDVRMStool
        '
        Me.CheckDVRMStool.AutoSize = True
        Me.CheckDVRMStool.Location = New System.Drawing.Point(11, 196)
        Me.CheckDVRMStool.Name = "CheckDVRMStool"
        Me.CheckDVRMStool.Size = New System.Drawing.Size(203, 17)
        Me.CheckDVRMStool.TabIndex = 22
        Me.CheckDVRMStool.Text = "Remove breaks with DVRMSToolbox"
        Me.CheckDVRMStool.UseVisualStyleBackColor = True
        '
        'LabelRecPath
        '
        Me.LabelRecPath.AutoSize = True
        Me.LabelRecPath.Location = New System.Drawing.Point(8, 170)
        Me.LabelRecPath.Name = "LabelRecPath"
        Me.LabelRecPath.Size = New System.Drawing.Size(93, 13)
        Me.LabelRecPath.TabIndex = 21
        Me.LabelRecPath.Text = "Recordings folder:"
        '
        'LabelRecFormat
        '
        Me.LabelRecFormat.AutoSize = True
        Me.LabelRecFormat.Location = New System.Drawing.Point(8, 143)
        Me.LabelRecFormat.Name = "LabelRecFormat"
        Me.LabelRecFormat.Size = New System.Drawing.Size(106, 13)
        Me.LabelRecFormat.TabIndex = 20
        Me.LabelRecFormat.Text = "Recorded TV format:"
        '
        'CheckBoxAdvOverride
        '
        Me.CheckBoxAdvOverride.AutoSize = True
        Me.CheckBoxAdvOverride.Location = New System.Drawing.Point(11, 74)
        Me.CheckBoxAdvOverride.Name = "CheckBoxAdvOverride"
        Me.CheckBoxAdvOverride.Size = New System.Drawing.Size(247, 17)
        Me.CheckBoxAdvOverride.TabIndex = 19
        Me.CheckBoxAdvOverride.Text = "Override individual file options in All Files mode."
        Me.CheckBoxAdvOverride.UseVisualStyleBackColor = True
        '
        'LabelTemp
        '
        Me.LabelTemp.AutoSize = True
        Me.LabelTemp.Location = New System.Drawing.Point(9, 25)
        Me.LabelTemp.Name = "LabelTemp"
        Me.LabelTemp.Size = New System.Drawing.Size(124, 13)
        Me.LabelTemp.TabIndex = 5
        Me.LabelTemp.Text = "Folder for temporary files:"
        '
        'TextBoxTemp
        '
        Me.TextBoxTemp.Location = New System.Drawing.Point(11, 48)
        Me.TextBoxTemp.Name = "TextBoxTemp"
        Me.TextBoxTemp.ReadOnly = True
        Me.TextBoxTemp.Size = New System.Drawing.Size(278, 20)
        Me.TextBoxTemp.TabIndex = 5
        '
        'ButtonTemp
        '
        Me.ButtonTemp.Location = New System.Drawing.Point(136, 21)
        Me.ButtonTemp.Name = "ButtonTemp"
        Me.ButtonTemp.Size = New System.Drawing.Size(70, 21)
        Me.ButtonTemp.TabIndex = 6
        Me.ButtonTemp.Text = "Browse..."
        Me.ButtonTemp.UseVisualStyleBackColor = True
        '
        'ButtonTempReset
        '
        Me.ButtonTempReset.Location = New System.Drawing.Point(219, 21)
        Me.ButtonTempReset.Name = "ButtonTempReset"
        Me.ButtonTempReset.Size = New System.Drawing.Size(70, 21)
        Me.ButtonTempReset.TabIndex = 8
        Me.ButtonTempReset.Text = "Reset"
        Me.ButtonTempReset.UseVisualStyleBackColor = True
        '
        'CheckGPUFFT
        '
        Me.CheckGPUFFT.AutoSize = True
        Me.CheckGPUFFT.Location = New System.Drawing.Point(11, 97)
        Me.CheckGPUFFT.Name = "CheckGPUFFT"
        Me.CheckGPUFFT.Size = New System.Drawing.Size(267, 17)
        Me.CheckGPUFFT.TabIndex = 11
        Me.CheckGPUFFT.Text = "Use DX9-based GPU noise filter on source videos. "
        Me.CheckGPUFFT.UseVisualStyleBackColor = True
        '
        'CheckAdvNormal
        '
        Me.CheckAdvNormal.AutoSize = True
        Me.CheckAdvNormal.Location = New System.Drawing.Point(9, 80)
        Me.CheckAdvNormal.Name = "CheckAdvNormal"
        Me.CheckAdvNormal.Size = New System.Drawing.Size(145, 17)
        Me.CheckAdvNormal.TabIndex = 4
        Me.CheckAdvNormal.Text = "Maximise current volume."
        Me.CheckAdvNormal.UseVisualStyleBackColor = True
        '
        'LabelVideoSplit
        '
        Me.LabelVideoSplit.AutoSize = True
        Me.LabelVideoSplit.Location = New System.Drawing.Point(6, 52)
        Me.LabelVideoSplit.Name = "LabelVideoSplit"
        Me.LabelVideoSplit.Size = New System.Drawing.Size(136, 13)
        Me.LabelVideoSplit.TabIndex = 6
        Me.LabelVideoSplit.Text = "Split movies into chunks of:"
        '
        'TabPageBasic
        '
        Me.TabPageBasic.Controls.Add(Me.GroupPrefs)
        Me.TabPageBasic.Controls.Add(Me.GroupPhone)
        Me.TabPageBasic.Controls.Add(Me.GroupMovie)
        Me.TabPageBasic.Controls.Add(Me.GroupMusicPref)
        Me.TabPageBasic.Location = New System.Drawing.Point(4, 25)
        Me.TabPageBasic.Name = "TabPageBasic"
        Me.TabPageBasic.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBasic.Size = New System.Drawing.Size(312, 406)
        Me.TabPageBasic.TabIndex = 0
        Me.TabPageBasic.Text = "Basic Options"
        '
        'GroupPrefs
        '
        Me.GroupPrefs.Controls.Add(Me.CheckBoxOverWrite)
        Me.GroupPrefs.Controls.Add(Me.ButtonDestReset)
        Me.GroupPrefs.Controls.Add(Me.TextBoxDest)
        Me.GroupPrefs.Controls.Add(Me.LabelDest)
        Me.GroupPrefs.Controls.Add(Me.CheckBoxDest)
        Me.GroupPrefs.Controls.Add(Me.ButtonDestBrowse)
        Me.GroupPrefs.Location = New System.Drawing.Point(6, 269)
        Me.GroupPrefs.Name = "GroupPrefs"
        Me.GroupPrefs.Size = New System.Drawing.Size(300, 131)
        Me.GroupPrefs.TabIndex = 23
        Me.GroupPrefs.TabStop = False
        Me.GroupPrefs.Text = "Other Preferences"
        '
        'CheckBoxOverWrite
        '
        Me.CheckBoxOverWrite.AutoSize = True
        Me.CheckBoxOverWrite.Location = New System.Drawing.Point(9, 25)
        Me.CheckBoxOverWrite.Name = "CheckBoxOverWrite"
        Me.CheckBoxOverWrite.Size = New System.Drawing.Size(159, 17)
        Me.CheckBoxOverWrite.TabIndex = 8
        Me.CheckBoxOverWrite.Text = "Don't overwrite existing files."
        Me.CheckBoxOverWrite.UseVisualStyleBackColor = True
        '
        'ButtonDestReset
        '
        Me.ButtonDestReset.Location = New System.Drawing.Point(212, 72)
        Me.ButtonDestReset.Name = "ButtonDestReset"
        Me.ButtonDestReset.Size = New System.Drawing.Size(70, 21)
        Me.ButtonDestReset.TabIndex = 11
        Me.ButtonDestReset.Text = "Reset"
        Me.ButtonDestReset.UseVisualStyleBackColor = True
        '
        'TextBoxDest
        '
        Me.TextBoxDest.Location = New System.Drawing.Point(10, 99)
        Me.TextBoxDest.Name = "TextBoxDest"
        Me.TextBoxDest.ReadOnly = True
        Me.TextBoxDest.Size = New System.Drawing.Size(279, 20)
        Me.TextBoxDest.TabIndex = 2
        '
        'LabelDest
        '
        Me.LabelDest.AutoSize = True
        Me.LabelDest.Location = New System.Drawing.Point(7, 76)
        Me.LabelDest.Name = "LabelDest"
        Me.LabelDest.Size = New System.Drawing.Size(121, 13)
        Me.LabelDest.TabIndex = 1
        Me.LabelDest.Text = "Folder files are saved in:"
        '
        'CheckBoxDest
        '
        Me.CheckBoxDest.AutoSize = True
        Me.CheckBoxDest.Location = New System.Drawing.Point(9, 48)
        Me.CheckBoxDest.Name = "CheckBoxDest"
        Me.CheckBoxDest.Size = New System.Drawing.Size(252, 17)
        Me.CheckBoxDest.TabIndex = 9
        Me.CheckBoxDest.Text = "Open the output folder once files are converted."
        Me.CheckBoxDest.UseVisualStyleBackColor = True
        '
        'ButtonDestBrowse
        '
        Me.ButtonDestBrowse.Location = New System.Drawing.Point(134, 72)
        Me.ButtonDestBrowse.Name = "ButtonDestBrowse"
        Me.ButtonDestBrowse.Size = New System.Drawing.Size(70, 21)
        Me.ButtonDestBrowse.TabIndex = 10
        Me.ButtonDestBrowse.Text = "Browse..."
        Me.ButtonDestBrowse.UseVisualStyleBackColor = True
        '
        'GroupPhone
        '
        Me.GroupPhone.Controls.Add(Me.ComboProfiles)
        Me.GroupPhone.Controls.Add(Me.PhoneLabel)
        Me.GroupPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupPhone.Location = New System.Drawing.Point(6, 9)
        Me.GroupPhone.Name = "GroupPhone"
        Me.GroupPhone.Size = New System.Drawing.Size(300, 57)
        Me.GroupPhone.TabIndex = 1
        Me.GroupPhone.TabStop = False
        Me.GroupPhone.Text = "Phone Model"
        '
        'ComboProfiles
        '
        Me.ComboProfiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboProfiles.FormattingEnabled = True
        Me.ComboProfiles.Location = New System.Drawing.Point(120, 23)
        Me.ComboProfiles.Name = "ComboProfiles"
        Me.ComboProfiles.Size = New System.Drawing.Size(170, 21)
        Me.ComboProfiles.TabIndex = 1
        '
        'PhoneLabel
        '
        Me.PhoneLabel.AutoSize = True
        Me.PhoneLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhoneLabel.Location = New System.Drawing.Point(6, 26)
        Me.PhoneLabel.Name = "PhoneLabel"
        Me.PhoneLabel.Size = New System.Drawing.Size(96, 13)
        Me.PhoneLabel.TabIndex = 5
        Me.PhoneLabel.Text = "Select your phone:"
        '
        'GroupMovie
        '
        Me.GroupMovie.Controls.Add(Me.CheckBoxDRC)
        Me.GroupMovie.Controls.Add(Me.LabelSplitMins)
        Me.GroupMovie.Controls.Add(Me.TextSplitTime)
        Me.GroupMovie.Controls.Add(Me.ComboMovie)
        Me.GroupMovie.Controls.Add(Me.LabelMovieQual)
        Me.GroupMovie.Controls.Add(Me.LabelVideoSplit)
        Me.GroupMovie.Controls.Add(Me.CheckAdvNormal)
        Me.GroupMovie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupMovie.Location = New System.Drawing.Point(6, 72)
        Me.GroupMovie.Name = "GroupMovie"
        Me.GroupMovie.Size = New System.Drawing.Size(300, 109)
        Me.GroupMovie.TabIndex = 22
        Me.GroupMovie.TabStop = False
        Me.GroupMovie.Text = "Movies"
        '
        'LabelSplitMins
        '
        Me.LabelSplitMins.AutoSize = True
        Me.LabelSplitMins.Location = New System.Drawing.Point(183, 52)
        Me.LabelSplitMins.Name = "LabelSplitMins"
        Me.LabelSplitMins.Size = New System.Drawing.Size(44, 13)
        Me.LabelSplitMins.TabIndex = 8
        Me.LabelSplitMins.Text = "Minutes"
        '
        'TextSplitTime
        '
        Me.TextSplitTime.Location = New System.Drawing.Point(148, 49)
        Me.TextSplitTime.Name = "TextSplitTime"
        Me.TextSplitTime.Size = New System.Drawing.Size(31, 20)
        Me.TextSplitTime.TabIndex = 3
        Me.TextSplitTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ComboMovie
        '
        Me.ComboMovie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMovie.FormattingEnabled = True
        Me.ComboMovie.Location = New System.Drawing.Point(119, 18)
        Me.ComboMovie.Name = "ComboMovie"
        Me.ComboMovie.Size = New System.Drawing.Size(171, 21)
        Me.ComboMovie.TabIndex = 2
        '
        'LabelMovieQual
        '
        Me.LabelMovieQual.AutoSize = True
        Me.LabelMovieQual.Location = New System.Drawing.Point(7, 21)
        Me.LabelMovieQual.Name = "LabelMovieQual"
        Me.LabelMovieQual.Size = New System.Drawing.Size(101, 13)
        Me.LabelMovieQual.TabIndex = 0
        Me.LabelMovieQual.Text = "Movie quality / size:"
        '
        'GroupMusicPref
        '
        Me.GroupMusicPref.Controls.Add(Me.LabelMusicFormat)
        Me.GroupMusicPref.Controls.Add(Me.RadioAAC)
        Me.GroupMusicPref.Controls.Add(Me.RadioMP3)
        Me.GroupMusicPref.Controls.Add(Me.ComboMusic)
        Me.GroupMusicPref.Controls.Add(Me.LabelMusicQual)
        Me.GroupMusicPref.Location = New System.Drawing.Point(6, 187)
        Me.GroupMusicPref.Name = "GroupMusicPref"
        Me.GroupMusicPref.Size = New System.Drawing.Size(300, 76)
        Me.GroupMusicPref.TabIndex = 21
        Me.GroupMusicPref.TabStop = False
        Me.GroupMusicPref.Text = "Music"
        '
        'LabelMusicFormat
        '
        Me.LabelMusicFormat.AutoSize = True
        Me.LabelMusicFormat.Location = New System.Drawing.Point(6, 26)
        Me.LabelMusicFormat.Name = "LabelMusicFormat"
        Me.LabelMusicFormat.Size = New System.Drawing.Size(102, 13)
        Me.LabelMusicFormat.TabIndex = 4
        Me.LabelMusicFormat.Text = "Music format to use:"
        '
        'RadioAAC
        '
        Me.RadioAAC.AutoSize = True
        Me.RadioAAC.Location = New System.Drawing.Point(148, 22)
        Me.RadioAAC.Name = "RadioAAC"
        Me.RadioAAC.Size = New System.Drawing.Size(46, 17)
        Me.RadioAAC.TabIndex = 5
        Me.RadioAAC.TabStop = True
        Me.RadioAAC.Text = "AAC"
        Me.RadioAAC.UseVisualStyleBackColor = True
        '
        'RadioMP3
        '
        Me.RadioMP3.AutoSize = True
        Me.RadioMP3.Location = New System.Drawing.Point(212, 22)
        Me.RadioMP3.Name = "RadioMP3"
        Me.RadioMP3.Size = New System.Drawing.Size(47, 17)
        Me.RadioMP3.TabIndex = 6
        Me.RadioMP3.TabStop = True
        Me.RadioMP3.Text = "MP3"
        Me.RadioMP3.UseVisualStyleBackColor = True
        '
        'ComboMusic
        '
        Me.ComboMusic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMusic.FormattingEnabled = True
        Me.ComboMusic.Location = New System.Drawing.Point(119, 45)
        Me.ComboMusic.Name = "ComboMusic"
        Me.ComboMusic.Size = New System.Drawing.Size(170, 21)
        Me.ComboMusic.TabIndex = 7
        '
        'LabelMusicQual
        '
        Me.LabelMusicQual.AutoSize = True
        Me.LabelMusicQual.Location = New System.Drawing.Point(6, 48)
        Me.LabelMusicQual.Name = "LabelMusicQual"
        Me.LabelMusicQual.Size = New System.Drawing.Size(100, 13)
        Me.LabelMusicQual.TabIndex = 0
        Me.LabelMusicQual.Text = "Music quality / size:"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPageBasic)
        Me.TabControl1.Controls.Add(Me.TabPageVideo)
        Me.TabControl1.Controls.Add(Me.TabPageInfo)
        Me.TabControl1.Controls.Add(Me.TabPageMusic)
        Me.TabControl1.Controls.Add(Me.TabPageAdv)
        Me.TabControl1.Location = New System.Drawing.Point(316, 9)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(320, 435)
        Me.TabControl1.TabIndex = 33
        '
        'TabPageAdv
        '
        Me.TabPageAdv.Controls.Add(Me.GroupAdvTools)
        Me.TabPageAdv.Controls.Add(Me.GroupAdv)
        Me.TabPageAdv.Location = New System.Drawing.Point(4, 25)
        Me.TabPageAdv.Name = "TabPageAdv"
        Me.TabPageAdv.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAdv.Size = New System.Drawing.Size(312, 406)
        Me.TabPageAdv.TabIndex = 4
        Me.TabPageAdv.Text = "Advanced"
        Me.TabPageAdv.UseVisualStyleBackColor = True
        '
        'GroupAdvTools
        '
        Me.GroupAdvTools.Controls.Add(Me.ButtonExportProf)
        Me.GroupAdvTools.Controls.Add(Me.ButtonCrop)
        Me.GroupAdvTools.Controls.Add(Me.ButtonImportProf)
        Me.GroupAdvTools.Controls.Add(Me.ButtonPreview)
        Me.GroupAdvTools.Controls.Add(Me.ButtonEditProf)
        Me.GroupAdvTools.Controls.Add(Me.Buttonlogcopy)
        Me.GroupAdvTools.Location = New System.Drawing.Point(6, 233)
        Me.GroupAdvTools.Name = "GroupAdvTools"
        Me.GroupAdvTools.Size = New System.Drawing.Size(300, 167)
        Me.GroupAdvTools.TabIndex = 19
        Me.GroupAdvTools.TabStop = False
        Me.GroupAdvTools.Text = "Advanced Tools"
        '
        'ButtonExportProf
        '
        Me.ButtonExportProf.Location = New System.Drawing.Point(151, 131)
        Me.ButtonExportProf.Name = "ButtonExportProf"
        Me.ButtonExportProf.Size = New System.Drawing.Size(141, 23)
        Me.ButtonExportProf.TabIndex = 18
        Me.ButtonExportProf.Text = "Export Active Profile"
        Me.ButtonExportProf.UseVisualStyleBackColor = True
        '
        'ButtonCrop
        '
        Me.ButtonCrop.Enabled = False
        Me.ButtonCrop.Location = New System.Drawing.Point(12, 75)
        Me.ButtonCrop.Name = "ButtonCrop"
        Me.ButtonCrop.Size = New System.Drawing.Size(280, 22)
        Me.ButtonCrop.TabIndex = 17
        Me.ButtonCrop.Text = "Manually Adjust Video Cropping"
        Me.ButtonCrop.UseVisualStyleBackColor = True
        '
        'ButtonImportProf
        '
        Me.ButtonImportProf.Location = New System.Drawing.Point(12, 131)
        Me.ButtonImportProf.Name = "ButtonImportProf"
        Me.ButtonImportProf.Size = New System.Drawing.Size(132, 23)
        Me.ButtonImportProf.TabIndex = 17
        Me.ButtonImportProf.Text = "Import Profile"
        Me.ButtonImportProf.UseVisualStyleBackColor = True
        '
        'ButtonPreview
        '
        Me.ButtonPreview.Enabled = False
        Me.ButtonPreview.Location = New System.Drawing.Point(12, 47)
        Me.ButtonPreview.Name = "ButtonPreview"
        Me.ButtonPreview.Size = New System.Drawing.Size(280, 22)
        Me.ButtonPreview.TabIndex = 9
        Me.ButtonPreview.Text = "Preview Selected Video"
        Me.ButtonPreview.UseVisualStyleBackColor = True
        '
        'ButtonEditProf
        '
        Me.ButtonEditProf.Location = New System.Drawing.Point(12, 103)
        Me.ButtonEditProf.Name = "ButtonEditProf"
        Me.ButtonEditProf.Size = New System.Drawing.Size(280, 22)
        Me.ButtonEditProf.TabIndex = 15
        Me.ButtonEditProf.Text = "Edit and Create Profiles"
        Me.ButtonEditProf.UseVisualStyleBackColor = True
        '
        'Buttonlogcopy
        '
        Me.Buttonlogcopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Buttonlogcopy.Location = New System.Drawing.Point(12, 19)
        Me.Buttonlogcopy.Name = "Buttonlogcopy"
        Me.Buttonlogcopy.Size = New System.Drawing.Size(280, 22)
        Me.Buttonlogcopy.TabIndex = 16
        Me.Buttonlogcopy.Text = "Copy lastrun.log to desktop"
        Me.Buttonlogcopy.UseVisualStyleBackColor = True
        '
        'ButtonMainLib
        '
        Me.ButtonMainLib.Location = New System.Drawing.Point(7, 518)
        Me.ButtonMainLib.Name = "ButtonMainLib"
        Me.ButtonMainLib.Size = New System.Drawing.Size(40, 187)
        Me.ButtonMainLib.TabIndex = 37
        Me.ButtonMainLib.UseVisualStyleBackColor = True
        '
        'ButtonMainConvert
        '
        Me.ButtonMainConvert.Enabled = False
        Me.ButtonMainConvert.Location = New System.Drawing.Point(7, 8)
        Me.ButtonMainConvert.Name = "ButtonMainConvert"
        Me.ButtonMainConvert.Size = New System.Drawing.Size(40, 498)
        Me.ButtonMainConvert.TabIndex = 37
        Me.ButtonMainConvert.UseVisualStyleBackColor = True
        '
        'GroupLibrary
        '
        Me.GroupLibrary.Controls.Add(Me.ListViewLibrary)
        Me.GroupLibrary.Enabled = False
        Me.GroupLibrary.Location = New System.Drawing.Point(6, 6)
        Me.GroupLibrary.Name = "GroupLibrary"
        Me.GroupLibrary.Size = New System.Drawing.Size(621, 262)
        Me.GroupLibrary.TabIndex = 25
        Me.GroupLibrary.TabStop = False
        Me.GroupLibrary.Text = "Files in Media Library"
        '
        'ListViewLibrary
        '
        Me.ListViewLibrary.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnFileName, Me.ColumnType, Me.ColumnLength, Me.ColumnSize, Me.ColumnArtist, Me.ColumnTitle, Me.ColumnAlbum, Me.ColumnTrack})
        Me.ListViewLibrary.Location = New System.Drawing.Point(6, 19)
        Me.ListViewLibrary.Name = "ListViewLibrary"
        Me.ListViewLibrary.Size = New System.Drawing.Size(609, 235)
        Me.ListViewLibrary.TabIndex = 0
        Me.ListViewLibrary.UseCompatibleStateImageBehavior = False
        Me.ListViewLibrary.View = System.Windows.Forms.View.Details
        '
        'ColumnFileName
        '
        Me.ColumnFileName.Text = "Filename"
        Me.ColumnFileName.Width = 216
        '
        'ColumnType
        '
        Me.ColumnType.Text = "MediaType"
        Me.ColumnType.Width = 72
        '
        'ColumnLength
        '
        Me.ColumnLength.Text = "Length"
        Me.ColumnLength.Width = 49
        '
        'ColumnSize
        '
        Me.ColumnSize.Text = "Filesize"
        Me.ColumnSize.Width = 71
        '
        'ColumnArtist
        '
        Me.ColumnArtist.Text = "Artist"
        Me.ColumnArtist.Width = 101
        '
        'ColumnTitle
        '
        Me.ColumnTitle.Text = "Title"
        Me.ColumnTitle.Width = 96
        '
        'ColumnAlbum
        '
        Me.ColumnAlbum.Text = "Album"
        Me.ColumnAlbum.Width = 109
        '
        'ColumnTrack
        '
        Me.ColumnTrack.Text = "Track"
        Me.ColumnTrack.Width = 49
        '
        'TabControlMain
        '
        Me.TabControlMain.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControlMain.Controls.Add(Me.TabPage2)
        Me.TabControlMain.Controls.Add(Me.TabPage1)
        Me.TabControlMain.ItemSize = New System.Drawing.Size(1, 1)
        Me.TabControlMain.Location = New System.Drawing.Point(44, 0)
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.SelectedIndex = 0
        Me.TabControlMain.Size = New System.Drawing.Size(641, 725)
        Me.TabControlMain.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControlMain.TabIndex = 38
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupProgress)
        Me.TabPage2.Controls.Add(Me.GroupProgInfo)
        Me.TabPage2.Controls.Add(Me.GroupLists)
        Me.TabPage2.Controls.Add(Me.TabControl1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 5)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(633, 716)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupTransfer)
        Me.TabPage1.Controls.Add(Me.GroupSync)
        Me.TabPage1.Controls.Add(Me.GroupPhoneFiles)
        Me.TabPage1.Controls.Add(Me.GroupLibrary)
        Me.TabPage1.Location = New System.Drawing.Point(4, 5)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(633, 716)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupTransfer
        '
        Me.GroupTransfer.Controls.Add(Me.ButtonfileTransfer)
        Me.GroupTransfer.Controls.Add(Me.ComboPhoneTransfer)
        Me.GroupTransfer.Controls.Add(Me.LabelPhone)
        Me.GroupTransfer.Enabled = False
        Me.GroupTransfer.Location = New System.Drawing.Point(6, 274)
        Me.GroupTransfer.Name = "GroupTransfer"
        Me.GroupTransfer.Size = New System.Drawing.Size(621, 48)
        Me.GroupTransfer.TabIndex = 28
        Me.GroupTransfer.TabStop = False
        Me.GroupTransfer.Text = "Transfer Files"
        '
        'ButtonfileTransfer
        '
        Me.ButtonfileTransfer.Location = New System.Drawing.Point(6, 16)
        Me.ButtonfileTransfer.Name = "ButtonfileTransfer"
        Me.ButtonfileTransfer.Size = New System.Drawing.Size(454, 26)
        Me.ButtonfileTransfer.TabIndex = 2
        Me.ButtonfileTransfer.Text = "Add Files to Phone"
        Me.ButtonfileTransfer.UseVisualStyleBackColor = True
        '
        'ComboPhoneTransfer
        '
        Me.ComboPhoneTransfer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPhoneTransfer.FormattingEnabled = True
        Me.ComboPhoneTransfer.Location = New System.Drawing.Point(549, 20)
        Me.ComboPhoneTransfer.Name = "ComboPhoneTransfer"
        Me.ComboPhoneTransfer.Size = New System.Drawing.Size(66, 21)
        Me.ComboPhoneTransfer.TabIndex = 1
        '
        'LabelPhone
        '
        Me.LabelPhone.AutoSize = True
        Me.LabelPhone.Location = New System.Drawing.Point(466, 23)
        Me.LabelPhone.Name = "LabelPhone"
        Me.LabelPhone.Size = New System.Drawing.Size(77, 13)
        Me.LabelPhone.TabIndex = 0
        Me.LabelPhone.Text = "Current phone:"
        '
        'GroupSync
        '
        Me.GroupSync.Controls.Add(Me.ButtonSync)
        Me.GroupSync.Controls.Add(Me.CheckBox1)
        Me.GroupSync.Enabled = False
        Me.GroupSync.Location = New System.Drawing.Point(6, 611)
        Me.GroupSync.Name = "GroupSync"
        Me.GroupSync.Size = New System.Drawing.Size(621, 89)
        Me.GroupSync.TabIndex = 27
        Me.GroupSync.TabStop = False
        Me.GroupSync.Text = "Synchronise"
        '
        'ButtonSync
        '
        Me.ButtonSync.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSync.Location = New System.Drawing.Point(6, 37)
        Me.ButtonSync.Name = "ButtonSync"
        Me.ButtonSync.Size = New System.Drawing.Size(609, 44)
        Me.ButtonSync.TabIndex = 1
        Me.ButtonSync.Text = "Synchronise"
        Me.ButtonSync.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(6, 19)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(288, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Automatically synchronise files when i plug my phone in."
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupPhoneFiles
        '
        Me.GroupPhoneFiles.Controls.Add(Me.ListViewPhone)
        Me.GroupPhoneFiles.Enabled = False
        Me.GroupPhoneFiles.Location = New System.Drawing.Point(6, 328)
        Me.GroupPhoneFiles.Name = "GroupPhoneFiles"
        Me.GroupPhoneFiles.Size = New System.Drawing.Size(620, 277)
        Me.GroupPhoneFiles.TabIndex = 26
        Me.GroupPhoneFiles.TabStop = False
        Me.GroupPhoneFiles.Text = "Files on Phone"
        '
        'ListViewPhone
        '
        Me.ListViewPhone.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.ListViewPhone.Location = New System.Drawing.Point(6, 19)
        Me.ListViewPhone.Name = "ListViewPhone"
        Me.ListViewPhone.Size = New System.Drawing.Size(609, 250)
        Me.ListViewPhone.TabIndex = 0
        Me.ListViewPhone.UseCompatibleStateImageBehavior = False
        Me.ListViewPhone.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Filename"
        Me.ColumnHeader1.Width = 216
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "MediaType"
        Me.ColumnHeader2.Width = 72
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Length"
        Me.ColumnHeader3.Width = 49
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Filesize"
        Me.ColumnHeader4.Width = 71
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Artist"
        Me.ColumnHeader5.Width = 101
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Title"
        Me.ColumnHeader6.Width = 96
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Album"
        Me.ColumnHeader7.Width = 109
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Track"
        Me.ColumnHeader8.Width = 49
        '
        'OpenFileDialogRec
        '
        Me.OpenFileDialogRec.Multiselect = True
        '
        'CheckBoxDRC
        '
        Me.CheckBoxDRC.AutoSize = True
        Me.CheckBoxDRC.Location = New System.Drawing.Point(167, 80)
        Me.CheckBoxDRC.Name = "CheckBoxDRC"
        Me.CheckBoxDRC.Size = New System.Drawing.Size(118, 17)
        Me.CheckBoxDRC.TabIndex = 9
        Me.CheckBoxDRC.Text = "DRC volume boost."
        Me.CheckBoxDRC.UseVisualStyleBackColor = True
        '
        'PictureBoxHide
        '
        Me.PictureBoxHide.Location = New System.Drawing.Point(44, -13)
        Me.PictureBoxHide.Name = "PictureBoxHide"
        Me.PictureBoxHide.Size = New System.Drawing.Size(19, 18)
        Me.PictureBoxHide.TabIndex = 39
        Me.PictureBoxHide.TabStop = False
        '
        'PictureBoxProf
        '
        Me.PictureBoxProf.Image = My.Resources.Resources.k800
        Me.PictureBoxProf.Location = New System.Drawing.Point(9, 198)
        Me.PictureBoxProf.Name = "PictureBoxProf"
        Me.PictureBoxProf.Size = New System.Drawing.Size(272, 488)
        Me.PictureBoxProf.TabIndex = 1
        Me.PictureBoxProf.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.m3logo1
        Me.PictureBox1.Location = New System.Drawing.Point(9, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(272, 184)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'PictureBoxDonate
        '
        Me.PictureBoxDonate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxDonate.Image = CType(resources.GetObject("PictureBoxDonate.Image"), System.Drawing.Image)
        Me.PictureBoxDonate.InitialImage = Nothing
        Me.PictureBoxDonate.Location = New System.Drawing.Point(223, 20)
        Me.PictureBoxDonate.Name = "PictureBoxDonate"
        Me.PictureBoxDonate.Size = New System.Drawing.Size(63, 32)
        Me.PictureBoxDonate.TabIndex = 29
        Me.PictureBoxDonate.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBoxDonate, "Make a Donation")
        '
        'PictureBoxBorder
        '
        Me.PictureBoxBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxBorder.Location = New System.Drawing.Point(8, 15)
        Me.PictureBoxBorder.Name = "PictureBoxBorder"
        Me.PictureBoxBorder.Size = New System.Drawing.Size(274, 672)
        Me.PictureBoxBorder.TabIndex = 2
        Me.PictureBoxBorder.TabStop = False
        '
        'M3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(988, 712)
        Me.Controls.Add(Me.PictureBoxHide)
        Me.Controls.Add(Me.ButtonMainLib)
        Me.Controls.Add(Me.ButtonMainConvert)
        Me.Controls.Add(Me.GroupBanner)
        Me.Controls.Add(Me.TabControlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "M3"
        Me.RightToLeftLayout = True
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "M³ - Movies & Music for your Mobile - v"
        Me.GroupLists.ResumeLayout(False)
        Me.GroupProgress.ResumeLayout(False)
        Me.GroupProgress.PerformLayout()
        Me.GroupProgInfo.ResumeLayout(False)
        Me.GroupBanner.ResumeLayout(False)
        Me.TabPageMusic.ResumeLayout(False)
        Me.GroupMusicTag.ResumeLayout(False)
        Me.GroupMusicTag.PerformLayout()
        Me.GroupBoxAdvMusic.ResumeLayout(False)
        Me.GroupBoxAdvMusic.PerformLayout()
        CType(Me.TrackMusicBitrate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageInfo.ResumeLayout(False)
        Me.GroupBoxInputInfo.ResumeLayout(False)
        Me.GroupBoxInputInfo.PerformLayout()
        Me.GroupBoxOutputInfo.ResumeLayout(False)
        Me.GroupBoxOutputInfo.PerformLayout()
        Me.TabPageVideo.ResumeLayout(False)
        Me.GroupBoxAdvVideo.ResumeLayout(False)
        Me.GroupBoxAdvVideo.PerformLayout()
        CType(Me.NumericREndS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericRStartS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericREndM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericRStartM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericREndH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericRstartH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackVidBitrate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackVidABitrate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackVidSharpen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupAdv.ResumeLayout(False)
        Me.GroupAdv.PerformLayout()
        Me.TabPageBasic.ResumeLayout(False)
        Me.GroupPrefs.ResumeLayout(False)
        Me.GroupPrefs.PerformLayout()
        Me.GroupPhone.ResumeLayout(False)
        Me.GroupPhone.PerformLayout()
        Me.GroupMovie.ResumeLayout(False)
        Me.GroupMovie.PerformLayout()
        Me.GroupMusicPref.ResumeLayout(False)
        Me.GroupMusicPref.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageAdv.ResumeLayout(False)
        Me.GroupAdvTools.ResumeLayout(False)
        Me.GroupLibrary.ResumeLayout(False)
        Me.TabControlMain.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupTransfer.ResumeLayout(False)
        Me.GroupTransfer.PerformLayout()
        Me.GroupSync.ResumeLayout(False)
        Me.GroupSync.PerformLayout()
        Me.GroupPhoneFiles.ResumeLayout(False)
        CType(Me.PictureBoxHide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxProf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDonate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
