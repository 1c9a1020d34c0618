<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.DGname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGExt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDir = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGWidth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGHeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdRead = New System.Windows.Forms.Button()
        Me.CmdIn = New System.Windows.Forms.Button()
        Me.CmdOut = New System.Windows.Forms.Button()
        Me.CmdAdd = New System.Windows.Forms.Button()
        Me.CmdDo = New System.Windows.Forms.Button()
        Me.FDg = New System.Windows.Forms.OpenFileDialog()
        Me.FFDG = New System.Windows.Forms.FolderBrowserDialog()
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.LIn = New System.Windows.Forms.Label()
        Me.LOut = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OpF = New System.Windows.Forms.RadioButton()
        Me.TMark = New System.Windows.Forms.TextBox()
        Me.FrmS = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TH = New System.Windows.Forms.NumericUpDown()
        Me.TW = New System.Windows.Forms.NumericUpDown()
        Me.TB = New System.Windows.Forms.NumericUpDown()
        Me.TT = New System.Windows.Forms.NumericUpDown()
        Me.TR = New System.Windows.Forms.NumericUpDown()
        Me.TL = New System.Windows.Forms.NumericUpDown()
        Me.ChExtUL = New System.Windows.Forms.CheckBox()
        Me.ChKeepDir = New System.Windows.Forms.CheckBox()
        Me.ChOverwrite = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OpBmp = New System.Windows.Forms.RadioButton()
        Me.OPTif = New System.Windows.Forms.RadioButton()
        Me.OPGif = New System.Windows.Forms.RadioButton()
        Me.OPPng = New System.Windows.Forms.RadioButton()
        Me.OPJpg = New System.Windows.Forms.RadioButton()
        Me.ChExif = New System.Windows.Forms.CheckBox()
        Me.ChSub = New System.Windows.Forms.CheckBox()
        Me.OPA = New System.Windows.Forms.RadioButton()
        Me.OPR = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.P = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.SBW = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SBWV = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SBP1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SBH = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SBHV = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SBP2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SNFs = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SBFC = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CmdDelete = New System.Windows.Forms.Button()
        Me.P2 = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ChMan = New System.Windows.Forms.CheckBox()
        Me.CmdNext = New System.Windows.Forms.Button()
        Me.PM = New System.Windows.Forms.PictureBox()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.FrmS.SuspendLayout()
        CType(Me.TH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.P, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.P2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DG
        '
        Me.DG.AllowUserToAddRows = False
        Me.DG.AllowUserToResizeRows = False
        Me.DG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGname, Me.DGExt, Me.DGDir, Me.DGWidth, Me.DGHeight, Me.DGSize})
        Me.DG.Location = New System.Drawing.Point(569, 245)
        Me.DG.MultiSelect = False
        Me.DG.Name = "DG"
        Me.DG.RowTemplate.Height = 23
        Me.DG.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG.Size = New System.Drawing.Size(422, 309)
        Me.DG.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.DG, "双击预览并设置为基准图像" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "右键清空列表")
        '
        'DGname
        '
        Me.DGname.HeaderText = "文件名"
        Me.DGname.Name = "DGname"
        Me.DGname.ReadOnly = True
        Me.DGname.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGname.Width = 60
        '
        'DGExt
        '
        Me.DGExt.HeaderText = "类型"
        Me.DGExt.Name = "DGExt"
        Me.DGExt.ReadOnly = True
        Me.DGExt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGExt.Width = 40
        '
        'DGDir
        '
        Me.DGDir.HeaderText = "路径"
        Me.DGDir.Name = "DGDir"
        Me.DGDir.ReadOnly = True
        Me.DGDir.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGWidth
        '
        Me.DGWidth.HeaderText = "宽/像素"
        Me.DGWidth.Name = "DGWidth"
        Me.DGWidth.ReadOnly = True
        Me.DGWidth.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGWidth.Width = 60
        '
        'DGHeight
        '
        Me.DGHeight.HeaderText = "高/像素"
        Me.DGHeight.Name = "DGHeight"
        Me.DGHeight.ReadOnly = True
        Me.DGHeight.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGHeight.Width = 60
        '
        'DGSize
        '
        Me.DGSize.HeaderText = "大小/kb"
        Me.DGSize.Name = "DGSize"
        Me.DGSize.ReadOnly = True
        Me.DGSize.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGSize.Width = 60
        '
        'CmdRead
        '
        Me.CmdRead.Enabled = False
        Me.CmdRead.Location = New System.Drawing.Point(76, 0)
        Me.CmdRead.Name = "CmdRead"
        Me.CmdRead.Size = New System.Drawing.Size(97, 22)
        Me.CmdRead.TabIndex = 1
        Me.CmdRead.Text = "载入文件..."
        Me.CmdRead.UseVisualStyleBackColor = True
        '
        'CmdIn
        '
        Me.CmdIn.Location = New System.Drawing.Point(0, 0)
        Me.CmdIn.Name = "CmdIn"
        Me.CmdIn.Size = New System.Drawing.Size(79, 23)
        Me.CmdIn.TabIndex = 2
        Me.CmdIn.Text = "输入目录..."
        Me.CmdIn.UseVisualStyleBackColor = True
        '
        'CmdOut
        '
        Me.CmdOut.Location = New System.Drawing.Point(253, -1)
        Me.CmdOut.Name = "CmdOut"
        Me.CmdOut.Size = New System.Drawing.Size(90, 23)
        Me.CmdOut.TabIndex = 3
        Me.CmdOut.Text = "输出目录..."
        Me.CmdOut.UseVisualStyleBackColor = True
        '
        'CmdAdd
        '
        Me.CmdAdd.Location = New System.Drawing.Point(173, 0)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(82, 22)
        Me.CmdAdd.TabIndex = 4
        Me.CmdAdd.Text = "添加文件..."
        Me.CmdAdd.UseVisualStyleBackColor = True
        '
        'CmdDo
        '
        Me.CmdDo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdDo.Enabled = False
        Me.CmdDo.Location = New System.Drawing.Point(342, -1)
        Me.CmdDo.Name = "CmdDo"
        Me.CmdDo.Size = New System.Drawing.Size(69, 22)
        Me.CmdDo.TabIndex = 5
        Me.CmdDo.Text = "裁  剪"
        Me.CmdDo.UseVisualStyleBackColor = False
        '
        'FDg
        '
        Me.FDg.Filter = "常用|*.jpg;*.jpeg;*.bmp;*.gif;*.png;*.tif;*.tiff|jpg|*.jpg;*.jpeg|bmp|*.bmp|gif|*.gif|" & _
            "png|*.png|tif|*.tif"
        Me.FDg.Multiselect = True
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(569, 0)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(434, 20)
        Me.PB.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PB.TabIndex = 6
        '
        'LIn
        '
        Me.LIn.AutoSize = True
        Me.LIn.Location = New System.Drawing.Point(4, 23)
        Me.LIn.Name = "LIn"
        Me.LIn.Size = New System.Drawing.Size(0, 12)
        Me.LIn.TabIndex = 7
        '
        'LOut
        '
        Me.LOut.AutoSize = True
        Me.LOut.Location = New System.Drawing.Point(567, 23)
        Me.LOut.Name = "LOut"
        Me.LOut.Size = New System.Drawing.Size(0, 12)
        Me.LOut.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PM)
        Me.GroupBox1.Controls.Add(Me.ChMan)
        Me.GroupBox1.Controls.Add(Me.OpF)
        Me.GroupBox1.Controls.Add(Me.TMark)
        Me.GroupBox1.Controls.Add(Me.FrmS)
        Me.GroupBox1.Controls.Add(Me.ChExtUL)
        Me.GroupBox1.Controls.Add(Me.ChKeepDir)
        Me.GroupBox1.Controls.Add(Me.ChOverwrite)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.ChExif)
        Me.GroupBox1.Controls.Add(Me.ChSub)
        Me.GroupBox1.Controls.Add(Me.OPA)
        Me.GroupBox1.Controls.Add(Me.OPR)
        Me.GroupBox1.Location = New System.Drawing.Point(569, 45)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 194)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "设置:"
        '
        'OpF
        '
        Me.OpF.AutoSize = True
        Me.OpF.Location = New System.Drawing.Point(91, 18)
        Me.OpF.Name = "OpF"
        Me.OpF.Size = New System.Drawing.Size(71, 16)
        Me.OpF.TabIndex = 10
        Me.OpF.TabStop = True
        Me.OpF.Text = "固定裁剪"
        Me.OpF.UseVisualStyleBackColor = True
        '
        'TMark
        '
        Me.TMark.Enabled = False
        Me.TMark.Location = New System.Drawing.Point(280, 35)
        Me.TMark.MaxLength = 30
        Me.TMark.Name = "TMark"
        Me.TMark.Size = New System.Drawing.Size(124, 21)
        Me.TMark.TabIndex = 9
        Me.TMark.Tag = "图片批量水印裁剪器(精华版)v6.0"
        Me.TMark.Text = "图片批量水印裁剪器(精华版)v6.0"
        Me.ToolTip1.SetToolTip(Me.TMark, "将你的公司名,品牌名等烙制入图片的Exif信息中")
        '
        'FrmS
        '
        Me.FrmS.Controls.Add(Me.Label1)
        Me.FrmS.Controls.Add(Me.TH)
        Me.FrmS.Controls.Add(Me.TW)
        Me.FrmS.Controls.Add(Me.TB)
        Me.FrmS.Controls.Add(Me.TT)
        Me.FrmS.Controls.Add(Me.TR)
        Me.FrmS.Controls.Add(Me.TL)
        Me.FrmS.Location = New System.Drawing.Point(15, 62)
        Me.FrmS.Name = "FrmS"
        Me.FrmS.Size = New System.Drawing.Size(400, 73)
        Me.FrmS.TabIndex = 8
        Me.FrmS.TabStop = False
        Me.FrmS.Tag = "裁剪参数(单位%）:"
        Me.FrmS.Text = "裁剪参数(单位%）:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(335, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "左       右          上        下          宽        高"
        '
        'TH
        '
        Me.TH.Enabled = False
        Me.TH.Location = New System.Drawing.Point(329, 39)
        Me.TH.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TH.Minimum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.TH.Name = "TH"
        Me.TH.Size = New System.Drawing.Size(47, 21)
        Me.TH.TabIndex = 0
        Me.TH.Value = New Decimal(New Integer() {1080, 0, 0, 0})
        '
        'TW
        '
        Me.TW.Enabled = False
        Me.TW.Location = New System.Drawing.Point(265, 39)
        Me.TW.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TW.Minimum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.TW.Name = "TW"
        Me.TW.Size = New System.Drawing.Size(47, 21)
        Me.TW.TabIndex = 0
        Me.TW.Value = New Decimal(New Integer() {1920, 0, 0, 0})
        '
        'TB
        '
        Me.TB.Location = New System.Drawing.Point(197, 39)
        Me.TB.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TB.Name = "TB"
        Me.TB.Size = New System.Drawing.Size(47, 21)
        Me.TB.TabIndex = 0
        Me.TB.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'TT
        '
        Me.TT.Location = New System.Drawing.Point(144, 38)
        Me.TT.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TT.Name = "TT"
        Me.TT.Size = New System.Drawing.Size(47, 21)
        Me.TT.TabIndex = 0
        Me.TT.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'TR
        '
        Me.TR.Location = New System.Drawing.Point(77, 39)
        Me.TR.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TR.Name = "TR"
        Me.TR.Size = New System.Drawing.Size(47, 21)
        Me.TR.TabIndex = 5
        Me.TR.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'TL
        '
        Me.TL.Location = New System.Drawing.Point(12, 39)
        Me.TL.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TL.Name = "TL"
        Me.TL.Size = New System.Drawing.Size(47, 21)
        Me.TL.TabIndex = 5
        Me.TL.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'ChExtUL
        '
        Me.ChExtUL.AutoSize = True
        Me.ChExtUL.Location = New System.Drawing.Point(100, 40)
        Me.ChExtUL.Name = "ChExtUL"
        Me.ChExtUL.Size = New System.Drawing.Size(96, 16)
        Me.ChExtUL.TabIndex = 7
        Me.ChExtUL.Text = "后缀名全大写"
        Me.ToolTip1.SetToolTip(Me.ChExtUL, "后缀名默认全小写或不改变原来的")
        Me.ChExtUL.UseVisualStyleBackColor = True
        '
        'ChKeepDir
        '
        Me.ChKeepDir.AutoSize = True
        Me.ChKeepDir.Location = New System.Drawing.Point(308, 17)
        Me.ChKeepDir.Name = "ChKeepDir"
        Me.ChKeepDir.Size = New System.Drawing.Size(108, 16)
        Me.ChKeepDir.TabIndex = 6
        Me.ChKeepDir.Text = "保持原目录结构"
        Me.ChKeepDir.UseVisualStyleBackColor = True
        '
        'ChOverwrite
        '
        Me.ChOverwrite.AutoSize = True
        Me.ChOverwrite.Location = New System.Drawing.Point(227, 17)
        Me.ChOverwrite.Name = "ChOverwrite"
        Me.ChOverwrite.Size = New System.Drawing.Size(84, 16)
        Me.ChOverwrite.TabIndex = 5
        Me.ChOverwrite.Text = "覆盖原文件"
        Me.ChOverwrite.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OpBmp)
        Me.GroupBox2.Controls.Add(Me.OPTif)
        Me.GroupBox2.Controls.Add(Me.OPGif)
        Me.GroupBox2.Controls.Add(Me.OPPng)
        Me.GroupBox2.Controls.Add(Me.OPJpg)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 141)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(259, 46)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "输出类型："
        '
        'OpBmp
        '
        Me.OpBmp.AutoSize = True
        Me.OpBmp.Location = New System.Drawing.Point(197, 20)
        Me.OpBmp.Name = "OpBmp"
        Me.OpBmp.Size = New System.Drawing.Size(41, 16)
        Me.OpBmp.TabIndex = 0
        Me.OpBmp.Text = "bmp"
        Me.OpBmp.UseVisualStyleBackColor = True
        '
        'OPTif
        '
        Me.OPTif.AutoSize = True
        Me.OPTif.Location = New System.Drawing.Point(150, 20)
        Me.OPTif.Name = "OPTif"
        Me.OPTif.Size = New System.Drawing.Size(41, 16)
        Me.OPTif.TabIndex = 0
        Me.OPTif.Text = "tif"
        Me.OPTif.UseVisualStyleBackColor = True
        '
        'OPGif
        '
        Me.OPGif.AutoSize = True
        Me.OPGif.Location = New System.Drawing.Point(103, 20)
        Me.OPGif.Name = "OPGif"
        Me.OPGif.Size = New System.Drawing.Size(41, 16)
        Me.OPGif.TabIndex = 0
        Me.OPGif.Text = "gif"
        Me.OPGif.UseVisualStyleBackColor = True
        '
        'OPPng
        '
        Me.OPPng.AutoSize = True
        Me.OPPng.Location = New System.Drawing.Point(56, 20)
        Me.OPPng.Name = "OPPng"
        Me.OPPng.Size = New System.Drawing.Size(41, 16)
        Me.OPPng.TabIndex = 0
        Me.OPPng.Text = "png"
        Me.OPPng.UseVisualStyleBackColor = True
        '
        'OPJpg
        '
        Me.OPJpg.AutoSize = True
        Me.OPJpg.Checked = True
        Me.OPJpg.Location = New System.Drawing.Point(9, 20)
        Me.OPJpg.Name = "OPJpg"
        Me.OPJpg.Size = New System.Drawing.Size(41, 16)
        Me.OPJpg.TabIndex = 0
        Me.OPJpg.TabStop = True
        Me.OPJpg.Text = "jpg"
        Me.OPJpg.UseVisualStyleBackColor = True
        '
        'ChExif
        '
        Me.ChExif.AutoSize = True
        Me.ChExif.Location = New System.Drawing.Point(202, 40)
        Me.ChExif.Name = "ChExif"
        Me.ChExif.Size = New System.Drawing.Size(72, 16)
        Me.ChExif.TabIndex = 3
        Me.ChExif.Text = "保留Exif"
        Me.ToolTip1.SetToolTip(Me.ChExif, "保留数码照片的Exif信息，默认是清除的，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "无必要不可启用，启用将变慢;赞助版启用")
        Me.ChExif.UseVisualStyleBackColor = True
        '
        'ChSub
        '
        Me.ChSub.AutoSize = True
        Me.ChSub.Location = New System.Drawing.Point(165, 17)
        Me.ChSub.Name = "ChSub"
        Me.ChSub.Size = New System.Drawing.Size(60, 16)
        Me.ChSub.TabIndex = 2
        Me.ChSub.Text = "子目录"
        Me.ToolTip1.SetToolTip(Me.ChSub, "赞助版启用")
        Me.ChSub.UseVisualStyleBackColor = True
        '
        'OPA
        '
        Me.OPA.AutoSize = True
        Me.OPA.Checked = True
        Me.OPA.Location = New System.Drawing.Point(15, 39)
        Me.OPA.Name = "OPA"
        Me.OPA.Size = New System.Drawing.Size(71, 16)
        Me.OPA.TabIndex = 1
        Me.OPA.TabStop = True
        Me.OPA.Text = "绝对裁剪"
        Me.OPA.UseVisualStyleBackColor = True
        '
        'OPR
        '
        Me.OPR.AutoSize = True
        Me.OPR.Location = New System.Drawing.Point(15, 17)
        Me.OPR.Name = "OPR"
        Me.OPR.Size = New System.Drawing.Size(71, 16)
        Me.OPR.TabIndex = 0
        Me.OPR.Text = "相对裁剪"
        Me.OPR.UseVisualStyleBackColor = True
        '
        'P
        '
        Me.P.Location = New System.Drawing.Point(3, 43)
        Me.P.Name = "P"
        Me.P.Size = New System.Drawing.Size(560, 511)
        Me.P.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P.TabIndex = 10
        Me.P.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SBW, Me.SBWV, Me.SBP1, Me.SBH, Me.SBHV, Me.SBP2, Me.SNFs, Me.SBFC})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 537)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1003, 22)
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'SBW
        '
        Me.SBW.Name = "SBW"
        Me.SBW.Size = New System.Drawing.Size(65, 17)
        Me.SBW.Text = "最大宽度："
        '
        'SBWV
        '
        Me.SBWV.Name = "SBWV"
        Me.SBWV.Size = New System.Drawing.Size(35, 17)
        Me.SBWV.Text = "00000"
        '
        'SBP1
        '
        Me.SBP1.Name = "SBP1"
        Me.SBP1.Size = New System.Drawing.Size(29, 17)
        Me.SBP1.Text = "像素"
        '
        'SBH
        '
        Me.SBH.Name = "SBH"
        Me.SBH.Size = New System.Drawing.Size(59, 17)
        Me.SBH.Text = "最大高度:"
        '
        'SBHV
        '
        Me.SBHV.Name = "SBHV"
        Me.SBHV.Size = New System.Drawing.Size(35, 17)
        Me.SBHV.Text = "00000"
        '
        'SBP2
        '
        Me.SBP2.Name = "SBP2"
        Me.SBP2.Size = New System.Drawing.Size(29, 17)
        Me.SBP2.Text = "像素"
        '
        'SNFs
        '
        Me.SNFs.Name = "SNFs"
        Me.SNFs.Size = New System.Drawing.Size(47, 17)
        Me.SNFs.Text = "文件数:"
        '
        'SBFC
        '
        Me.SBFC.Name = "SBFC"
        Me.SBFC.Size = New System.Drawing.Size(41, 17)
        Me.SBFC.Text = "000000"
        '
        'CmdDelete
        '
        Me.CmdDelete.Enabled = False
        Me.CmdDelete.Location = New System.Drawing.Point(415, -1)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(83, 24)
        Me.CmdDelete.TabIndex = 12
        Me.CmdDelete.Text = "删除当前行"
        Me.CmdDelete.UseVisualStyleBackColor = True
        '
        'P2
        '
        Me.P2.Location = New System.Drawing.Point(579, 472)
        Me.P2.Name = "P2"
        Me.P2.Size = New System.Drawing.Size(54, 40)
        Me.P2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P2.TabIndex = 13
        Me.P2.TabStop = False
        Me.P2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(712, 23)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 22)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'ChMan
        '
        Me.ChMan.AutoSize = True
        Me.ChMan.Location = New System.Drawing.Point(285, 162)
        Me.ChMan.Name = "ChMan"
        Me.ChMan.Size = New System.Drawing.Size(72, 16)
        Me.ChMan.TabIndex = 11
        Me.ChMan.Text = "手动裁剪"
        Me.ChMan.UseVisualStyleBackColor = True
        '
        'CmdNext
        '
        Me.CmdNext.Enabled = False
        Me.CmdNext.Location = New System.Drawing.Point(499, -1)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Size = New System.Drawing.Size(67, 24)
        Me.CmdNext.TabIndex = 15
        Me.CmdNext.Text = "下一张"
        Me.CmdNext.UseVisualStyleBackColor = True
        '
        'PM
        '
        Me.PM.Location = New System.Drawing.Point(11, 17)
        Me.PM.Name = "PM"
        Me.PM.Size = New System.Drawing.Size(403, 39)
        Me.PM.TabIndex = 12
        Me.PM.TabStop = False
        Me.PM.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1003, 559)
        Me.Controls.Add(Me.CmdNext)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.P2)
        Me.Controls.Add(Me.CmdDelete)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.P)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LOut)
        Me.Controls.Add(Me.LIn)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.CmdDo)
        Me.Controls.Add(Me.CmdAdd)
        Me.Controls.Add(Me.CmdOut)
        Me.Controls.Add(Me.CmdIn)
        Me.Controls.Add(Me.CmdRead)
        Me.Controls.Add(Me.DG)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1011, 593)
        Me.MinimumSize = New System.Drawing.Size(1011, 593)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "图片批量水印裁剪器(精华版)V6.0——兼容备用版"
        Me.Text = "图片批量水印裁剪器(精华版)V6.0——兼容备用版"
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.FrmS.ResumeLayout(False)
        Me.FrmS.PerformLayout()
        CType(Me.TH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.P, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.P2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents CmdRead As System.Windows.Forms.Button
    Friend WithEvents CmdIn As System.Windows.Forms.Button
    Friend WithEvents CmdOut As System.Windows.Forms.Button
    Friend WithEvents CmdAdd As System.Windows.Forms.Button
    Friend WithEvents CmdDo As System.Windows.Forms.Button
    Friend WithEvents FDg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FFDG As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents LIn As System.Windows.Forms.Label
    Friend WithEvents LOut As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OPA As System.Windows.Forms.RadioButton
    Friend WithEvents OPR As System.Windows.Forms.RadioButton
    Friend WithEvents ChSub As System.Windows.Forms.CheckBox
    Friend WithEvents ChExif As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ChOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents ChKeepDir As System.Windows.Forms.CheckBox
    Friend WithEvents ChExtUL As System.Windows.Forms.CheckBox
    Friend WithEvents FrmS As System.Windows.Forms.GroupBox
    Friend WithEvents TB As System.Windows.Forms.NumericUpDown
    Friend WithEvents TT As System.Windows.Forms.NumericUpDown
    Friend WithEvents TR As System.Windows.Forms.NumericUpDown
    Friend WithEvents TL As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OPPng As System.Windows.Forms.RadioButton
    Friend WithEvents OPJpg As System.Windows.Forms.RadioButton
    Friend WithEvents OpBmp As System.Windows.Forms.RadioButton
    Friend WithEvents OPTif As System.Windows.Forms.RadioButton
    Friend WithEvents OPGif As System.Windows.Forms.RadioButton
    Friend WithEvents TMark As System.Windows.Forms.TextBox
    Friend WithEvents P As System.Windows.Forms.PictureBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents SBW As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SBWV As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SBH As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SBHV As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SBP1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SBP2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SNFs As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SBFC As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DGname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGExt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDir As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGWidth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGHeight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents TH As System.Windows.Forms.NumericUpDown
    Friend WithEvents TW As System.Windows.Forms.NumericUpDown
    Friend WithEvents OpF As System.Windows.Forms.RadioButton
    Friend WithEvents P2 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ChMan As System.Windows.Forms.CheckBox
    Friend WithEvents CmdNext As System.Windows.Forms.Button
    Friend WithEvents PM As System.Windows.Forms.PictureBox

End Class
