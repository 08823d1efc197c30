<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogProfiles
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupCodecs = New System.Windows.Forms.GroupBox
        Me.LabelAudCodecs = New System.Windows.Forms.Label
        Me.LabelVidCodecs = New System.Windows.Forms.Label
        Me.CheckBoxH264 = New System.Windows.Forms.CheckBox
        Me.CheckBoxHEAAC2 = New System.Windows.Forms.CheckBox
        Me.CheckBoxHEAAC = New System.Windows.Forms.CheckBox
        Me.CheckBoxLCAAC = New System.Windows.Forms.CheckBox
        Me.CheckBoxMP3 = New System.Windows.Forms.CheckBox
        Me.CheckBoxXvid = New System.Windows.Forms.CheckBox
        Me.GroupVideo = New System.Windows.Forms.GroupBox
        Me.LabelVResMax4 = New System.Windows.Forms.Label
        Me.LabelVResMax2 = New System.Windows.Forms.Label
        Me.Labelfpsmax = New System.Windows.Forms.Label
        Me.LabelVResMax = New System.Windows.Forms.Label
        Me.LabelVMaxkbps = New System.Windows.Forms.Label
        Me.TextVResMaxFps = New System.Windows.Forms.TextBox
        Me.TextVResMaxY = New System.Windows.Forms.TextBox
        Me.TextVResMaxX = New System.Windows.Forms.TextBox
        Me.TextVBitMax = New System.Windows.Forms.TextBox
        Me.LabelVBitMax = New System.Windows.Forms.Label
        Me.ComboCodecCap = New System.Windows.Forms.ComboBox
        Me.LabelVcodecSel = New System.Windows.Forms.Label
        Me.ComboXvidSmooth = New System.Windows.Forms.ComboBox
        Me.LabelXvidSmoother = New System.Windows.Forms.Label
        Me.LabelVidSplit = New System.Windows.Forms.Label
        Me.GroupVidProf = New System.Windows.Forms.GroupBox
        Me.LabelSplitmins = New System.Windows.Forms.Label
        Me.TextSplitTime = New System.Windows.Forms.TextBox
        Me.Textssabit = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Textssfps = New System.Windows.Forms.TextBox
        Me.ComboMuxer = New System.Windows.Forms.ComboBox
        Me.Textssvbit = New System.Windows.Forms.TextBox
        Me.Textssresy = New System.Windows.Forms.TextBox
        Me.Textssresx = New System.Windows.Forms.TextBox
        Me.Texthffps = New System.Windows.Forms.TextBox
        Me.Texthfresy = New System.Windows.Forms.TextBox
        Me.Texthfresx = New System.Windows.Forms.TextBox
        Me.Labelvbit = New System.Windows.Forms.Label
        Me.Texthfabit = New System.Windows.Forms.TextBox
        Me.Texthqfps = New System.Windows.Forms.TextBox
        Me.Labelabit = New System.Windows.Forms.Label
        Me.Texthqresy = New System.Windows.Forms.TextBox
        Me.Texthfvbit = New System.Windows.Forms.TextBox
        Me.Texthqresx = New System.Windows.Forms.TextBox
        Me.Labelacodec = New System.Windows.Forms.Label
        Me.Combossvcod = New System.Windows.Forms.ComboBox
        Me.Combohqacod = New System.Windows.Forms.ComboBox
        Me.Combohfvcod = New System.Windows.Forms.ComboBox
        Me.Combohfacod = New System.Windows.Forms.ComboBox
        Me.Combohqvcod = New System.Windows.Forms.ComboBox
        Me.Combossacod = New System.Windows.Forms.ComboBox
        Me.Labelfps = New System.Windows.Forms.Label
        Me.Texthqabit = New System.Windows.Forms.TextBox
        Me.Labelyres = New System.Windows.Forms.Label
        Me.Texthqvbit = New System.Windows.Forms.TextBox
        Me.Labelxres = New System.Windows.Forms.Label
        Me.LabelVCodec = New System.Windows.Forms.Label
        Me.LabelVidLowSpace = New System.Windows.Forms.Label
        Me.LabelVidsmoothfps = New System.Windows.Forms.Label
        Me.LabelVidStandard = New System.Windows.Forms.Label
        Me.GroupMusProfiles = New System.Windows.Forms.GroupBox
        Me.Textssbit = New System.Windows.Forms.TextBox
        Me.Texthqbit = New System.Windows.Forms.TextBox
        Me.Textstbit = New System.Windows.Forms.TextBox
        Me.Combosscod = New System.Windows.Forms.ComboBox
        Me.Combohqcod = New System.Windows.Forms.ComboBox
        Me.Combostcod = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelMusSmall = New System.Windows.Forms.Label
        Me.LabelMusHigh = New System.Windows.Forms.Label
        Me.LabelMusStd = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonNewProf = New System.Windows.Forms.Button
        Me.ComboEditProf = New System.Windows.Forms.ComboBox
        Me.ComboNewProf = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.GroupCodecs.SuspendLayout()
        Me.GroupVideo.SuspendLayout()
        Me.GroupVidProf.SuspendLayout()
        Me.GroupMusProfiles.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupCodecs
        '
        Me.GroupCodecs.Controls.Add(Me.LabelAudCodecs)
        Me.GroupCodecs.Controls.Add(Me.LabelVidCodecs)
        Me.GroupCodecs.Controls.Add(Me.CheckBoxH264)
        Me.GroupCodecs.Controls.Add(Me.CheckBoxHEAAC2)
        Me.GroupCodecs.Controls.Add(Me.CheckBoxHEAAC)
        Me.GroupCodecs.Controls.Add(Me.CheckBoxLCAAC)
        Me.GroupCodecs.Controls.Add(Me.CheckBoxMP3)
        Me.GroupCodecs.Controls.Add(Me.CheckBoxXvid)
        Me.GroupCodecs.Location = New System.Drawing.Point(24, 98)
        Me.GroupCodecs.Name = "GroupCodecs"
        Me.GroupCodecs.Size = New System.Drawing.Size(475, 90)
        Me.GroupCodecs.TabIndex = 1
        Me.GroupCodecs.TabStop = False
        Me.GroupCodecs.Text = "Codec Compatibility"
        '
        'LabelAudCodecs
        '
        Me.LabelAudCodecs.AutoSize = True
        Me.LabelAudCodecs.Location = New System.Drawing.Point(15, 60)
        Me.LabelAudCodecs.Name = "LabelAudCodecs"
        Me.LabelAudCodecs.Size = New System.Drawing.Size(126, 13)
        Me.LabelAudCodecs.TabIndex = 1
        Me.LabelAudCodecs.Text = "Supported audio codecs:"
        '
        'LabelVidCodecs
        '
        Me.LabelVidCodecs.AutoSize = True
        Me.LabelVidCodecs.Location = New System.Drawing.Point(15, 28)
        Me.LabelVidCodecs.Name = "LabelVidCodecs"
        Me.LabelVidCodecs.Size = New System.Drawing.Size(126, 13)
        Me.LabelVidCodecs.TabIndex = 1
        Me.LabelVidCodecs.Text = "Supported video codecs:"
        '
        'CheckBoxH264
        '
        Me.CheckBoxH264.AutoSize = True
        Me.CheckBoxH264.Location = New System.Drawing.Point(308, 27)
        Me.CheckBoxH264.Name = "CheckBoxH264"
        Me.CheckBoxH264.Size = New System.Drawing.Size(119, 17)
        Me.CheckBoxH264.TabIndex = 1
        Me.CheckBoxH264.Text = "x.264 MPEG-4 AVC"
        Me.CheckBoxH264.UseVisualStyleBackColor = True
        '
        'CheckBoxHEAAC2
        '
        Me.CheckBoxHEAAC2.AutoSize = True
        Me.CheckBoxHEAAC2.Location = New System.Drawing.Point(389, 59)
        Me.CheckBoxHEAAC2.Name = "CheckBoxHEAAC2"
        Me.CheckBoxHEAAC2.Size = New System.Drawing.Size(80, 17)
        Me.CheckBoxHEAAC2.TabIndex = 5
        Me.CheckBoxHEAAC2.Text = "HE-AAC-v2"
        Me.CheckBoxHEAAC2.UseVisualStyleBackColor = True
        '
        'CheckBoxHEAAC
        '
        Me.CheckBoxHEAAC.AutoSize = True
        Me.CheckBoxHEAAC.Location = New System.Drawing.Point(308, 59)
        Me.CheckBoxHEAAC.Name = "CheckBoxHEAAC"
        Me.CheckBoxHEAAC.Size = New System.Drawing.Size(65, 17)
        Me.CheckBoxHEAAC.TabIndex = 4
        Me.CheckBoxHEAAC.Text = "HE-AAC"
        Me.CheckBoxHEAAC.UseVisualStyleBackColor = True
        '
        'CheckBoxLCAAC
        '
        Me.CheckBoxLCAAC.AutoSize = True
        Me.CheckBoxLCAAC.Location = New System.Drawing.Point(227, 59)
        Me.CheckBoxLCAAC.Name = "CheckBoxLCAAC"
        Me.CheckBoxLCAAC.Size = New System.Drawing.Size(63, 17)
        Me.CheckBoxLCAAC.TabIndex = 3
        Me.CheckBoxLCAAC.Text = "LC-AAC"
        Me.CheckBoxLCAAC.UseVisualStyleBackColor = True
        '
        'CheckBoxMP3
        '
        Me.CheckBoxMP3.AutoSize = True
        Me.CheckBoxMP3.Location = New System.Drawing.Point(158, 59)
        Me.CheckBoxMP3.Name = "CheckBoxMP3"
        Me.CheckBoxMP3.Size = New System.Drawing.Size(48, 17)
        Me.CheckBoxMP3.TabIndex = 2
        Me.CheckBoxMP3.Text = "MP3"
        Me.CheckBoxMP3.UseVisualStyleBackColor = True
        '
        'CheckBoxXvid
        '
        Me.CheckBoxXvid.AutoSize = True
        Me.CheckBoxXvid.Location = New System.Drawing.Point(158, 27)
        Me.CheckBoxXvid.Name = "CheckBoxXvid"
        Me.CheckBoxXvid.Size = New System.Drawing.Size(109, 17)
        Me.CheckBoxXvid.TabIndex = 0
        Me.CheckBoxXvid.Text = "XviD MPEG-4 SP"
        Me.CheckBoxXvid.UseVisualStyleBackColor = True
        '
        'GroupVideo
        '
        Me.GroupVideo.Controls.Add(Me.LabelVResMax4)
        Me.GroupVideo.Controls.Add(Me.LabelVResMax2)
        Me.GroupVideo.Controls.Add(Me.Labelfpsmax)
        Me.GroupVideo.Controls.Add(Me.LabelVResMax)
        Me.GroupVideo.Controls.Add(Me.LabelVMaxkbps)
        Me.GroupVideo.Controls.Add(Me.TextVResMaxFps)
        Me.GroupVideo.Controls.Add(Me.TextVResMaxY)
        Me.GroupVideo.Controls.Add(Me.TextVResMaxX)
        Me.GroupVideo.Controls.Add(Me.TextVBitMax)
        Me.GroupVideo.Controls.Add(Me.LabelVBitMax)
        Me.GroupVideo.Controls.Add(Me.ComboCodecCap)
        Me.GroupVideo.Controls.Add(Me.LabelVcodecSel)
        Me.GroupVideo.Location = New System.Drawing.Point(24, 194)
        Me.GroupVideo.Name = "GroupVideo"
        Me.GroupVideo.Size = New System.Drawing.Size(475, 136)
        Me.GroupVideo.TabIndex = 2
        Me.GroupVideo.TabStop = False
        Me.GroupVideo.Text = "Video Capability"
        '
        'LabelVResMax4
        '
        Me.LabelVResMax4.AutoSize = True
        Me.LabelVResMax4.Location = New System.Drawing.Point(185, 106)
        Me.LabelVResMax4.Name = "LabelVResMax4"
        Me.LabelVResMax4.Size = New System.Drawing.Size(21, 13)
        Me.LabelVResMax4.TabIndex = 5
        Me.LabelVResMax4.Text = "fps"
        '
        'LabelVResMax2
        '
        Me.LabelVResMax2.AutoSize = True
        Me.LabelVResMax2.Location = New System.Drawing.Point(212, 80)
        Me.LabelVResMax2.Name = "LabelVResMax2"
        Me.LabelVResMax2.Size = New System.Drawing.Size(12, 13)
        Me.LabelVResMax2.TabIndex = 5
        Me.LabelVResMax2.Text = "x"
        '
        'Labelfpsmax
        '
        Me.Labelfpsmax.AutoSize = True
        Me.Labelfpsmax.Location = New System.Drawing.Point(15, 106)
        Me.Labelfpsmax.Name = "Labelfpsmax"
        Me.Labelfpsmax.Size = New System.Drawing.Size(101, 13)
        Me.Labelfpsmax.TabIndex = 5
        Me.Labelfpsmax.Text = "Maximum framerate:"
        '
        'LabelVResMax
        '
        Me.LabelVResMax.AutoSize = True
        Me.LabelVResMax.Location = New System.Drawing.Point(15, 80)
        Me.LabelVResMax.Name = "LabelVResMax"
        Me.LabelVResMax.Size = New System.Drawing.Size(102, 13)
        Me.LabelVResMax.TabIndex = 5
        Me.LabelVResMax.Text = "Maximum resolution:"
        '
        'LabelVMaxkbps
        '
        Me.LabelVMaxkbps.AutoSize = True
        Me.LabelVMaxkbps.Location = New System.Drawing.Point(212, 54)
        Me.LabelVMaxkbps.Name = "LabelVMaxkbps"
        Me.LabelVMaxkbps.Size = New System.Drawing.Size(30, 13)
        Me.LabelVMaxkbps.TabIndex = 4
        Me.LabelVMaxkbps.Text = "kbps"
        '
        'TextVResMaxFps
        '
        Me.TextVResMaxFps.Location = New System.Drawing.Point(162, 103)
        Me.TextVResMaxFps.Name = "TextVResMaxFps"
        Me.TextVResMaxFps.Size = New System.Drawing.Size(23, 20)
        Me.TextVResMaxFps.TabIndex = 10
        '
        'TextVResMaxY
        '
        Me.TextVResMaxY.Location = New System.Drawing.Point(227, 77)
        Me.TextVResMaxY.Name = "TextVResMaxY"
        Me.TextVResMaxY.Size = New System.Drawing.Size(44, 20)
        Me.TextVResMaxY.TabIndex = 9
        '
        'TextVResMaxX
        '
        Me.TextVResMaxX.Location = New System.Drawing.Point(162, 77)
        Me.TextVResMaxX.Name = "TextVResMaxX"
        Me.TextVResMaxX.Size = New System.Drawing.Size(44, 20)
        Me.TextVResMaxX.TabIndex = 8
        '
        'TextVBitMax
        '
        Me.TextVBitMax.Location = New System.Drawing.Point(162, 51)
        Me.TextVBitMax.Name = "TextVBitMax"
        Me.TextVBitMax.Size = New System.Drawing.Size(44, 20)
        Me.TextVBitMax.TabIndex = 7
        '
        'LabelVBitMax
        '
        Me.LabelVBitMax.AutoSize = True
        Me.LabelVBitMax.Location = New System.Drawing.Point(15, 54)
        Me.LabelVBitMax.Name = "LabelVBitMax"
        Me.LabelVBitMax.Size = New System.Drawing.Size(137, 13)
        Me.LabelVBitMax.TabIndex = 2
        Me.LabelVBitMax.Text = "Maximum selectable bitrate:"
        '
        'ComboCodecCap
        '
        Me.ComboCodecCap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCodecCap.FormattingEnabled = True
        Me.ComboCodecCap.Items.AddRange(New Object() {"XviD MPEG-4 SP", "x.264 MPEG-4 AVC"})
        Me.ComboCodecCap.Location = New System.Drawing.Point(162, 23)
        Me.ComboCodecCap.Name = "ComboCodecCap"
        Me.ComboCodecCap.Size = New System.Drawing.Size(128, 21)
        Me.ComboCodecCap.TabIndex = 6
        '
        'LabelVcodecSel
        '
        Me.LabelVcodecSel.AutoSize = True
        Me.LabelVcodecSel.Location = New System.Drawing.Point(15, 26)
        Me.LabelVcodecSel.Name = "LabelVcodecSel"
        Me.LabelVcodecSel.Size = New System.Drawing.Size(128, 13)
        Me.LabelVcodecSel.TabIndex = 0
        Me.LabelVcodecSel.Text = "Codec values to manage:"
        '
        'ComboXvidSmooth
        '
        Me.ComboXvidSmooth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboXvidSmooth.FormattingEnabled = True
        Me.ComboXvidSmooth.Items.AddRange(New Object() {"high details", "smoother playback"})
        Me.ComboXvidSmooth.Location = New System.Drawing.Point(107, 117)
        Me.ComboXvidSmooth.Name = "ComboXvidSmooth"
        Me.ComboXvidSmooth.Size = New System.Drawing.Size(128, 21)
        Me.ComboXvidSmooth.TabIndex = 32
        '
        'LabelXvidSmoother
        '
        Me.LabelXvidSmoother.AutoSize = True
        Me.LabelXvidSmoother.Location = New System.Drawing.Point(15, 120)
        Me.LabelXvidSmoother.Name = "LabelXvidSmoother"
        Me.LabelXvidSmoother.Size = New System.Drawing.Size(79, 13)
        Me.LabelXvidSmoother.TabIndex = 7
        Me.LabelXvidSmoother.Text = "XviD smoother:"
        '
        'LabelVidSplit
        '
        Me.LabelVidSplit.AutoSize = True
        Me.LabelVidSplit.Location = New System.Drawing.Point(15, 147)
        Me.LabelVidSplit.Name = "LabelVidSplit"
        Me.LabelVidSplit.Size = New System.Drawing.Size(65, 13)
        Me.LabelVidSplit.TabIndex = 7
        Me.LabelVidSplit.Text = "Default split:"
        '
        'GroupVidProf
        '
        Me.GroupVidProf.Controls.Add(Me.LabelSplitmins)
        Me.GroupVidProf.Controls.Add(Me.TextSplitTime)
        Me.GroupVidProf.Controls.Add(Me.Textssabit)
        Me.GroupVidProf.Controls.Add(Me.Label1)
        Me.GroupVidProf.Controls.Add(Me.LabelVidSplit)
        Me.GroupVidProf.Controls.Add(Me.Textssfps)
        Me.GroupVidProf.Controls.Add(Me.ComboMuxer)
        Me.GroupVidProf.Controls.Add(Me.Textssvbit)
        Me.GroupVidProf.Controls.Add(Me.LabelXvidSmoother)
        Me.GroupVidProf.Controls.Add(Me.Textssresy)
        Me.GroupVidProf.Controls.Add(Me.Textssresx)
        Me.GroupVidProf.Controls.Add(Me.ComboXvidSmooth)
        Me.GroupVidProf.Controls.Add(Me.Texthffps)
        Me.GroupVidProf.Controls.Add(Me.Texthfresy)
        Me.GroupVidProf.Controls.Add(Me.Texthfresx)
        Me.GroupVidProf.Controls.Add(Me.Labelvbit)
        Me.GroupVidProf.Controls.Add(Me.Texthfabit)
        Me.GroupVidProf.Controls.Add(Me.Texthqfps)
        Me.GroupVidProf.Controls.Add(Me.Labelabit)
        Me.GroupVidProf.Controls.Add(Me.Texthqresy)
        Me.GroupVidProf.Controls.Add(Me.Texthfvbit)
        Me.GroupVidProf.Controls.Add(Me.Texthqresx)
        Me.GroupVidProf.Controls.Add(Me.Labelacodec)
        Me.GroupVidProf.Controls.Add(Me.Combossvcod)
        Me.GroupVidProf.Controls.Add(Me.Combohqacod)
        Me.GroupVidProf.Controls.Add(Me.Combohfvcod)
        Me.GroupVidProf.Controls.Add(Me.Combohfacod)
        Me.GroupVidProf.Controls.Add(Me.Combohqvcod)
        Me.GroupVidProf.Controls.Add(Me.Combossacod)
        Me.GroupVidProf.Controls.Add(Me.Labelfps)
        Me.GroupVidProf.Controls.Add(Me.Texthqabit)
        Me.GroupVidProf.Controls.Add(Me.Labelyres)
        Me.GroupVidProf.Controls.Add(Me.Texthqvbit)
        Me.GroupVidProf.Controls.Add(Me.Labelxres)
        Me.GroupVidProf.Controls.Add(Me.LabelVCodec)
        Me.GroupVidProf.Controls.Add(Me.LabelVidLowSpace)
        Me.GroupVidProf.Controls.Add(Me.LabelVidsmoothfps)
        Me.GroupVidProf.Controls.Add(Me.LabelVidStandard)
        Me.GroupVidProf.Location = New System.Drawing.Point(24, 336)
        Me.GroupVidProf.Name = "GroupVidProf"
        Me.GroupVidProf.Size = New System.Drawing.Size(475, 209)
        Me.GroupVidProf.TabIndex = 8
        Me.GroupVidProf.TabStop = False
        Me.GroupVidProf.Text = "Video Profiles"
        '
        'LabelSplitmins
        '
        Me.LabelSplitmins.AutoSize = True
        Me.LabelSplitmins.Location = New System.Drawing.Point(149, 147)
        Me.LabelSplitmins.Name = "LabelSplitmins"
        Me.LabelSplitmins.Size = New System.Drawing.Size(44, 13)
        Me.LabelSplitmins.TabIndex = 9
        Me.LabelSplitmins.Text = "Minutes"
        '
        'TextSplitTime
        '
        Me.TextSplitTime.Location = New System.Drawing.Point(107, 144)
        Me.TextSplitTime.Name = "TextSplitTime"
        Me.TextSplitTime.Size = New System.Drawing.Size(39, 20)
        Me.TextSplitTime.TabIndex = 33
        '
        'Textssabit
        '
        Me.Textssabit.Location = New System.Drawing.Point(427, 86)
        Me.Textssabit.Name = "Textssabit"
        Me.Textssabit.Size = New System.Drawing.Size(37, 20)
        Me.Textssabit.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 176)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Mux using:"
        '
        'Textssfps
        '
        Me.Textssfps.Location = New System.Drawing.Point(202, 86)
        Me.Textssfps.Name = "Textssfps"
        Me.Textssfps.Size = New System.Drawing.Size(37, 20)
        Me.Textssfps.TabIndex = 27
        '
        'ComboMuxer
        '
        Me.ComboMuxer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMuxer.FormattingEnabled = True
        Me.ComboMuxer.Items.AddRange(New Object() {"mp4box", "mp4creator"})
        Me.ComboMuxer.Location = New System.Drawing.Point(107, 173)
        Me.ComboMuxer.Name = "ComboMuxer"
        Me.ComboMuxer.Size = New System.Drawing.Size(128, 21)
        Me.ComboMuxer.TabIndex = 34
        '
        'Textssvbit
        '
        Me.Textssvbit.Location = New System.Drawing.Point(305, 86)
        Me.Textssvbit.Name = "Textssvbit"
        Me.Textssvbit.Size = New System.Drawing.Size(37, 20)
        Me.Textssvbit.TabIndex = 29
        '
        'Textssresy
        '
        Me.Textssresy.Location = New System.Drawing.Point(154, 86)
        Me.Textssresy.Name = "Textssresy"
        Me.Textssresy.Size = New System.Drawing.Size(37, 20)
        Me.Textssresy.TabIndex = 26
        '
        'Textssresx
        '
        Me.Textssresx.Location = New System.Drawing.Point(107, 86)
        Me.Textssresx.Name = "Textssresx"
        Me.Textssresx.Size = New System.Drawing.Size(37, 20)
        Me.Textssresx.TabIndex = 25
        '
        'Texthffps
        '
        Me.Texthffps.Location = New System.Drawing.Point(202, 59)
        Me.Texthffps.Name = "Texthffps"
        Me.Texthffps.Size = New System.Drawing.Size(37, 20)
        Me.Texthffps.TabIndex = 20
        '
        'Texthfresy
        '
        Me.Texthfresy.Location = New System.Drawing.Point(154, 59)
        Me.Texthfresy.Name = "Texthfresy"
        Me.Texthfresy.Size = New System.Drawing.Size(37, 20)
        Me.Texthfresy.TabIndex = 19
        '
        'Texthfresx
        '
        Me.Texthfresx.Location = New System.Drawing.Point(107, 59)
        Me.Texthfresx.Name = "Texthfresx"
        Me.Texthfresx.Size = New System.Drawing.Size(37, 20)
        Me.Texthfresx.TabIndex = 18
        '
        'Labelvbit
        '
        Me.Labelvbit.AutoSize = True
        Me.Labelvbit.Location = New System.Drawing.Point(305, 16)
        Me.Labelvbit.Name = "Labelvbit"
        Me.Labelvbit.Size = New System.Drawing.Size(39, 13)
        Me.Labelvbit.TabIndex = 1
        Me.Labelvbit.Text = "v-kbps"
        '
        'Texthfabit
        '
        Me.Texthfabit.Location = New System.Drawing.Point(427, 59)
        Me.Texthfabit.Name = "Texthfabit"
        Me.Texthfabit.Size = New System.Drawing.Size(37, 20)
        Me.Texthfabit.TabIndex = 24
        '
        'Texthqfps
        '
        Me.Texthqfps.Location = New System.Drawing.Point(202, 32)
        Me.Texthqfps.Name = "Texthqfps"
        Me.Texthqfps.Size = New System.Drawing.Size(37, 20)
        Me.Texthqfps.TabIndex = 13
        '
        'Labelabit
        '
        Me.Labelabit.AutoSize = True
        Me.Labelabit.Location = New System.Drawing.Point(425, 16)
        Me.Labelabit.Name = "Labelabit"
        Me.Labelabit.Size = New System.Drawing.Size(39, 13)
        Me.Labelabit.TabIndex = 1
        Me.Labelabit.Text = "a-kbps"
        '
        'Texthqresy
        '
        Me.Texthqresy.Location = New System.Drawing.Point(154, 32)
        Me.Texthqresy.Name = "Texthqresy"
        Me.Texthqresy.Size = New System.Drawing.Size(37, 20)
        Me.Texthqresy.TabIndex = 12
        '
        'Texthfvbit
        '
        Me.Texthfvbit.Location = New System.Drawing.Point(305, 59)
        Me.Texthfvbit.Name = "Texthfvbit"
        Me.Texthfvbit.Size = New System.Drawing.Size(37, 20)
        Me.Texthfvbit.TabIndex = 22
        '
        'Texthqresx
        '
        Me.Texthqresx.Location = New System.Drawing.Point(107, 32)
        Me.Texthqresx.Name = "Texthqresx"
        Me.Texthqresx.Size = New System.Drawing.Size(37, 20)
        Me.Texthqresx.TabIndex = 11
        '
        'Labelacodec
        '
        Me.Labelacodec.AutoSize = True
        Me.Labelacodec.Location = New System.Drawing.Point(362, 16)
        Me.Labelacodec.Name = "Labelacodec"
        Me.Labelacodec.Size = New System.Drawing.Size(46, 13)
        Me.Labelacodec.TabIndex = 1
        Me.Labelacodec.Text = "a-codec"
        '
        'Combossvcod
        '
        Me.Combossvcod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combossvcod.FormattingEnabled = True
        Me.Combossvcod.Location = New System.Drawing.Point(248, 86)
        Me.Combossvcod.Name = "Combossvcod"
        Me.Combossvcod.Size = New System.Drawing.Size(50, 21)
        Me.Combossvcod.TabIndex = 28
        '
        'Combohqacod
        '
        Me.Combohqacod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combohqacod.FormattingEnabled = True
        Me.Combohqacod.Location = New System.Drawing.Point(350, 32)
        Me.Combohqacod.Name = "Combohqacod"
        Me.Combohqacod.Size = New System.Drawing.Size(71, 21)
        Me.Combohqacod.TabIndex = 16
        '
        'Combohfvcod
        '
        Me.Combohfvcod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combohfvcod.FormattingEnabled = True
        Me.Combohfvcod.Location = New System.Drawing.Point(248, 59)
        Me.Combohfvcod.Name = "Combohfvcod"
        Me.Combohfvcod.Size = New System.Drawing.Size(50, 21)
        Me.Combohfvcod.TabIndex = 21
        '
        'Combohfacod
        '
        Me.Combohfacod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combohfacod.FormattingEnabled = True
        Me.Combohfacod.Location = New System.Drawing.Point(350, 59)
        Me.Combohfacod.Name = "Combohfacod"
        Me.Combohfacod.Size = New System.Drawing.Size(71, 21)
        Me.Combohfacod.TabIndex = 23
        '
        'Combohqvcod
        '
        Me.Combohqvcod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combohqvcod.FormattingEnabled = True
        Me.Combohqvcod.Location = New System.Drawing.Point(248, 32)
        Me.Combohqvcod.Name = "Combohqvcod"
        Me.Combohqvcod.Size = New System.Drawing.Size(50, 21)
        Me.Combohqvcod.TabIndex = 14
        '
        'Combossacod
        '
        Me.Combossacod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combossacod.FormattingEnabled = True
        Me.Combossacod.Location = New System.Drawing.Point(350, 86)
        Me.Combossacod.Name = "Combossacod"
        Me.Combossacod.Size = New System.Drawing.Size(71, 21)
        Me.Combossacod.TabIndex = 30
        '
        'Labelfps
        '
        Me.Labelfps.AutoSize = True
        Me.Labelfps.Location = New System.Drawing.Point(207, 16)
        Me.Labelfps.Name = "Labelfps"
        Me.Labelfps.Size = New System.Drawing.Size(21, 13)
        Me.Labelfps.TabIndex = 1
        Me.Labelfps.Text = "fps"
        '
        'Texthqabit
        '
        Me.Texthqabit.Location = New System.Drawing.Point(427, 32)
        Me.Texthqabit.Name = "Texthqabit"
        Me.Texthqabit.Size = New System.Drawing.Size(37, 20)
        Me.Texthqabit.TabIndex = 17
        '
        'Labelyres
        '
        Me.Labelyres.AutoSize = True
        Me.Labelyres.Location = New System.Drawing.Point(159, 16)
        Me.Labelyres.Name = "Labelyres"
        Me.Labelyres.Size = New System.Drawing.Size(29, 13)
        Me.Labelyres.TabIndex = 1
        Me.Labelyres.Text = "y-res"
        '
        'Texthqvbit
        '
        Me.Texthqvbit.Location = New System.Drawing.Point(305, 32)
        Me.Texthqvbit.Name = "Texthqvbit"
        Me.Texthqvbit.Size = New System.Drawing.Size(37, 20)
        Me.Texthqvbit.TabIndex = 15
        '
        'Labelxres
        '
        Me.Labelxres.AutoSize = True
        Me.Labelxres.Location = New System.Drawing.Point(112, 16)
        Me.Labelxres.Name = "Labelxres"
        Me.Labelxres.Size = New System.Drawing.Size(29, 13)
        Me.Labelxres.TabIndex = 1
        Me.Labelxres.Text = "x-res"
        '
        'LabelVCodec
        '
        Me.LabelVCodec.AutoSize = True
        Me.LabelVCodec.Location = New System.Drawing.Point(250, 16)
        Me.LabelVCodec.Name = "LabelVCodec"
        Me.LabelVCodec.Size = New System.Drawing.Size(46, 13)
        Me.LabelVCodec.TabIndex = 1
        Me.LabelVCodec.Text = "v-codec"
        '
        'LabelVidLowSpace
        '
        Me.LabelVidLowSpace.AutoSize = True
        Me.LabelVidLowSpace.Location = New System.Drawing.Point(15, 89)
        Me.LabelVidLowSpace.Name = "LabelVidLowSpace"
        Me.LabelVidLowSpace.Size = New System.Drawing.Size(76, 13)
        Me.LabelVidLowSpace.TabIndex = 0
        Me.LabelVidLowSpace.Text = "Smaller space:"
        '
        'LabelVidsmoothfps
        '
        Me.LabelVidsmoothfps.AutoSize = True
        Me.LabelVidsmoothfps.Location = New System.Drawing.Point(15, 62)
        Me.LabelVidsmoothfps.Name = "LabelVidsmoothfps"
        Me.LabelVidsmoothfps.Size = New System.Drawing.Size(79, 13)
        Me.LabelVidsmoothfps.TabIndex = 0
        Me.LabelVidsmoothfps.Text = "High framerate:"
        '
        'LabelVidStandard
        '
        Me.LabelVidStandard.AutoSize = True
        Me.LabelVidStandard.Location = New System.Drawing.Point(15, 35)
        Me.LabelVidStandard.Name = "LabelVidStandard"
        Me.LabelVidStandard.Size = New System.Drawing.Size(65, 13)
        Me.LabelVidStandard.TabIndex = 0
        Me.LabelVidStandard.Text = "High quality:"
        '
        'GroupMusProfiles
        '
        Me.GroupMusProfiles.Controls.Add(Me.Textssbit)
        Me.GroupMusProfiles.Controls.Add(Me.Texthqbit)
        Me.GroupMusProfiles.Controls.Add(Me.Textstbit)
        Me.GroupMusProfiles.Controls.Add(Me.Combosscod)
        Me.GroupMusProfiles.Controls.Add(Me.Combohqcod)
        Me.GroupMusProfiles.Controls.Add(Me.Combostcod)
        Me.GroupMusProfiles.Controls.Add(Me.Label3)
        Me.GroupMusProfiles.Controls.Add(Me.Label2)
        Me.GroupMusProfiles.Controls.Add(Me.LabelMusSmall)
        Me.GroupMusProfiles.Controls.Add(Me.LabelMusHigh)
        Me.GroupMusProfiles.Controls.Add(Me.LabelMusStd)
        Me.GroupMusProfiles.Location = New System.Drawing.Point(24, 551)
        Me.GroupMusProfiles.Name = "GroupMusProfiles"
        Me.GroupMusProfiles.Size = New System.Drawing.Size(475, 121)
        Me.GroupMusProfiles.TabIndex = 9
        Me.GroupMusProfiles.TabStop = False
        Me.GroupMusProfiles.Text = "Music Profiles"
        '
        'Textssbit
        '
        Me.Textssbit.Location = New System.Drawing.Point(198, 86)
        Me.Textssbit.Name = "Textssbit"
        Me.Textssbit.Size = New System.Drawing.Size(37, 20)
        Me.Textssbit.TabIndex = 40
        '
        'Texthqbit
        '
        Me.Texthqbit.Location = New System.Drawing.Point(198, 59)
        Me.Texthqbit.Name = "Texthqbit"
        Me.Texthqbit.Size = New System.Drawing.Size(37, 20)
        Me.Texthqbit.TabIndex = 38
        '
        'Textstbit
        '
        Me.Textstbit.Location = New System.Drawing.Point(198, 32)
        Me.Textstbit.Name = "Textstbit"
        Me.Textstbit.Size = New System.Drawing.Size(37, 20)
        Me.Textstbit.TabIndex = 36
        '
        'Combosscod
        '
        Me.Combosscod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combosscod.FormattingEnabled = True
        Me.Combosscod.Location = New System.Drawing.Point(107, 86)
        Me.Combosscod.Name = "Combosscod"
        Me.Combosscod.Size = New System.Drawing.Size(81, 21)
        Me.Combosscod.TabIndex = 39
        '
        'Combohqcod
        '
        Me.Combohqcod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combohqcod.FormattingEnabled = True
        Me.Combohqcod.Location = New System.Drawing.Point(107, 59)
        Me.Combohqcod.Name = "Combohqcod"
        Me.Combohqcod.Size = New System.Drawing.Size(81, 21)
        Me.Combohqcod.TabIndex = 37
        '
        'Combostcod
        '
        Me.Combostcod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combostcod.FormattingEnabled = True
        Me.Combostcod.Location = New System.Drawing.Point(107, 32)
        Me.Combostcod.Name = "Combostcod"
        Me.Combostcod.Size = New System.Drawing.Size(81, 21)
        Me.Combostcod.TabIndex = 35
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(205, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "kbps"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(131, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Codec"
        '
        'LabelMusSmall
        '
        Me.LabelMusSmall.AutoSize = True
        Me.LabelMusSmall.Location = New System.Drawing.Point(15, 89)
        Me.LabelMusSmall.Name = "LabelMusSmall"
        Me.LabelMusSmall.Size = New System.Drawing.Size(76, 13)
        Me.LabelMusSmall.TabIndex = 0
        Me.LabelMusSmall.Text = "Smaller space:"
        '
        'LabelMusHigh
        '
        Me.LabelMusHigh.AutoSize = True
        Me.LabelMusHigh.Location = New System.Drawing.Point(15, 62)
        Me.LabelMusHigh.Name = "LabelMusHigh"
        Me.LabelMusHigh.Size = New System.Drawing.Size(65, 13)
        Me.LabelMusHigh.TabIndex = 0
        Me.LabelMusHigh.Text = "High quality:"
        '
        'LabelMusStd
        '
        Me.LabelMusStd.AutoSize = True
        Me.LabelMusStd.Location = New System.Drawing.Point(15, 35)
        Me.LabelMusStd.Name = "LabelMusStd"
        Me.LabelMusStd.Size = New System.Drawing.Size(53, 13)
        Me.LabelMusStd.TabIndex = 0
        Me.LabelMusStd.Text = "Standard:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButtonNewProf)
        Me.GroupBox1.Controls.Add(Me.ComboEditProf)
        Me.GroupBox1.Controls.Add(Me.ComboNewProf)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(476, 80)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Profile Selection"
        '
        'ButtonNewProf
        '
        Me.ButtonNewProf.Location = New System.Drawing.Point(324, 15)
        Me.ButtonNewProf.Name = "ButtonNewProf"
        Me.ButtonNewProf.Size = New System.Drawing.Size(129, 23)
        Me.ButtonNewProf.TabIndex = 2
        Me.ButtonNewProf.Text = "Create Profile"
        Me.ButtonNewProf.UseVisualStyleBackColor = True
        '
        'ComboEditProf
        '
        Me.ComboEditProf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboEditProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboEditProf.FormattingEnabled = True
        Me.ComboEditProf.Location = New System.Drawing.Point(176, 46)
        Me.ComboEditProf.Name = "ComboEditProf"
        Me.ComboEditProf.Size = New System.Drawing.Size(136, 21)
        Me.ComboEditProf.TabIndex = 1
        '
        'ComboNewProf
        '
        Me.ComboNewProf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboNewProf.FormattingEnabled = True
        Me.ComboNewProf.Location = New System.Drawing.Point(176, 17)
        Me.ComboNewProf.Name = "ComboNewProf"
        Me.ComboNewProf.Size = New System.Drawing.Size(136, 21)
        Me.ComboNewProf.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(131, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Current profile to edit:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(154, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Create new profile based upon:"
        '
        'ButtonSave
        '
        Me.ButtonSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSave.Location = New System.Drawing.Point(212, 679)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(213, 23)
        Me.ButtonSave.TabIndex = 11
        Me.ButtonSave.Text = "Save Changes to Current Profile"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(432, 679)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Done"
        '
        'DialogProfiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 710)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupMusProfiles)
        Me.Controls.Add(Me.GroupVidProf)
        Me.Controls.Add(Me.GroupVideo)
        Me.Controls.Add(Me.GroupCodecs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogProfiles"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Encoding Profiles Editor"
        Me.GroupCodecs.ResumeLayout(False)
        Me.GroupCodecs.PerformLayout()
        Me.GroupVideo.ResumeLayout(False)
        Me.GroupVideo.PerformLayout()
        Me.GroupVidProf.ResumeLayout(False)
        Me.GroupVidProf.PerformLayout()
        Me.GroupMusProfiles.ResumeLayout(False)
        Me.GroupMusProfiles.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupCodecs As System.Windows.Forms.GroupBox
    Friend WithEvents LabelVidCodecs As System.Windows.Forms.Label
    Friend WithEvents CheckBoxH264 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxXvid As System.Windows.Forms.CheckBox
    Friend WithEvents LabelAudCodecs As System.Windows.Forms.Label
    Friend WithEvents CheckBoxHEAAC2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxHEAAC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLCAAC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxMP3 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupVideo As System.Windows.Forms.GroupBox
    Friend WithEvents ComboCodecCap As System.Windows.Forms.ComboBox
    Friend WithEvents LabelVcodecSel As System.Windows.Forms.Label
    Friend WithEvents LabelVMaxkbps As System.Windows.Forms.Label
    Friend WithEvents TextVBitMax As System.Windows.Forms.TextBox
    Friend WithEvents LabelVBitMax As System.Windows.Forms.Label
    Friend WithEvents LabelVResMax2 As System.Windows.Forms.Label
    Friend WithEvents LabelVResMax As System.Windows.Forms.Label
    Friend WithEvents TextVResMaxY As System.Windows.Forms.TextBox
    Friend WithEvents TextVResMaxX As System.Windows.Forms.TextBox
    Friend WithEvents TextVResMaxFps As System.Windows.Forms.TextBox
    Friend WithEvents LabelVResMax4 As System.Windows.Forms.Label
    Friend WithEvents LabelXvidSmoother As System.Windows.Forms.Label
    Friend WithEvents ComboXvidSmooth As System.Windows.Forms.ComboBox
    Friend WithEvents LabelVidSplit As System.Windows.Forms.Label
    Friend WithEvents GroupVidProf As System.Windows.Forms.GroupBox
    Friend WithEvents LabelVidStandard As System.Windows.Forms.Label
    Friend WithEvents Labelacodec As System.Windows.Forms.Label
    Friend WithEvents Labelabit As System.Windows.Forms.Label
    Friend WithEvents Labelvbit As System.Windows.Forms.Label
    Friend WithEvents Labelfps As System.Windows.Forms.Label
    Friend WithEvents Labelyres As System.Windows.Forms.Label
    Friend WithEvents Labelxres As System.Windows.Forms.Label
    Friend WithEvents LabelVCodec As System.Windows.Forms.Label
    Friend WithEvents Textssabit As System.Windows.Forms.TextBox
    Friend WithEvents Textssvbit As System.Windows.Forms.TextBox
    Friend WithEvents Textssfps As System.Windows.Forms.TextBox
    Friend WithEvents Textssresy As System.Windows.Forms.TextBox
    Friend WithEvents Textssresx As System.Windows.Forms.TextBox
    Friend WithEvents Texthfabit As System.Windows.Forms.TextBox
    Friend WithEvents Texthfvbit As System.Windows.Forms.TextBox
    Friend WithEvents Texthffps As System.Windows.Forms.TextBox
    Friend WithEvents Texthfresy As System.Windows.Forms.TextBox
    Friend WithEvents Texthfresx As System.Windows.Forms.TextBox
    Friend WithEvents Texthqabit As System.Windows.Forms.TextBox
    Friend WithEvents Texthqvbit As System.Windows.Forms.TextBox
    Friend WithEvents Texthqfps As System.Windows.Forms.TextBox
    Friend WithEvents Texthqresy As System.Windows.Forms.TextBox
    Friend WithEvents Texthqresx As System.Windows.Forms.TextBox
    Friend WithEvents Combossacod As System.Windows.Forms.ComboBox
    Friend WithEvents Combossvcod As System.Windows.Forms.ComboBox
    Friend WithEvents Combohfacod As System.Windows.Forms.ComboBox
    Friend WithEvents Combohfvcod As System.Windows.Forms.ComboBox
    Friend WithEvents Combohqacod As System.Windows.Forms.ComboBox
    Friend WithEvents Combohqvcod As System.Windows.Forms.ComboBox
    Friend WithEvents LabelVidsmoothfps As System.Windows.Forms.Label
    Friend WithEvents LabelVidLowSpace As System.Windows.Forms.Label
    Friend WithEvents GroupMusProfiles As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboMuxer As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMusSmall As System.Windows.Forms.Label
    Friend WithEvents LabelMusHigh As System.Windows.Forms.Label
    Friend WithEvents LabelMusStd As System.Windows.Forms.Label
    Friend WithEvents Textssbit As System.Windows.Forms.TextBox
    Friend WithEvents Texthqbit As System.Windows.Forms.TextBox
    Friend WithEvents Textstbit As System.Windows.Forms.TextBox
    Friend WithEvents Combosscod As System.Windows.Forms.ComboBox
    Friend WithEvents Combohqcod As System.Windows.Forms.ComboBox
    Friend WithEvents Combostcod As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonNewProf As System.Windows.Forms.Button
    Friend WithEvents ComboEditProf As System.Windows.Forms.ComboBox
    Friend WithEvents ComboNewProf As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Labelfpsmax As System.Windows.Forms.Label
    Friend WithEvents LabelSplitmins As System.Windows.Forms.Label
    Friend WithEvents TextSplitTime As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button

End Class
