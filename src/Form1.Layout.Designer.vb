Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.grpLog = New System.Windows.Forms.GroupBox
        Me.Progresso = New System.Windows.Forms.ProgressBar
        Me.txtLog = New System.Windows.Forms.TextBox
        Me.txtObs = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbPasta = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.chkBSA = New System.Windows.Forms.CheckBox
        Me.chkTEX = New System.Windows.Forms.CheckBox
        Me.chkWAV = New System.Windows.Forms.CheckBox
        Me.chkNIF = New System.Windows.Forms.CheckBox
        Me.btFolderSearch = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.selGame = New System.Windows.Forms.ComboBox
        Me.selPreset = New System.Windows.Forms.ComboBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.selMipmaps = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Warnings1 = New System.Windows.Forms.Label
        Me.chkMipmaps = New System.Windows.Forms.CheckBox
        Me.chkDXT1c = New System.Windows.Forms.CheckBox
        Me.SelDXT3 = New System.Windows.Forms.ComboBox
        Me.SelPattern = New System.Windows.Forms.ComboBox
        Me.chkPattern = New System.Windows.Forms.CheckBox
        Me.selResize = New System.Windows.Forms.ComboBox
        Me.SelDXT1a = New System.Windows.Forms.ComboBox
        Me.chkDXT3 = New System.Windows.Forms.CheckBox
        Me.chkRepeted = New System.Windows.Forms.CheckBox
        Me.chkDXT1a = New System.Windows.Forms.CheckBox
        Me.SelDXT1c = New System.Windows.Forms.ComboBox
        Me.chkResize = New System.Windows.Forms.CheckBox
        Me.chkAlphaError = New System.Windows.Forms.CheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Button9 = New System.Windows.Forms.Button
        Me.chkBSAmark = New System.Windows.Forms.CheckBox
        Me.chkBSAMergeInternal = New System.Windows.Forms.CheckBox
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.lstBSA = New System.Windows.Forms.CheckedListBox
        Me.chkBSAcompress = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkBackup = New System.Windows.Forms.CheckBox
        Me.selBackupFolder = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.selBackup = New System.Windows.Forms.ComboBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.chkKeepDataTime = New System.Windows.Forms.CheckBox
        Me.selThreads = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me.lstAbout = New System.Windows.Forms.ComboBox
        Me.txtAbout = New System.Windows.Forms.TextBox
        Me.lblFree = New System.Windows.Forms.Label
        Me.txtFree = New System.Windows.Forms.Label
        Me.img08 = New System.Windows.Forms.PictureBox
        Me.img07 = New System.Windows.Forms.PictureBox
        Me.img06 = New System.Windows.Forms.PictureBox
        Me.btStop = New System.Windows.Forms.Button
        Me.img05 = New System.Windows.Forms.PictureBox
        Me.img04 = New System.Windows.Forms.PictureBox
        Me.img03 = New System.Windows.Forms.PictureBox
        Me.img02 = New System.Windows.Forms.PictureBox
        Me.img01 = New System.Windows.Forms.PictureBox
        Me.btStart = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpLog.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.img08, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img07, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img06, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img05, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpLog
        '
        Me.grpLog.Controls.Add(Me.Progresso)
        Me.grpLog.Controls.Add(Me.txtLog)
        Me.grpLog.Controls.Add(Me.txtObs)
        Me.grpLog.Location = New System.Drawing.Point(8, 8)
        Me.grpLog.Name = "GRP日志"
        Me.grpLog.Size = New System.Drawing.Size(614, 370)
        Me.grpLog.TabIndex = 6
        Me.grpLog.TabStop = False
        Me.grpLog.Text = "日志事件"
        Me.grpLog.Visible = False
        '
        'Progresso
        '
        Me.Progresso.Location = New System.Drawing.Point(400, 342)
        Me.Progresso.Name = "进度"
        Me.Progresso.Size = New System.Drawing.Size(206, 16)
        Me.Progresso.TabIndex = 3
        Me.Progresso.Value = 66
        Me.Progresso.Visible = False
        '
        'txtLog
        '
        Me.txtLog.Location = New System.Drawing.Point(6, 19)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(601, 316)
        Me.txtLog.TabIndex = 0
        '
        'txtObs
        '
        Me.txtObs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtObs.Location = New System.Drawing.Point(6, 338)
        Me.txtObs.Name = "txtObs"
        Me.txtObs.Size = New System.Drawing.Size(585, 22)
        Me.txtObs.TabIndex = 2
        Me.txtObs.Text = "开始"
        Me.txtObs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbPasta)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.btFolderSearch)
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        Me.GroupBox1.Controls.Add(Me.TabControl1)
        Me.GroupBox1.Location = New System.Drawing.Point(78, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(544, 370)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "文件/插件:"
        '
        'lbPasta
        '
        Me.lbPasta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lbPasta.FormattingEnabled = True
        Me.lbPasta.Location = New System.Drawing.Point(41, 22)
        Me.lbPasta.Name = "lbPasta"
        Me.lbPasta.Size = New System.Drawing.Size(493, 21)
        Me.lbPasta.TabIndex = 44
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBox2)
        Me.GroupBox3.Controls.Add(Me.chkBSA)
        Me.GroupBox3.Controls.Add(Me.chkTEX)
        Me.GroupBox3.Controls.Add(Me.chkWAV)
        Me.GroupBox3.Controls.Add(Me.chkNIF)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 54)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(354, 54)
        Me.GroupBox3.TabIndex = 54
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "优化/修复"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Enabled = False
        Me.CheckBox2.Location = New System.Drawing.Point(215, 23)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(75, 17)
        Me.CheckBox2.TabIndex = 24
        Me.CheckBox2.TabStop = False
        Me.CheckBox2.Text = "ESP/ESM"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'chkBSA
        '
        Me.chkBSA.AutoSize = True
        Me.chkBSA.Location = New System.Drawing.Point(294, 23)
        Me.chkBSA.Name = "chkBSA"
        Me.chkBSA.Size = New System.Drawing.Size(47, 17)
        Me.chkBSA.TabIndex = 23
        Me.chkBSA.TabStop = False
        Me.chkBSA.Text = "BSA"
        Me.chkBSA.UseVisualStyleBackColor = True
        '
        'chkTEX
        '
        Me.chkTEX.AutoSize = True
        Me.chkTEX.Checked = True
        Me.chkTEX.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTEX.Location = New System.Drawing.Point(10, 23)
        Me.chkTEX.Name = "chkTEX"
        Me.chkTEX.Size = New System.Drawing.Size(67, 17)
        Me.chkTEX.TabIndex = 22
        Me.chkTEX.TabStop = False
        Me.chkTEX.Text = "Textures"
        Me.chkTEX.UseVisualStyleBackColor = True
        '
        'chkWAV
        '
        Me.chkWAV.AutoSize = True
        Me.chkWAV.Enabled = False
        Me.chkWAV.Location = New System.Drawing.Point(152, 23)
        Me.chkWAV.Name = "chkWAV"
        Me.chkWAV.Size = New System.Drawing.Size(57, 17)
        Me.chkWAV.TabIndex = 21
        Me.chkWAV.TabStop = False
        Me.chkWAV.Text = "Sound"
        Me.chkWAV.UseVisualStyleBackColor = True
        '
        'chkNIF
        '
        Me.chkNIF.AutoSize = True
        Me.chkNIF.Enabled = False
        Me.chkNIF.Location = New System.Drawing.Point(83, 23)
        Me.chkNIF.Name = "chkNIF"
        Me.chkNIF.Size = New System.Drawing.Size(63, 17)
        Me.chkNIF.TabIndex = 20
        Me.chkNIF.TabStop = False
        Me.chkNIF.Text = "Meshes"
        Me.chkNIF.UseVisualStyleBackColor = True
        '
        'btFolderSearch
        '
        Me.btFolderSearch.Image = CType(resources.GetObject("btFolderSearch.Image"), System.Drawing.Image)
        Me.btFolderSearch.Location = New System.Drawing.Point(7, 17)
        Me.btFolderSearch.Name = "btFolderSearch"
        Me.btFolderSearch.Size = New System.Drawing.Size(28, 28)
        Me.btFolderSearch.TabIndex = 12
        Me.btFolderSearch.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.selGame)
        Me.GroupBox6.Controls.Add(Me.selPreset)
        Me.GroupBox6.Location = New System.Drawing.Point(366, 53)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(174, 72)
        Me.GroupBox6.TabIndex = 56
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "个人设定"
        '
        'selGame
        '
        Me.selGame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.selGame.FormattingEnabled = True
        Me.selGame.Items.AddRange(New Object() {"全部", "辐射", "辐射3", "辐射：新维加斯", "上古卷轴3：晨风", "上古卷轴4：湮没", "上古卷轴5：天际", "STALKER"})
        Me.selGame.Location = New System.Drawing.Point(8, 43)
        Me.selGame.Name = "selGame"
        Me.selGame.Size = New System.Drawing.Size(158, 21)
        Me.selGame.TabIndex = 1
        '
        'selPreset
        '
        Me.selPreset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.selPreset.FormattingEnabled = True
        Me.selPreset.Items.AddRange(New Object() {"最小 (安全)", "中等", "最大"})
        Me.selPreset.Location = New System.Drawing.Point(8, 16)
        Me.selPreset.Name = "selPreset"
        Me.selPreset.Size = New System.Drawing.Size(158, 21)
        Me.selPreset.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(6, 114)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(528, 246)
        Me.TabControl1.TabIndex = 43
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.selMipmaps)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.chkMipmaps)
        Me.TabPage1.Controls.Add(Me.chkDXT1c)
        Me.TabPage1.Controls.Add(Me.SelDXT3)
        Me.TabPage1.Controls.Add(Me.SelPattern)
        Me.TabPage1.Controls.Add(Me.chkPattern)
        Me.TabPage1.Controls.Add(Me.selResize)
        Me.TabPage1.Controls.Add(Me.SelDXT1a)
        Me.TabPage1.Controls.Add(Me.chkDXT3)
        Me.TabPage1.Controls.Add(Me.chkRepeted)
        Me.TabPage1.Controls.Add(Me.chkDXT1a)
        Me.TabPage1.Controls.Add(Me.SelDXT1c)
        Me.TabPage1.Controls.Add(Me.chkResize)
        Me.TabPage1.Controls.Add(Me.chkAlphaError)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(520, 220)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Textures"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'selMipmaps
        '
        Me.selMipmaps.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.selMipmaps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.selMipmaps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.selMipmaps.FormattingEnabled = True
        Me.selMipmaps.Items.AddRange(New Object() {"移动", "不使用Mip贴图", "强制更新"})
        Me.selMipmaps.Location = New System.Drawing.Point(373, 102)
        Me.selMipmaps.Name = "selMipmaps"
        Me.selMipmaps.Size = New System.Drawing.Size(134, 21)
        Me.selMipmaps.TabIndex = 78
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微软新宋体", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Teal
        Me.Label3.Location = New System.Drawing.Point(10, 204)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 13)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "MOD作者选项"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Warnings1)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Gray
        Me.GroupBox2.Location = New System.Drawing.Point(327, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(183, 71)
        Me.GroupBox2.TabIndex = 76
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "警告"
        '
        'Warnings1
        '
        Me.Warnings1.Font = New System.Drawing.Font("微软新宋体", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Warnings1.ForeColor = System.Drawing.Color.Red
        Me.Warnings1.Location = New System.Drawing.Point(8, 16)
        Me.Warnings1.Name = "Warnings1"
        Me.Warnings1.Size = New System.Drawing.Size(167, 52)
        Me.Warnings1.TabIndex = 75
        Me.Warnings1.Text = "优化"
        Me.Warnings1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkMipmaps
        '
        Me.chkMipmaps.AutoSize = True
        Me.chkMipmaps.Checked = True
        Me.chkMipmaps.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMipmaps.Location = New System.Drawing.Point(13, 106)
        Me.chkMipmaps.Name = "chkMipmaps"
        Me.chkMipmaps.Size = New System.Drawing.Size(386, 17)
        Me.chkMipmaps.TabIndex = 75
        Me.chkMipmaps.TabStop = False
        Me.chkMipmaps.Text = "Mip贴图 (如果不选择,保持其原有) ................................"
        Me.chkMipmaps.UseVisualStyleBackColor = True
        '
        'chkDXT1c
        '
        Me.chkDXT1c.AccessibleDescription = ""
        Me.chkDXT1c.AutoSize = True
        Me.chkDXT1c.Checked = True
        Me.chkDXT1c.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDXT1c.Location = New System.Drawing.Point(13, 16)
        Me.chkDXT1c.Name = "chkDXT1c"
        Me.chkDXT1c.Size = New System.Drawing.Size(183, 17)
        Me.chkDXT1c.TabIndex = 62
        Me.chkDXT1c.TabStop = False
        Me.chkDXT1c.Tag = ""
        Me.chkDXT1c.Text = "如果图像没有Mask, 压缩到:"
        Me.chkDXT1c.UseVisualStyleBackColor = True
        '
        'SelDXT3
        '
        Me.SelDXT3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SelDXT3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelDXT3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SelDXT3.FormattingEnabled = True
        Me.SelDXT3.Items.AddRange(New Object() {"DXT3", "DXT5"})
        Me.SelDXT3.Location = New System.Drawing.Point(251, 56)
        Me.SelDXT3.Name = "SelDXT3"
        Me.SelDXT3.Size = New System.Drawing.Size(68, 21)
        Me.SelDXT3.TabIndex = 72
        '
        'SelPattern
        '
        Me.SelPattern.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SelPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelPattern.Enabled = False
        Me.SelPattern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SelPattern.FormattingEnabled = True
        Me.SelPattern.Items.AddRange(New Object() {"16x16", "8x8", "4x4"})
        Me.SelPattern.Location = New System.Drawing.Point(373, 125)
        Me.SelPattern.Name = "SelPattern"
        Me.SelPattern.Size = New System.Drawing.Size(134, 21)
        Me.SelPattern.TabIndex = 73
        '
        'chkPattern
        '
        Me.chkPattern.AutoSize = True
        Me.chkPattern.Location = New System.Drawing.Point(13, 129)
        Me.chkPattern.Name = "chkPattern"
        Me.chkPattern.Size = New System.Drawing.Size(377, 17)
        Me.chkPattern.TabIndex = 49
        Me.chkPattern.TabStop = False
        Me.chkPattern.Text = "调整大小模式 (调整它不失去质量) ............................................"
        Me.chkPattern.UseVisualStyleBackColor = True
        '
        'selResize
        '
        Me.selResize.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.selResize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.selResize.Enabled = False
        Me.selResize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.selResize.FormattingEnabled = True
        Me.selResize.Items.AddRange(New Object() {"If > 4096", "If > 2048", "If > 1024", "If > 512", "全部"})
        Me.selResize.Location = New System.Drawing.Point(373, 148)
        Me.selResize.Name = "selResize"
        Me.selResize.Size = New System.Drawing.Size(134, 21)
        Me.selResize.TabIndex = 68
        '
        'SelDXT1a
        '
        Me.SelDXT1a.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SelDXT1a.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelDXT1a.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SelDXT1a.FormattingEnabled = True
        Me.SelDXT1a.Items.AddRange(New Object() {"DXT1a", "DXT3", "DXT5"})
        Me.SelDXT1a.Location = New System.Drawing.Point(230, 34)
        Me.SelDXT1a.Name = "SelDXT1a"
        Me.SelDXT1a.Size = New System.Drawing.Size(68, 21)
        Me.SelDXT1a.TabIndex = 71
        '
        'chkDXT3
        '
        Me.chkDXT3.AutoSize = True
        Me.chkDXT3.Checked = True
        Me.chkDXT3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDXT3.Location = New System.Drawing.Point(13, 60)
        Me.chkDXT3.Name = "chkDXT3"
        Me.chkDXT3.Size = New System.Drawing.Size(223, 17)
        Me.chkDXT3.TabIndex = 64
        Me.chkDXT3.TabStop = False
        Me.chkDXT3.Text = "如果图像里的Mask经过渲染, 压缩到:"
        Me.chkDXT3.UseVisualStyleBackColor = True
        '
        'chkRepeted
        '
        Me.chkRepeted.AutoSize = True
        Me.chkRepeted.Checked = True
        Me.chkRepeted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRepeted.Location = New System.Drawing.Point(13, 83)
        Me.chkRepeted.Name = "chkRepeted"
        Me.chkRepeted.Size = New System.Drawing.Size(503, 17)
        Me.chkRepeted.TabIndex = 50
        Me.chkRepeted.TabStop = False
        Me.chkRepeted.Text = "删除垃圾文件 (thumbs.db, pspbrwse.jbf, unused BMP和TGA重名的DDS)."
        Me.chkRepeted.UseVisualStyleBackColor = True
        '
        'chkDXT1a
        '
        Me.chkDXT1a.AutoSize = True
        Me.chkDXT1a.Checked = True
        Me.chkDXT1a.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDXT1a.Location = New System.Drawing.Point(13, 38)
        Me.chkDXT1a.Name = "chkDXT1a"
        Me.chkDXT1a.Size = New System.Drawing.Size(198, 17)
        Me.chkDXT1a.TabIndex = 63
        Me.chkDXT1a.TabStop = False
        Me.chkDXT1a.Text = "如果图像里的Mask是1bit, 压缩到:"
        Me.chkDXT1a.UseVisualStyleBackColor = True
        '
        'SelDXT1c
        '
        Me.SelDXT1c.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SelDXT1c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelDXT1c.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SelDXT1c.FormattingEnabled = True
        Me.SelDXT1c.Items.AddRange(New Object() {"DXT1c", "DXT3", "DXT5"})
        Me.SelDXT1c.Location = New System.Drawing.Point(211, 12)
        Me.SelDXT1c.Name = "SelDXT1c"
        Me.SelDXT1c.Size = New System.Drawing.Size(68, 21)
        Me.SelDXT1c.TabIndex = 70
        '
        'chkResize
        '
        Me.chkResize.AutoSize = True
        Me.chkResize.Location = New System.Drawing.Point(13, 152)
        Me.chkResize.Name = "chkResize"
        Me.chkResize.Size = New System.Drawing.Size(381, 17)
        Me.chkResize.TabIndex = 43
        Me.chkResize.Text = "重新调整 (调整材质大小为原有的一半) ......................"
        Me.chkResize.UseVisualStyleBackColor = True
        '
        'chkAlphaError
        '
        Me.chkAlphaError.AutoSize = True
        Me.chkAlphaError.Enabled = False
        Me.chkAlphaError.Location = New System.Drawing.Point(13, 176)
        Me.chkAlphaError.Name = "chkAlphaError"
        Me.chkAlphaError.Size = New System.Drawing.Size(485, 17)
        Me.chkAlphaError.TabIndex = 48
        Me.chkAlphaError.TabStop = False
        Me.chkAlphaError.Text = "删除一些完全没显示到的Mask图像 (注意: 可能会引起BUG)"
        Me.chkAlphaError.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Button9)
        Me.TabPage3.Controls.Add(Me.chkBSAmark)
        Me.TabPage3.Controls.Add(Me.chkBSAMergeInternal)
        Me.TabPage3.Controls.Add(Me.Button8)
        Me.TabPage3.Controls.Add(Me.Button7)
        Me.TabPage3.Controls.Add(Me.lstBSA)
        Me.TabPage3.Controls.Add(Me.chkBSAcompress)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(520, 220)
        Me.TabPage3.TabIndex = 4
        Me.TabPage3.Text = "BSA"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(11, 189)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(114, 26)
        Me.Button9.TabIndex = 78
        Me.Button9.Text = "删除标记"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'chkBSAmark
        '
        Me.chkBSAmark.AutoSize = True
        Me.chkBSAmark.Location = New System.Drawing.Point(11, 58)
        Me.chkBSAmark.Name = "chkBSAmark"
        Me.chkBSAmark.Size = New System.Drawing.Size(74, 17)
        Me.chkBSAmark.TabIndex = 77
        Me.chkBSAmark.Text = "标记 BSA"
        Me.chkBSAmark.UseVisualStyleBackColor = True
        '
        'chkBSAMergeInternal
        '
        Me.chkBSAMergeInternal.AutoSize = True
        Me.chkBSAMergeInternal.Location = New System.Drawing.Point(11, 35)
        Me.chkBSAMergeInternal.Name = "chkBSAMergeInternal"
        Me.chkBSAMergeInternal.Size = New System.Drawing.Size(109, 17)
        Me.chkBSAMergeInternal.TabIndex = 76
        Me.chkBSAMergeInternal.Text = "合并文件"
        Me.chkBSAMergeInternal.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(11, 157)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(114, 26)
        Me.Button8.TabIndex = 75
        Me.Button8.Text = "取消全选"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(11, 125)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(114, 26)
        Me.Button7.TabIndex = 74
        Me.Button7.Text = "选择全部"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'lstBSA
        '
        Me.lstBSA.CheckOnClick = True
        Me.lstBSA.ColumnWidth = 200
        Me.lstBSA.Font = New System.Drawing.Font("微软雅黑", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstBSA.FormattingEnabled = True
        Me.lstBSA.Location = New System.Drawing.Point(133, 3)
        Me.lstBSA.Name = "lstBSA"
        Me.lstBSA.Size = New System.Drawing.Size(383, 214)
        Me.lstBSA.Sorted = True
        Me.lstBSA.TabIndex = 0
        Me.lstBSA.ThreeDCheckBoxes = True
        '
        'chkBSAcompress
        '
        Me.chkBSAcompress.AutoSize = True
        Me.chkBSAcompress.Location = New System.Drawing.Point(11, 12)
        Me.chkBSAcompress.Name = "chkBSAcompress"
        Me.chkBSAcompress.Size = New System.Drawing.Size(96, 17)
        Me.chkBSAcompress.TabIndex = 73
        Me.chkBSAcompress.Text = "压缩 BSA"
        Me.chkBSAcompress.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.Button2)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(520, 220)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "其他设置"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkBackup)
        Me.GroupBox4.Controls.Add(Me.selBackupFolder)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.selBackup)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(508, 49)
        Me.GroupBox4.TabIndex = 75
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "备份"
        '
        'chkBackup
        '
        Me.chkBackup.AutoSize = True
        Me.chkBackup.Checked = True
        Me.chkBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBackup.Location = New System.Drawing.Point(11, 20)
        Me.chkBackup.Name = "chkBackup"
        Me.chkBackup.Size = New System.Drawing.Size(93, 17)
        Me.chkBackup.TabIndex = 67
        Me.chkBackup.Text = "创建备份"
        Me.chkBackup.UseVisualStyleBackColor = True
        '
        'selBackupFolder
        '
        Me.selBackupFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.selBackupFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.selBackupFolder.FormattingEnabled = True
        Me.selBackupFolder.Items.AddRange(New Object() {"Backup\", "C:\Textures Backup\", "D:\Textures Backup\", "C:\Ordenador\Backup\", "D:\Ordenador\Backup\"})
        Me.selBackupFolder.Location = New System.Drawing.Point(205, 16)
        Me.selBackupFolder.Name = "selBackupFolder"
        Me.selBackupFolder.Size = New System.Drawing.Size(303, 21)
        Me.selBackupFolder.TabIndex = 73
        Me.selBackupFolder.Text = "C:\Textures Backup\"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(181, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(18, 13)
        Me.Label2.TabIndex = 74
        Me.Label2.Text = "in:"
        '
        'selBackup
        '
        Me.selBackup.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.selBackup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.selBackup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.selBackup.FormattingEnabled = True
        Me.selBackup.Items.AddRange(New Object() {"7Z", "RAR"})
        Me.selBackup.Location = New System.Drawing.Point(110, 16)
        Me.selBackup.Name = "selBackup"
        Me.selBackup.Size = New System.Drawing.Size(59, 21)
        Me.selBackup.TabIndex = 72
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.disquete11
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(356, 165)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(158, 48)
        Me.Button3.TabIndex = 68
        Me.Button3.Text = "打开备份文件夹"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.Ferramentas3
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(356, 61)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(158, 48)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "编辑配置文件"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.Jornal
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(356, 113)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(158, 48)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "查看日志"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button4)
        Me.GroupBox5.Controls.Add(Me.chkKeepDataTime)
        Me.GroupBox5.Controls.Add(Me.selThreads)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 61)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(344, 153)
        Me.GroupBox5.TabIndex = 76
        Me.GroupBox5.TabStop = False
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.Resources.OK
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button4.Location = New System.Drawing.Point(173, 104)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(158, 46)
        Me.Button4.TabIndex = 69
        Me.Button4.Text = "优化测试, 备份"
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'chkKeepDataTime
        '
        Me.chkKeepDataTime.AutoSize = True
        Me.chkKeepDataTime.Checked = True
        Me.chkKeepDataTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeepDataTime.Location = New System.Drawing.Point(16, 46)
        Me.chkKeepDataTime.Name = "chkKeepDataTime"
        Me.chkKeepDataTime.Size = New System.Drawing.Size(146, 17)
        Me.chkKeepDataTime.TabIndex = 66
        Me.chkKeepDataTime.Text = "保持原文件修改时间"
        Me.chkKeepDataTime.UseVisualStyleBackColor = True
        Me.chkKeepDataTime.Visible = False
        '
        'selThreads
        '
        Me.selThreads.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.selThreads.FormattingEnabled = True
        Me.selThreads.Items.AddRange(New Object() {"2", "4", "6", "8"})
        Me.selThreads.Location = New System.Drawing.Point(73, 19)
        Me.selThreads.Name = "selThreads"
        Me.selThreads.Size = New System.Drawing.Size(48, 21)
        Me.selThreads.TabIndex = 70
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "多个任务"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.lstAbout)
        Me.TabPage4.Controls.Add(Me.txtAbout)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(520, 220)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "关于"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(4, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "主题:"
        '
        'lstAbout
        '
        Me.lstAbout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstAbout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lstAbout.FormattingEnabled = True
        Me.lstAbout.Location = New System.Drawing.Point(52, 3)
        Me.lstAbout.Name = "lstAbout"
        Me.lstAbout.Size = New System.Drawing.Size(459, 21)
        Me.lstAbout.TabIndex = 2
        '
        'txtAbout
        '
        Me.txtAbout.BackColor = System.Drawing.SystemColors.Window
        Me.txtAbout.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAbout.ForeColor = System.Drawing.SystemColors.InfoText
        Me.txtAbout.Location = New System.Drawing.Point(6, 30)
        Me.txtAbout.Multiline = True
        Me.txtAbout.Name = "txtAbout"
        Me.txtAbout.ReadOnly = True
        Me.txtAbout.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAbout.Size = New System.Drawing.Size(505, 183)
        Me.txtAbout.TabIndex = 1
        '
        'lblFree
        '
        Me.lblFree.AutoSize = True
        Me.lblFree.Location = New System.Drawing.Point(6, 389)
        Me.lblFree.Name = "lblFree"
        Me.lblFree.Size = New System.Drawing.Size(68, 13)
        Me.lblFree.TabIndex = 14
        Me.lblFree.Text = "可用空间： "
        Me.lblFree.Visible = False
        '
        'txtFree
        '
        Me.txtFree.AutoSize = True
        Me.txtFree.Location = New System.Drawing.Point(76, 389)
        Me.txtFree.Name = "txtFree"
        Me.txtFree.Size = New System.Drawing.Size(16, 13)
        Me.txtFree.TabIndex = 15
        Me.txtFree.Text = "0 "
        Me.txtFree.Visible = False
        '
        'img08
        '
        Me.img08.Image = My.Resources.Resources.Stop_Normal_Orange_icon16
        Me.img08.Location = New System.Drawing.Point(197, 400)
        Me.img08.Name = "img08"
        Me.img08.Size = New System.Drawing.Size(16, 16)
        Me.img08.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img08.TabIndex = 83
        Me.img08.TabStop = False
        Me.img08.Visible = False
        '
        'img07
        '
        Me.img07.Image = My.Resources.Resources.Stop_Normal_Orange_icon16
        Me.img07.Location = New System.Drawing.Point(175, 400)
        Me.img07.Name = "img07"
        Me.img07.Size = New System.Drawing.Size(16, 16)
        Me.img07.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img07.TabIndex = 82
        Me.img07.TabStop = False
        Me.img07.Visible = False
        '
        'img06
        '
        Me.img06.Image = My.Resources.Resources.Stop_Normal_Orange_icon16
        Me.img06.Location = New System.Drawing.Point(153, 400)
        Me.img06.Name = "img06"
        Me.img06.Size = New System.Drawing.Size(16, 16)
        Me.img06.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img06.TabIndex = 81
        Me.img06.TabStop = False
        Me.img06.Visible = False
        '
        'btStop
        '
        Me.btStop.Image = My.Resources.Resources.Stop_Disabled_icon24
        Me.btStop.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btStop.Location = New System.Drawing.Point(408, 386)
        Me.btStop.Name = "btStop"
        Me.btStop.Size = New System.Drawing.Size(97, 34)
        Me.btStop.TabIndex = 42
        Me.btStop.Text = "停止"
        Me.btStop.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btStop.UseVisualStyleBackColor = True
        Me.btStop.Visible = False
        '
        'img05
        '
        Me.img05.Image = My.Resources.Resources.Stop_Normal_Orange_icon16
        Me.img05.Location = New System.Drawing.Point(131, 400)
        Me.img05.Name = "img05"
        Me.img05.Size = New System.Drawing.Size(16, 16)
        Me.img05.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img05.TabIndex = 80
        Me.img05.TabStop = False
        Me.img05.Visible = False
        '
        'img04
        '
        Me.img04.Image = My.Resources.Resources.Hourglass_icon24
        Me.img04.Location = New System.Drawing.Point(101, 400)
        Me.img04.Name = "img04"
        Me.img04.Size = New System.Drawing.Size(24, 24)
        Me.img04.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img04.TabIndex = 79
        Me.img04.TabStop = False
        Me.img04.Visible = False
        '
        'img03
        '
        Me.img03.Image = My.Resources.Resources.Stop_Disabled_icon241
        Me.img03.Location = New System.Drawing.Point(69, 400)
        Me.img03.Name = "img03"
        Me.img03.Size = New System.Drawing.Size(24, 24)
        Me.img03.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img03.TabIndex = 78
        Me.img03.TabStop = False
        Me.img03.Visible = False
        '
        'img02
        '
        Me.img02.Image = My.Resources.Resources.Stop_Normal_Orange_icon24
        Me.img02.Location = New System.Drawing.Point(38, 400)
        Me.img02.Name = "img02"
        Me.img02.Size = New System.Drawing.Size(24, 24)
        Me.img02.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img02.TabIndex = 77
        Me.img02.TabStop = False
        Me.img02.Visible = False
        '
        'img01
        '
        Me.img01.Image = My.Resources.Resources.Play_Normal_icon24
        Me.img01.Location = New System.Drawing.Point(8, 400)
        Me.img01.Name = "img01"
        Me.img01.Size = New System.Drawing.Size(24, 24)
        Me.img01.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img01.TabIndex = 76
        Me.img01.TabStop = False
        Me.img01.Visible = False
        '
        'btStart
        '
        Me.btStart.Image = My.Resources.Resources.Play_Normal_icon24
        Me.btStart.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btStart.Location = New System.Drawing.Point(518, 386)
        Me.btStart.Name = "btStart"
        Me.btStart.Size = New System.Drawing.Size(97, 34)
        Me.btStart.TabIndex = 5
        Me.btStart.Text = "开始"
        Me.btStart.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btStart.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 364)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(630, 427)
        Me.Controls.Add(Me.img08)
        Me.Controls.Add(Me.img07)
        Me.Controls.Add(Me.img06)
        Me.Controls.Add(Me.btStop)
        Me.Controls.Add(Me.img05)
        Me.Controls.Add(Me.img04)
        Me.Controls.Add(Me.img03)
        Me.Controls.Add(Me.img02)
        Me.Controls.Add(Me.img01)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtFree)
        Me.Controls.Add(Me.lblFree)
        Me.Controls.Add(Me.btStart)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.grpLog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(640, 460)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Textures Check and Compress"
        Me.grpLog.ResumeLayout(False)
        Me.grpLog.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.img08, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img07, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img06, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img05, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
