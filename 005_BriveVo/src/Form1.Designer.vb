Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.DG = New System.Windows.Forms.DataGridView
        Me.DGname = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DGExt = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DGDir = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DGWidth = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DGHeight = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DGSize = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CmdRead = New System.Windows.Forms.Button
        Me.CmdIn = New System.Windows.Forms.Button
        Me.CmdOut = New System.Windows.Forms.Button
        Me.CmdAdd = New System.Windows.Forms.Button
        Me.CmdDo = New System.Windows.Forms.Button
        Me.FDg = New System.Windows.Forms.OpenFileDialog
        Me.FFDG = New System.Windows.Forms.FolderBrowserDialog
        Me.PB = New System.Windows.Forms.ProgressBar
        Me.LIn = New System.Windows.Forms.Label
        Me.LOut = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Frm3 = New System.Windows.Forms.GroupBox
        Me.Chman = New System.Windows.Forms.CheckBox
        Me.TAngle = New System.Windows.Forms.NumericUpDown
        Me.ChMask = New System.Windows.Forms.CheckBox
        Me.ChCutOnly = New System.Windows.Forms.CheckBox
        Me.ChHighJPG = New System.Windows.Forms.CheckBox
        Me.PC = New System.Windows.Forms.PictureBox
        Me.CmbFontShape = New System.Windows.Forms.ComboBox
        Me.CmbFontSize = New System.Windows.Forms.ComboBox
        Me.CmbFont = New System.Windows.Forms.ComboBox
        Me.CmbPosPic = New System.Windows.Forms.ComboBox
        Me.CmbPosTxt = New System.Windows.Forms.ComboBox
        Me.TText = New System.Windows.Forms.TextBox
        Me.ChPic = New System.Windows.Forms.CheckBox
        Me.ChTxt = New System.Windows.Forms.CheckBox
        Me.LPic = New System.Windows.Forms.Label
        Me.FrmS = New System.Windows.Forms.GroupBox
        Me.CmbS = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ZoomR = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TH = New System.Windows.Forms.NumericUpDown
        Me.TW = New System.Windows.Forms.NumericUpDown
        Me.TB = New System.Windows.Forms.NumericUpDown
        Me.TT = New System.Windows.Forms.NumericUpDown
        Me.TR = New System.Windows.Forms.NumericUpDown
        Me.TL = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.PlayDur = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.OpF = New System.Windows.Forms.RadioButton
        Me.TMark = New System.Windows.Forms.TextBox
        Me.ChExtUL = New System.Windows.Forms.CheckBox
        Me.ChKeepDir = New System.Windows.Forms.CheckBox
        Me.ChOverwrite = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.OpBmp = New System.Windows.Forms.RadioButton
        Me.OPTif = New System.Windows.Forms.RadioButton
        Me.OpGiff = New System.Windows.Forms.RadioButton
        Me.Op3gp = New System.Windows.Forms.RadioButton
        Me.OpDV = New System.Windows.Forms.RadioButton
        Me.OPGif = New System.Windows.Forms.RadioButton
        Me.OPPng = New System.Windows.Forms.RadioButton
        Me.OPJpg = New System.Windows.Forms.RadioButton
        Me.ChExif = New System.Windows.Forms.CheckBox
        Me.ChSub = New System.Windows.Forms.CheckBox
        Me.OPA = New System.Windows.Forms.RadioButton
        Me.OPR = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdReg = New System.Windows.Forms.Button
        Me.P = New System.Windows.Forms.PictureBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.SBW = New System.Windows.Forms.ToolStripStatusLabel
        Me.SBWV = New System.Windows.Forms.ToolStripStatusLabel
        Me.SBP1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.SBH = New System.Windows.Forms.ToolStripStatusLabel
        Me.SBHV = New System.Windows.Forms.ToolStripStatusLabel
        Me.SBP2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.SNFs = New System.Windows.Forms.ToolStripStatusLabel
        Me.SBFC = New System.Windows.Forms.ToolStripStatusLabel
        Me.LDura = New System.Windows.Forms.ToolStripStatusLabel
        Me.TDura = New System.Windows.Forms.ToolStripStatusLabel
        Me.PicRrm = New System.Windows.Forms.ToolStripStatusLabel
        Me.PicMsk = New System.Windows.Forms.ToolStripStatusLabel
        Me.CmdDelete = New System.Windows.Forms.Button
        Me.P2 = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.DGSave = New System.Windows.Forms.SaveFileDialog
        Me.DGC = New System.Windows.Forms.ColorDialog
        Me.LS = New System.Windows.Forms.Label
        Me.CmdMask = New System.Windows.Forms.Button
        Me.CmdOutDir = New System.Windows.Forms.Button
        Me.CmdNext = New System.Windows.Forms.Button
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Frm3.SuspendLayout()
        CType(Me.TAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrmS.SuspendLayout()
        CType(Me.ZoomR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PlayDur, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.P, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.P2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DG
        '
        Me.DG.AllowUserToAddRows = False
        Me.DG.AllowUserToResizeRows = False
        Me.DG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGname, Me.DGExt, Me.DGDir, Me.DGWidth, Me.DGHeight, Me.DGSize})
        Me.DG.Location = New System.Drawing.Point(569, 314)
        Me.DG.MultiSelect = False
        Me.DG.Name = "DG"
        Me.DG.RowTemplate.Height = 23
        Me.DG.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG.Size = New System.Drawing.Size(422, 240)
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
        Me.CmdOut.Location = New System.Drawing.Point(254, -3)
        Me.CmdOut.Name = "CmdOut"
        Me.CmdOut.Size = New System.Drawing.Size(90, 26)
        Me.CmdOut.TabIndex = 3
        Me.CmdOut.Tag = "输出目录..."
        Me.CmdOut.Text = "输出文件..."
        Me.CmdOut.UseVisualStyleBackColor = True
        '
        'CmdAdd
        '
        Me.CmdAdd.Location = New System.Drawing.Point(173, -2)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(82, 25)
        Me.CmdAdd.TabIndex = 4
        Me.CmdAdd.Text = "添加文件..."
        Me.CmdAdd.UseVisualStyleBackColor = True
        '
        'CmdDo
        '
        Me.CmdDo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdDo.Enabled = False
        Me.CmdDo.Location = New System.Drawing.Point(413, 0)
        Me.CmdDo.Name = "CmdDo"
        Me.CmdDo.Size = New System.Drawing.Size(86, 23)
        Me.CmdDo.TabIndex = 5
        Me.CmdDo.Text = "压制视频"
        Me.CmdDo.UseVisualStyleBackColor = False
        '
        'FDg
        '
        Me.FDg.Filter = "常用|*.jpg;*.jpeg;*.bmp;*.gif;*.png;*.tif;*.tiff|jpg|*.jpg;*.jpeg|bmp|*.bmp|gif|*" & _
            ".gif|png|*.png|tif|*.tif"
        Me.FDg.Multiselect = True
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(689, 0)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(314, 20)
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
        Me.GroupBox1.Controls.Add(Me.Frm3)
        Me.GroupBox1.Controls.Add(Me.LPic)
        Me.GroupBox1.Controls.Add(Me.FrmS)
        Me.GroupBox1.Controls.Add(Me.OpF)
        Me.GroupBox1.Controls.Add(Me.TMark)
        Me.GroupBox1.Controls.Add(Me.ChExtUL)
        Me.GroupBox1.Controls.Add(Me.ChKeepDir)
        Me.GroupBox1.Controls.Add(Me.ChOverwrite)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.ChExif)
        Me.GroupBox1.Controls.Add(Me.ChSub)
        Me.GroupBox1.Controls.Add(Me.OPA)
        Me.GroupBox1.Controls.Add(Me.OPR)
        Me.GroupBox1.Location = New System.Drawing.Point(569, 43)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 265)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "设置:"
        '
        'Frm3
        '
        Me.Frm3.Controls.Add(Me.Chman)
        Me.Frm3.Controls.Add(Me.TAngle)
        Me.Frm3.Controls.Add(Me.ChMask)
        Me.Frm3.Controls.Add(Me.ChCutOnly)
        Me.Frm3.Controls.Add(Me.ChHighJPG)
        Me.Frm3.Controls.Add(Me.PC)
        Me.Frm3.Controls.Add(Me.CmbFontShape)
        Me.Frm3.Controls.Add(Me.CmbFontSize)
        Me.Frm3.Controls.Add(Me.CmbFont)
        Me.Frm3.Controls.Add(Me.CmbPosPic)
        Me.Frm3.Controls.Add(Me.CmbPosTxt)
        Me.Frm3.Controls.Add(Me.TText)
        Me.Frm3.Controls.Add(Me.ChPic)
        Me.Frm3.Controls.Add(Me.ChTxt)
        Me.Frm3.Location = New System.Drawing.Point(12, 150)
        Me.Frm3.Name = "Frm3"
        Me.Frm3.Size = New System.Drawing.Size(403, 107)
        Me.Frm3.TabIndex = 34
        Me.Frm3.TabStop = False
        '
        'Chman
        '
        Me.Chman.AutoSize = True
        Me.Chman.Location = New System.Drawing.Point(171, 85)
        Me.Chman.Name = "Chman"
        Me.Chman.Size = New System.Drawing.Size(72, 16)
        Me.Chman.TabIndex = 47
        Me.Chman.Text = "手动裁剪"
        Me.ToolTip1.SetToolTip(Me.Chman, "裁剪照片时手动指定每一张图片的裁剪起点")
        Me.Chman.UseVisualStyleBackColor = True
        '
        'TAngle
        '
        Me.TAngle.Enabled = False
        Me.TAngle.Location = New System.Drawing.Point(131, 42)
        Me.TAngle.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.TAngle.Minimum = New Decimal(New Integer() {180, 0, 0, -2147483648})
        Me.TAngle.Name = "TAngle"
        Me.TAngle.Size = New System.Drawing.Size(43, 21)
        Me.TAngle.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.TAngle, "旋转角度，保存时方生效，无预览")
        Me.TAngle.Visible = False
        '
        'ChMask
        '
        Me.ChMask.AutoSize = True
        Me.ChMask.Enabled = False
        Me.ChMask.Location = New System.Drawing.Point(73, 86)
        Me.ChMask.Name = "ChMask"
        Me.ChMask.Size = New System.Drawing.Size(84, 16)
        Me.ChMask.TabIndex = 45
        Me.ChMask.Text = "加模板图框"
        Me.ToolTip1.SetToolTip(Me.ChMask, "影片模板图框；裁剪处理后的照片居中套入模板图框中")
        Me.ChMask.UseVisualStyleBackColor = True
        '
        'ChCutOnly
        '
        Me.ChCutOnly.AutoSize = True
        Me.ChCutOnly.Location = New System.Drawing.Point(2, 86)
        Me.ChCutOnly.Name = "ChCutOnly"
        Me.ChCutOnly.Size = New System.Drawing.Size(60, 16)
        Me.ChCutOnly.TabIndex = 44
        Me.ChCutOnly.Text = "仅裁剪"
        Me.ToolTip1.SetToolTip(Me.ChCutOnly, "仅裁剪照片，不压制视频")
        Me.ChCutOnly.UseVisualStyleBackColor = True
        '
        'ChHighJPG
        '
        Me.ChHighJPG.AutoSize = True
        Me.ChHighJPG.Enabled = False
        Me.ChHighJPG.Location = New System.Drawing.Point(29, 44)
        Me.ChHighJPG.Name = "ChHighJPG"
        Me.ChHighJPG.Size = New System.Drawing.Size(96, 16)
        Me.ChHighJPG.TabIndex = 43
        Me.ChHighJPG.Text = "高清文字水印"
        Me.ToolTip1.SetToolTip(Me.ChHighJPG, "高清文字则处理速度变慢且所得视频文件变大")
        Me.ChHighJPG.UseVisualStyleBackColor = True
        '
        'PC
        '
        Me.PC.BackColor = System.Drawing.Color.Red
        Me.PC.Enabled = False
        Me.PC.Location = New System.Drawing.Point(317, 44)
        Me.PC.Name = "PC"
        Me.PC.Size = New System.Drawing.Size(21, 17)
        Me.PC.TabIndex = 42
        Me.PC.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PC, "字体颜色")
        '
        'CmbFontShape
        '
        Me.CmbFontShape.Enabled = False
        Me.CmbFontShape.FormattingEnabled = True
        Me.CmbFontShape.Items.AddRange(New Object() {"常规", "加粗", "斜体", "粗斜体", "下划线"})
        Me.CmbFontShape.Location = New System.Drawing.Point(236, 42)
        Me.CmbFontShape.Name = "CmbFontShape"
        Me.CmbFontShape.Size = New System.Drawing.Size(73, 20)
        Me.CmbFontShape.TabIndex = 41
        '
        'CmbFontSize
        '
        Me.CmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFontSize.Enabled = False
        Me.CmbFontSize.FormattingEnabled = True
        Me.CmbFontSize.Location = New System.Drawing.Point(179, 42)
        Me.CmbFontSize.Name = "CmbFontSize"
        Me.CmbFontSize.Size = New System.Drawing.Size(51, 20)
        Me.CmbFontSize.TabIndex = 40
        '
        'CmbFont
        '
        Me.CmbFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFont.Enabled = False
        Me.CmbFont.FormattingEnabled = True
        Me.CmbFont.Location = New System.Drawing.Point(267, 16)
        Me.CmbFont.Name = "CmbFont"
        Me.CmbFont.Size = New System.Drawing.Size(136, 20)
        Me.CmbFont.TabIndex = 39
        '
        'CmbPosPic
        '
        Me.CmbPosPic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPosPic.Enabled = False
        Me.CmbPosPic.FormattingEnabled = True
        Me.CmbPosPic.Items.AddRange(New Object() {"右下角", "右上角", "左下角", "左上角", "底部居中", "顶部居中"})
        Me.CmbPosPic.Location = New System.Drawing.Point(344, 58)
        Me.CmbPosPic.Name = "CmbPosPic"
        Me.CmbPosPic.Size = New System.Drawing.Size(59, 20)
        Me.CmbPosPic.TabIndex = 38
        '
        'CmbPosTxt
        '
        Me.CmbPosTxt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPosTxt.Enabled = False
        Me.CmbPosTxt.FormattingEnabled = True
        Me.CmbPosTxt.Items.AddRange(New Object() {"右下角", "右上角", "左下角", "左上角", "底部居中", "顶部居中"})
        Me.CmbPosTxt.Location = New System.Drawing.Point(344, 41)
        Me.CmbPosTxt.Name = "CmbPosTxt"
        Me.CmbPosTxt.Size = New System.Drawing.Size(59, 20)
        Me.CmbPosTxt.TabIndex = 37
        '
        'TText
        '
        Me.TText.Enabled = False
        Me.TText.Location = New System.Drawing.Point(73, 18)
        Me.TText.MaxLength = 50
        Me.TText.Name = "TText"
        Me.TText.Size = New System.Drawing.Size(188, 21)
        Me.TText.TabIndex = 36
        Me.TText.Tag = "见证我的人生"
        Me.TText.Text = "见证我的人生"
        '
        'ChPic
        '
        Me.ChPic.AutoSize = True
        Me.ChPic.Enabled = False
        Me.ChPic.Location = New System.Drawing.Point(2, 61)
        Me.ChPic.Name = "ChPic"
        Me.ChPic.Size = New System.Drawing.Size(72, 16)
        Me.ChPic.TabIndex = 35
        Me.ChPic.Text = "图片水印"
        Me.ToolTip1.SetToolTip(Me.ChPic, "未开通，有需要请定制；自动缩小为不超过视频画面的20%")
        Me.ChPic.UseVisualStyleBackColor = True
        '
        'ChTxt
        '
        Me.ChTxt.AutoSize = True
        Me.ChTxt.Enabled = False
        Me.ChTxt.Location = New System.Drawing.Point(2, 20)
        Me.ChTxt.Name = "ChTxt"
        Me.ChTxt.Size = New System.Drawing.Size(72, 16)
        Me.ChTxt.TabIndex = 34
        Me.ChTxt.Text = "文字水印"
        Me.ToolTip1.SetToolTip(Me.ChTxt, "文字不大清晰，建议用其他专业工具进行渲染")
        Me.ChTxt.UseVisualStyleBackColor = True
        '
        'LPic
        '
        Me.LPic.AutoSize = True
        Me.LPic.Location = New System.Drawing.Point(93, 193)
        Me.LPic.Name = "LPic"
        Me.LPic.Size = New System.Drawing.Size(0, 12)
        Me.LPic.TabIndex = 24
        '
        'FrmS
        '
        Me.FrmS.Controls.Add(Me.CmbS)
        Me.FrmS.Controls.Add(Me.Label6)
        Me.FrmS.Controls.Add(Me.Label3)
        Me.FrmS.Controls.Add(Me.ZoomR)
        Me.FrmS.Controls.Add(Me.Label2)
        Me.FrmS.Controls.Add(Me.Label1)
        Me.FrmS.Controls.Add(Me.TH)
        Me.FrmS.Controls.Add(Me.TW)
        Me.FrmS.Controls.Add(Me.TB)
        Me.FrmS.Controls.Add(Me.TT)
        Me.FrmS.Controls.Add(Me.TR)
        Me.FrmS.Controls.Add(Me.TL)
        Me.FrmS.Controls.Add(Me.Label5)
        Me.FrmS.Controls.Add(Me.PlayDur)
        Me.FrmS.Controls.Add(Me.Label4)
        Me.FrmS.Enabled = False
        Me.FrmS.Location = New System.Drawing.Point(10, 17)
        Me.FrmS.Name = "FrmS"
        Me.FrmS.Size = New System.Drawing.Size(406, 79)
        Me.FrmS.TabIndex = 8
        Me.FrmS.TabStop = False
        Me.FrmS.Tag = "裁剪参数(单位%）:"
        Me.FrmS.Text = "裁剪参数(单位%）:"
        '
        'CmbS
        '
        Me.CmbS.FormattingEnabled = True
        Me.CmbS.Items.AddRange(New Object() {"1920×1080", "1080×1600", "640×480 ", "480×480", "144×204", "176×112", "176×144", "216×360", "252×360", "288×432", "320×240", "352×240", "352×288", "352×480", "352×576", "360×504", "72×104", "720×480", "720×576", "792×1008", "800×600", "1024×768", "1280×760", "1280×768", "1360×768", "1366×768"})
        Me.CmbS.Location = New System.Drawing.Point(308, 10)
        Me.CmbS.Name = "CmbS"
        Me.CmbS.Size = New System.Drawing.Size(85, 20)
        Me.CmbS.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(240, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "快速尺寸："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(375, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "%"
        '
        'ZoomR
        '
        Me.ZoomR.Location = New System.Drawing.Point(326, 54)
        Me.ZoomR.Maximum = New Decimal(New Integer() {95, 0, 0, 0})
        Me.ZoomR.Name = "ZoomR"
        Me.ZoomR.Size = New System.Drawing.Size(43, 21)
        Me.ZoomR.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.ZoomR, "0-95；0代表不缩小，10代表仅等比缩小10%")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(246, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "等比缩小："
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(191, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "宽        高        左      上 "
        '
        'TH
        '
        Me.TH.Location = New System.Drawing.Point(76, 45)
        Me.TH.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TH.Minimum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.TH.Name = "TH"
        Me.TH.Size = New System.Drawing.Size(47, 21)
        Me.TH.TabIndex = 0
        Me.TH.Value = New Decimal(New Integer() {1080, 0, 0, 0})
        '
        'TW
        '
        Me.TW.Location = New System.Drawing.Point(12, 45)
        Me.TW.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TW.Minimum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.TW.Name = "TW"
        Me.TW.Size = New System.Drawing.Size(47, 21)
        Me.TW.TabIndex = 0
        Me.TW.Value = New Decimal(New Integer() {1920, 0, 0, 0})
        '
        'TB
        '
        Me.TB.Enabled = False
        Me.TB.Location = New System.Drawing.Point(347, 46)
        Me.TB.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TB.Name = "TB"
        Me.TB.Size = New System.Drawing.Size(47, 21)
        Me.TB.TabIndex = 0
        Me.TB.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TB.Visible = False
        '
        'TT
        '
        Me.TT.Location = New System.Drawing.Point(182, 46)
        Me.TT.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TT.Name = "TT"
        Me.TT.Size = New System.Drawing.Size(47, 21)
        Me.TT.TabIndex = 0
        Me.TT.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'TR
        '
        Me.TR.Enabled = False
        Me.TR.Location = New System.Drawing.Point(293, 46)
        Me.TR.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TR.Name = "TR"
        Me.TR.Size = New System.Drawing.Size(47, 21)
        Me.TR.TabIndex = 5
        Me.TR.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TR.Visible = False
        '
        'TL
        '
        Me.TL.Location = New System.Drawing.Point(129, 46)
        Me.TL.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TL.Name = "TL"
        Me.TL.Size = New System.Drawing.Size(47, 21)
        Me.TL.TabIndex = 5
        Me.TL.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(375, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "秒"
        '
        'PlayDur
        '
        Me.PlayDur.Location = New System.Drawing.Point(327, 32)
        Me.PlayDur.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PlayDur.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PlayDur.Name = "PlayDur"
        Me.PlayDur.Size = New System.Drawing.Size(42, 21)
        Me.PlayDur.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.PlayDur, "1-10秒")
        Me.PlayDur.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(256, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "每张播放："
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
        Me.OpF.Visible = False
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
        Me.TMark.Visible = False
        '
        'ChExtUL
        '
        Me.ChExtUL.AutoSize = True
        Me.ChExtUL.Enabled = False
        Me.ChExtUL.Location = New System.Drawing.Point(100, 40)
        Me.ChExtUL.Name = "ChExtUL"
        Me.ChExtUL.Size = New System.Drawing.Size(96, 16)
        Me.ChExtUL.TabIndex = 7
        Me.ChExtUL.Text = "后缀名全大写"
        Me.ToolTip1.SetToolTip(Me.ChExtUL, "后缀名默认全小写或不改变原来的")
        Me.ChExtUL.UseVisualStyleBackColor = True
        Me.ChExtUL.Visible = False
        '
        'ChKeepDir
        '
        Me.ChKeepDir.AutoSize = True
        Me.ChKeepDir.Enabled = False
        Me.ChKeepDir.Location = New System.Drawing.Point(308, 17)
        Me.ChKeepDir.Name = "ChKeepDir"
        Me.ChKeepDir.Size = New System.Drawing.Size(108, 16)
        Me.ChKeepDir.TabIndex = 6
        Me.ChKeepDir.Text = "保持原目录结构"
        Me.ChKeepDir.UseVisualStyleBackColor = True
        Me.ChKeepDir.Visible = False
        '
        'ChOverwrite
        '
        Me.ChOverwrite.AutoSize = True
        Me.ChOverwrite.Enabled = False
        Me.ChOverwrite.Location = New System.Drawing.Point(227, 17)
        Me.ChOverwrite.Name = "ChOverwrite"
        Me.ChOverwrite.Size = New System.Drawing.Size(84, 16)
        Me.ChOverwrite.TabIndex = 5
        Me.ChOverwrite.Text = "覆盖原文件"
        Me.ChOverwrite.UseVisualStyleBackColor = True
        Me.ChOverwrite.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OpBmp)
        Me.GroupBox2.Controls.Add(Me.OPTif)
        Me.GroupBox2.Controls.Add(Me.OpGiff)
        Me.GroupBox2.Controls.Add(Me.Op3gp)
        Me.GroupBox2.Controls.Add(Me.OpDV)
        Me.GroupBox2.Controls.Add(Me.OPGif)
        Me.GroupBox2.Controls.Add(Me.OPPng)
        Me.GroupBox2.Controls.Add(Me.OPJpg)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 102)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(401, 42)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "输出类型："
        '
        'OpBmp
        '
        Me.OpBmp.AutoSize = True
        Me.OpBmp.Location = New System.Drawing.Point(96, 20)
        Me.OpBmp.Name = "OpBmp"
        Me.OpBmp.Size = New System.Drawing.Size(41, 16)
        Me.OpBmp.TabIndex = 0
        Me.OpBmp.Text = "flv"
        Me.OpBmp.UseVisualStyleBackColor = True
        '
        'OPTif
        '
        Me.OPTif.AutoSize = True
        Me.OPTif.Location = New System.Drawing.Point(143, 20)
        Me.OPTif.Name = "OPTif"
        Me.OPTif.Size = New System.Drawing.Size(41, 16)
        Me.OPTif.TabIndex = 0
        Me.OPTif.Text = "asf"
        Me.OPTif.UseVisualStyleBackColor = True
        '
        'OpGiff
        '
        Me.OpGiff.AutoSize = True
        Me.OpGiff.Location = New System.Drawing.Point(323, 20)
        Me.OpGiff.Name = "OpGiff"
        Me.OpGiff.Size = New System.Drawing.Size(41, 16)
        Me.OpGiff.TabIndex = 0
        Me.OpGiff.Text = "gif"
        Me.OpGiff.UseVisualStyleBackColor = True
        Me.OpGiff.Visible = False
        '
        'Op3gp
        '
        Me.Op3gp.AutoSize = True
        Me.Op3gp.Location = New System.Drawing.Point(275, 20)
        Me.Op3gp.Name = "Op3gp"
        Me.Op3gp.Size = New System.Drawing.Size(41, 16)
        Me.Op3gp.TabIndex = 0
        Me.Op3gp.Text = "3gp"
        Me.Op3gp.UseVisualStyleBackColor = True
        Me.Op3gp.Visible = False
        '
        'OpDV
        '
        Me.OpDV.AutoSize = True
        Me.OpDV.Enabled = False
        Me.OpDV.Location = New System.Drawing.Point(234, 20)
        Me.OpDV.Name = "OpDV"
        Me.OpDV.Size = New System.Drawing.Size(35, 16)
        Me.OpDV.TabIndex = 0
        Me.OpDV.Text = "DV"
        Me.OpDV.UseVisualStyleBackColor = True
        '
        'OPGif
        '
        Me.OPGif.AutoSize = True
        Me.OPGif.Location = New System.Drawing.Point(191, 20)
        Me.OPGif.Name = "OPGif"
        Me.OPGif.Size = New System.Drawing.Size(41, 16)
        Me.OPGif.TabIndex = 0
        Me.OPGif.Text = "wmv"
        Me.OPGif.UseVisualStyleBackColor = True
        '
        'OPPng
        '
        Me.OPPng.AutoSize = True
        Me.OPPng.Location = New System.Drawing.Point(49, 20)
        Me.OPPng.Name = "OPPng"
        Me.OPPng.Size = New System.Drawing.Size(41, 16)
        Me.OPPng.TabIndex = 0
        Me.OPPng.Text = "mp4"
        Me.ToolTip1.SetToolTip(Me.OPPng, "文件大小属最小或较小的类型")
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
        Me.OPJpg.Text = "avi"
        Me.ToolTip1.SetToolTip(Me.OPJpg, "所得视频文件大小最小或较小；需要其他格式的，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "建议自行用其他工具转换，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "或使用媒体批量裁剪转换功能模块")
        Me.OPJpg.UseVisualStyleBackColor = True
        '
        'ChExif
        '
        Me.ChExif.AutoSize = True
        Me.ChExif.Enabled = False
        Me.ChExif.Location = New System.Drawing.Point(202, 40)
        Me.ChExif.Name = "ChExif"
        Me.ChExif.Size = New System.Drawing.Size(72, 16)
        Me.ChExif.TabIndex = 3
        Me.ChExif.Text = "保留Exif"
        Me.ToolTip1.SetToolTip(Me.ChExif, "保留数码照片的Exif信息，默认是清除的，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "无必要不可启用，启用将变慢;赞助版启用")
        Me.ChExif.UseVisualStyleBackColor = True
        Me.ChExif.Visible = False
        '
        'ChSub
        '
        Me.ChSub.AutoSize = True
        Me.ChSub.Enabled = False
        Me.ChSub.Location = New System.Drawing.Point(165, 17)
        Me.ChSub.Name = "ChSub"
        Me.ChSub.Size = New System.Drawing.Size(60, 16)
        Me.ChSub.TabIndex = 2
        Me.ChSub.Text = "子目录"
        Me.ToolTip1.SetToolTip(Me.ChSub, "赞助版启用")
        Me.ChSub.UseVisualStyleBackColor = True
        Me.ChSub.Visible = False
        '
        'OPA
        '
        Me.OPA.AutoSize = True
        Me.OPA.Checked = True
        Me.OPA.Enabled = False
        Me.OPA.Location = New System.Drawing.Point(15, 39)
        Me.OPA.Name = "OPA"
        Me.OPA.Size = New System.Drawing.Size(71, 16)
        Me.OPA.TabIndex = 1
        Me.OPA.TabStop = True
        Me.OPA.Text = "绝对裁剪"
        Me.OPA.UseVisualStyleBackColor = True
        Me.OPA.Visible = False
        '
        'OPR
        '
        Me.OPR.AutoSize = True
        Me.OPR.Enabled = False
        Me.OPR.Location = New System.Drawing.Point(15, 17)
        Me.OPR.Name = "OPR"
        Me.OPR.Size = New System.Drawing.Size(71, 16)
        Me.OPR.TabIndex = 0
        Me.OPR.Text = "相对裁剪"
        Me.OPR.UseVisualStyleBackColor = True
        Me.OPR.Visible = False
        '
        'CmdReg
        '
        Me.CmdReg.Location = New System.Drawing.Point(635, -1)
        Me.CmdReg.Name = "CmdReg"
        Me.CmdReg.Size = New System.Drawing.Size(48, 23)
        Me.CmdReg.TabIndex = 15
        Me.CmdReg.Text = "赞助"
        Me.ToolTip1.SetToolTip(Me.CmdReg, "￥1888/份，单机绑定使用" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "未赞助版，灌制前10张Jpg图片" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "已赞助主程序的，灌制前50" & _
                "张" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "独立赞助版无限制")
        Me.CmdReg.UseVisualStyleBackColor = True
        '
        'P
        '
        Me.P.Location = New System.Drawing.Point(3, 43)
        Me.P.Name = "P"
        Me.P.Size = New System.Drawing.Size(560, 491)
        Me.P.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P.TabIndex = 10
        Me.P.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SBW, Me.SBWV, Me.SBP1, Me.SBH, Me.SBHV, Me.SBP2, Me.SNFs, Me.SBFC, Me.LDura, Me.TDura, Me.PicRrm, Me.PicMsk})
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
        'LDura
        '
        Me.LDura.Name = "LDura"
        Me.LDura.Size = New System.Drawing.Size(89, 17)
        Me.LDura.Text = "视频播放时长："
        '
        'TDura
        '
        Me.TDura.Name = "TDura"
        Me.TDura.Size = New System.Drawing.Size(53, 17)
        Me.TDura.Text = "00:00:00"
        '
        'PicRrm
        '
        Me.PicRrm.Name = "PicRrm"
        Me.PicRrm.Size = New System.Drawing.Size(41, 17)
        Me.PicRrm.Text = "模板："
        '
        'PicMsk
        '
        Me.PicMsk.Name = "PicMsk"
        Me.PicMsk.Size = New System.Drawing.Size(465, 17)
        Me.PicMsk.Spring = True
        Me.PicMsk.Text = "未指定"
        Me.PicMsk.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PicMsk.ToolTipText = "影片模板图框；裁剪处理后的照片居中套入模板图框中"
        '
        'CmdDelete
        '
        Me.CmdDelete.Enabled = False
        Me.CmdDelete.Location = New System.Drawing.Point(496, -1)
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
        'DGSave
        '
        Me.DGSave.DefaultExt = ""
        Me.DGSave.Filter = "AVI|*.avi"
        Me.DGSave.Title = "保存视频"
        '
        'DGC
        '
        Me.DGC.Color = System.Drawing.Color.Red
        '
        'LS
        '
        Me.LS.AutoSize = True
        Me.LS.Font = New System.Drawing.Font("宋体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LS.ForeColor = System.Drawing.Color.Red
        Me.LS.Location = New System.Drawing.Point(356, 453)
        Me.LS.Name = "LS"
        Me.LS.Size = New System.Drawing.Size(207, 33)
        Me.LS.TabIndex = 17
        Me.LS.Text = "见证我的人生"
        Me.LS.Visible = False
        '
        'CmdMask
        '
        Me.CmdMask.Enabled = False
        Me.CmdMask.Location = New System.Drawing.Point(344, -1)
        Me.CmdMask.Name = "CmdMask"
        Me.CmdMask.Size = New System.Drawing.Size(71, 24)
        Me.CmdMask.TabIndex = 18
        Me.CmdMask.Text = "模板..."
        Me.CmdMask.UseVisualStyleBackColor = True
        '
        'CmdOutDir
        '
        Me.CmdOutDir.Location = New System.Drawing.Point(254, -1)
        Me.CmdOutDir.Name = "CmdOutDir"
        Me.CmdOutDir.Size = New System.Drawing.Size(90, 24)
        Me.CmdOutDir.TabIndex = 19
        Me.CmdOutDir.Text = "输出目录..."
        Me.CmdOutDir.UseVisualStyleBackColor = True
        Me.CmdOutDir.Visible = False
        '
        'CmdNext
        '
        Me.CmdNext.Enabled = False
        Me.CmdNext.Location = New System.Drawing.Point(580, -3)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Size = New System.Drawing.Size(58, 26)
        Me.CmdNext.TabIndex = 20
        Me.CmdNext.Text = "下一张"
        Me.CmdNext.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1003, 559)
        Me.Controls.Add(Me.CmdNext)
        Me.Controls.Add(Me.CmdOutDir)
        Me.Controls.Add(Me.CmdMask)
        Me.Controls.Add(Me.LS)
        Me.Controls.Add(Me.CmdReg)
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
        Me.Controls.Add(Me.CmdOut)
        Me.Controls.Add(Me.CmdIn)
        Me.Controls.Add(Me.CmdRead)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.CmdAdd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1011, 593)
        Me.MinimumSize = New System.Drawing.Size(1011, 593)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "图片批量水印裁剪器(精华版)V6.0——图片转视频(影楼后期制作)"
        Me.Text = "图片批量水印裁剪器(精华版)V6.0——图片转视频(影楼后期制作)"
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Frm3.ResumeLayout(False)
        Me.Frm3.PerformLayout()
        CType(Me.TAngle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrmS.ResumeLayout(False)
        Me.FrmS.PerformLayout()
        CType(Me.ZoomR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PlayDur, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.P, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.P2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
