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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ChSToH = New System.Windows.Forms.CheckBox
        Me.RFirstIndex = New System.Windows.Forms.RadioButton
        Me.TDelTo = New System.Windows.Forms.TextBox
        Me.ChDelTo = New System.Windows.Forms.CheckBox
        Me.TDel = New System.Windows.Forms.TextBox
        Me.RDelToEnd = New System.Windows.Forms.RadioButton
        Me.RRename = New System.Windows.Forms.RadioButton
        Me.G2 = New System.Windows.Forms.GroupBox
        Me.ChCompSpace = New System.Windows.Forms.CheckBox
        Me.BFont = New System.Windows.Forms.Button
        Me.ChNoFirst = New System.Windows.Forms.CheckBox
        Me.ChNoSame = New System.Windows.Forms.CheckBox
        Me.ChDel = New System.Windows.Forms.CheckBox
        Me.ChU = New System.Windows.Forms.CheckBox
        Me.LColor = New System.Windows.Forms.Label
        Me.NFontsize = New System.Windows.Forms.NumericUpDown
        Me.CmbPosF = New System.Windows.Forms.ComboBox
        Me.CmbPosH = New System.Windows.Forms.ComboBox
        Me.CmbFontShape = New System.Windows.Forms.ComboBox
        Me.CmbFontname = New System.Windows.Forms.ComboBox
        Me.TFooter = New System.Windows.Forms.TextBox
        Me.THeader = New System.Windows.Forms.TextBox
        Me.ChOver = New System.Windows.Forms.CheckBox
        Me.RDelHFs = New System.Windows.Forms.RadioButton
        Me.RDelFooters = New System.Windows.Forms.RadioButton
        Me.RAddHFs = New System.Windows.Forms.RadioButton
        Me.RAddFooters = New System.Windows.Forms.RadioButton
        Me.RAddWater = New System.Windows.Forms.RadioButton
        Me.RWater = New System.Windows.Forms.RadioButton
        Me.RAddHeaders = New System.Windows.Forms.RadioButton
        Me.RDelHeaders = New System.Windows.Forms.RadioButton
        Me.RBSavePages = New System.Windows.Forms.RadioButton
        Me.RBDocToXps = New System.Windows.Forms.RadioButton
        Me.RBDocToSvg = New System.Windows.Forms.RadioButton
        Me.RBDocDocx = New System.Windows.Forms.RadioButton
        Me.RBDocToHtml = New System.Windows.Forms.RadioButton
        Me.RBDocToTxt = New System.Windows.Forms.RadioButton
        Me.RBDocToTiff = New System.Windows.Forms.RadioButton
        Me.RBDocToJpg = New System.Windows.Forms.RadioButton
        Me.RBDocToPdf = New System.Windows.Forms.RadioButton
        Me.RBDocToSwf = New System.Windows.Forms.RadioButton
        Me.BOutDir = New System.Windows.Forms.Button
        Me.LDir = New System.Windows.Forms.Label
        Me.FD = New System.Windows.Forms.FolderBrowserDialog
        Me.BCmdDo = New System.Windows.Forms.Button
        Me.BCmdRead = New System.Windows.Forms.Button
        Me.BCmdAdd = New System.Windows.Forms.Button
        Me.ChSub = New System.Windows.Forms.CheckBox
        Me.LN = New System.Windows.Forms.Label
        Me.FO = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BCmdIn = New System.Windows.Forms.Button
        Me.LIn = New System.Windows.Forms.Label
        Me.CD = New System.Windows.Forms.ColorDialog
        Me.FontD = New System.Windows.Forms.FontDialog
        Me.BStop = New System.Windows.Forms.Button
        Me.ChSituSave = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.G2.SuspendLayout()
        CType(Me.NFontsize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(12, 222)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(871, 232)
        Me.ListBox1.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.ListBox1, "右键清空列表；双击删除当前行")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChSToH)
        Me.GroupBox1.Controls.Add(Me.RFirstIndex)
        Me.GroupBox1.Controls.Add(Me.TDelTo)
        Me.GroupBox1.Controls.Add(Me.ChDelTo)
        Me.GroupBox1.Controls.Add(Me.TDel)
        Me.GroupBox1.Controls.Add(Me.RDelToEnd)
        Me.GroupBox1.Controls.Add(Me.RRename)
        Me.GroupBox1.Controls.Add(Me.G2)
        Me.GroupBox1.Controls.Add(Me.ChOver)
        Me.GroupBox1.Controls.Add(Me.RDelHFs)
        Me.GroupBox1.Controls.Add(Me.RDelFooters)
        Me.GroupBox1.Controls.Add(Me.RAddHFs)
        Me.GroupBox1.Controls.Add(Me.RAddFooters)
        Me.GroupBox1.Controls.Add(Me.RAddWater)
        Me.GroupBox1.Controls.Add(Me.RWater)
        Me.GroupBox1.Controls.Add(Me.RAddHeaders)
        Me.GroupBox1.Controls.Add(Me.RDelHeaders)
        Me.GroupBox1.Controls.Add(Me.RBSavePages)
        Me.GroupBox1.Controls.Add(Me.RBDocToXps)
        Me.GroupBox1.Controls.Add(Me.RBDocToSvg)
        Me.GroupBox1.Controls.Add(Me.RBDocDocx)
        Me.GroupBox1.Controls.Add(Me.RBDocToHtml)
        Me.GroupBox1.Controls.Add(Me.RBDocToTxt)
        Me.GroupBox1.Controls.Add(Me.RBDocToTiff)
        Me.GroupBox1.Controls.Add(Me.RBDocToJpg)
        Me.GroupBox1.Controls.Add(Me.RBDocToPdf)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(876, 147)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "处理模式："
        '
        'ChSToH
        '
        Me.ChSToH.AutoSize = True
        Me.ChSToH.Enabled = False
        Me.ChSToH.Location = New System.Drawing.Point(122, 128)
        Me.ChSToH.Name = "ChSToH"
        Me.ChSToH.Size = New System.Drawing.Size(192, 16)
        Me.ChSToH.TabIndex = 9
        Me.ChSToH.Text = "同时将行回车符替换成硬回车符"
        Me.ChSToH.UseVisualStyleBackColor = True
        '
        'RFirstIndex
        '
        Me.RFirstIndex.AutoSize = True
        Me.RFirstIndex.Location = New System.Drawing.Point(12, 126)
        Me.RFirstIndex.Name = "RFirstIndex"
        Me.RFirstIndex.Size = New System.Drawing.Size(101, 16)
        Me.RFirstIndex.TabIndex = 8
        Me.RFirstIndex.TabStop = True
        Me.RFirstIndex.Text = "段落缩进2字符"
        Me.ToolTip1.SetToolTip(Me.RFirstIndex, "忽略标题段、居中段和已缩进段")
        Me.RFirstIndex.UseVisualStyleBackColor = True
        '
        'TDelTo
        '
        Me.TDelTo.Enabled = False
        Me.TDelTo.Location = New System.Drawing.Point(669, 106)
        Me.TDelTo.Name = "TDelTo"
        Me.TDelTo.Size = New System.Drawing.Size(199, 21)
        Me.TDelTo.TabIndex = 7
        Me.TDelTo.Tag = "在此指定删除到此为止的关键词"
        Me.TDelTo.Text = "在此指定删除到此为止的关键词"
        Me.ToolTip1.SetToolTip(Me.TDelTo, "在此指定删除到此关键词为止，前后关键词之间的内容全部被删除")
        '
        'ChDelTo
        '
        Me.ChDelTo.AutoSize = True
        Me.ChDelTo.Enabled = False
        Me.ChDelTo.Location = New System.Drawing.Point(601, 107)
        Me.ChDelTo.Name = "ChDelTo"
        Me.ChDelTo.Size = New System.Drawing.Size(60, 16)
        Me.ChDelTo.TabIndex = 6
        Me.ChDelTo.Text = "删除到"
        Me.ToolTip1.SetToolTip(Me.ChDelTo, "删除两个关键词之间的段落内容")
        Me.ChDelTo.UseVisualStyleBackColor = True
        '
        'TDel
        '
        Me.TDel.Enabled = False
        Me.TDel.Location = New System.Drawing.Point(120, 106)
        Me.TDel.MaxLength = 100
        Me.TDel.Name = "TDel"
        Me.TDel.Size = New System.Drawing.Size(470, 21)
        Me.TDel.TabIndex = 5
        Me.TDel.Tag = "在此指定待删除内容的关键词"
        Me.TDel.Text = "在此指定待删除内容的关键词"
        Me.ToolTip1.SetToolTip(Me.TDel, "在此指定待删除内容的关键词")
        '
        'RDelToEnd
        '
        Me.RDelToEnd.AutoSize = True
        Me.RDelToEnd.Location = New System.Drawing.Point(10, 106)
        Me.RDelToEnd.Name = "RDelToEnd"
        Me.RDelToEnd.Size = New System.Drawing.Size(95, 16)
        Me.RDelToEnd.TabIndex = 4
        Me.RDelToEnd.TabStop = True
        Me.RDelToEnd.Text = "删除到文档尾"
        Me.ToolTip1.SetToolTip(Me.RDelToEnd, "删除某段中含有指定关键词的段落及其至文档尾的所有内容")
        Me.RDelToEnd.UseVisualStyleBackColor = True
        '
        'RRename
        '
        Me.RRename.AutoSize = True
        Me.RRename.Location = New System.Drawing.Point(10, 106)
        Me.RRename.Name = "RRename"
        Me.RRename.Size = New System.Drawing.Size(71, 16)
        Me.RRename.TabIndex = 4
        Me.RRename.TabStop = True
        Me.RRename.Text = "文件更名"
        Me.RRename.UseVisualStyleBackColor = True
        Me.RRename.Visible = False
        '
        'G2
        '
        Me.G2.Controls.Add(Me.ChCompSpace)
        Me.G2.Controls.Add(Me.BFont)
        Me.G2.Controls.Add(Me.ChNoFirst)
        Me.G2.Controls.Add(Me.ChNoSame)
        Me.G2.Controls.Add(Me.ChDel)
        Me.G2.Controls.Add(Me.ChU)
        Me.G2.Controls.Add(Me.LColor)
        Me.G2.Controls.Add(Me.NFontsize)
        Me.G2.Controls.Add(Me.CmbPosF)
        Me.G2.Controls.Add(Me.CmbPosH)
        Me.G2.Controls.Add(Me.CmbFontShape)
        Me.G2.Controls.Add(Me.CmbFontname)
        Me.G2.Controls.Add(Me.TFooter)
        Me.G2.Controls.Add(Me.THeader)
        Me.G2.Enabled = False
        Me.G2.Location = New System.Drawing.Point(454, 16)
        Me.G2.Name = "G2"
        Me.G2.Size = New System.Drawing.Size(414, 85)
        Me.G2.TabIndex = 3
        Me.G2.TabStop = False
        Me.G2.Text = "页眉页脚设置："
        '
        'ChCompSpace
        '
        Me.ChCompSpace.AutoSize = True
        Me.ChCompSpace.Location = New System.Drawing.Point(182, 65)
        Me.ChCompSpace.Name = "ChCompSpace"
        Me.ChCompSpace.Size = New System.Drawing.Size(114, 16)
        Me.ChCompSpace.TabIndex = 7
        Me.ChCompSpace.Text = "字符间距缩进33%"
        Me.ChCompSpace.UseVisualStyleBackColor = True
        '
        'BFont
        '
        Me.BFont.Location = New System.Drawing.Point(181, 41)
        Me.BFont.Name = "BFont"
        Me.BFont.Size = New System.Drawing.Size(42, 21)
        Me.BFont.TabIndex = 6
        Me.BFont.Text = "字体"
        Me.BFont.UseVisualStyleBackColor = True
        Me.BFont.Visible = False
        '
        'ChNoFirst
        '
        Me.ChNoFirst.AutoSize = True
        Me.ChNoFirst.Location = New System.Drawing.Point(103, 66)
        Me.ChNoFirst.Name = "ChNoFirst"
        Me.ChNoFirst.Size = New System.Drawing.Size(72, 16)
        Me.ChNoFirst.TabIndex = 5
        Me.ChNoFirst.Text = "首页不同"
        Me.ChNoFirst.UseVisualStyleBackColor = True
        '
        'ChNoSame
        '
        Me.ChNoSame.AutoSize = True
        Me.ChNoSame.Location = New System.Drawing.Point(11, 66)
        Me.ChNoSame.Name = "ChNoSame"
        Me.ChNoSame.Size = New System.Drawing.Size(84, 16)
        Me.ChNoSame.TabIndex = 5
        Me.ChNoSame.Text = "奇偶页不同"
        Me.ChNoSame.UseVisualStyleBackColor = True
        '
        'ChDel
        '
        Me.ChDel.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChDel.AutoSize = True
        Me.ChDel.Location = New System.Drawing.Point(385, 18)
        Me.ChDel.Name = "ChDel"
        Me.ChDel.Size = New System.Drawing.Size(21, 22)
        Me.ChDel.TabIndex = 4
        Me.ChDel.Text = "="
        Me.ToolTip1.SetToolTip(Me.ChDel, "字体删除线")
        Me.ChDel.UseVisualStyleBackColor = True
        '
        'ChU
        '
        Me.ChU.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChU.AutoSize = True
        Me.ChU.Location = New System.Drawing.Point(358, 18)
        Me.ChU.Name = "ChU"
        Me.ChU.Size = New System.Drawing.Size(21, 22)
        Me.ChU.TabIndex = 4
        Me.ChU.Text = "U"
        Me.ToolTip1.SetToolTip(Me.ChU, "字体下划线")
        Me.ChU.UseVisualStyleBackColor = True
        '
        'LColor
        '
        Me.LColor.AutoSize = True
        Me.LColor.BackColor = System.Drawing.Color.Black
        Me.LColor.Location = New System.Drawing.Point(370, 43)
        Me.LColor.Name = "LColor"
        Me.LColor.Size = New System.Drawing.Size(35, 12)
        Me.LColor.TabIndex = 3
        Me.LColor.Text = "     "
        '
        'NFontsize
        '
        Me.NFontsize.Location = New System.Drawing.Point(231, 42)
        Me.NFontsize.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NFontsize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NFontsize.Name = "NFontsize"
        Me.NFontsize.Size = New System.Drawing.Size(41, 21)
        Me.NFontsize.TabIndex = 2
        Me.NFontsize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'CmbPosF
        '
        Me.CmbPosF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPosF.FormattingEnabled = True
        Me.CmbPosF.Items.AddRange(New Object() {"左对齐", "居中", "右对齐"})
        Me.CmbPosF.Location = New System.Drawing.Point(295, 18)
        Me.CmbPosF.Name = "CmbPosF"
        Me.CmbPosF.Size = New System.Drawing.Size(61, 20)
        Me.CmbPosF.TabIndex = 1
        '
        'CmbPosH
        '
        Me.CmbPosH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPosH.FormattingEnabled = True
        Me.CmbPosH.Items.AddRange(New Object() {"左对齐", "居中", "右对齐"})
        Me.CmbPosH.Location = New System.Drawing.Point(138, 16)
        Me.CmbPosH.Name = "CmbPosH"
        Me.CmbPosH.Size = New System.Drawing.Size(62, 20)
        Me.CmbPosH.TabIndex = 1
        '
        'CmbFontShape
        '
        Me.CmbFontShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFontShape.FormattingEnabled = True
        Me.CmbFontShape.Items.AddRange(New Object() {"常规", "加粗", "倾斜", "加粗+倾斜"})
        Me.CmbFontShape.Location = New System.Drawing.Point(278, 42)
        Me.CmbFontShape.Name = "CmbFontShape"
        Me.CmbFontShape.Size = New System.Drawing.Size(84, 20)
        Me.CmbFontShape.TabIndex = 1
        '
        'CmbFontname
        '
        Me.CmbFontname.FormattingEnabled = True
        Me.CmbFontname.Location = New System.Drawing.Point(8, 42)
        Me.CmbFontname.Name = "CmbFontname"
        Me.CmbFontname.Size = New System.Drawing.Size(200, 20)
        Me.CmbFontname.Sorted = True
        Me.CmbFontname.TabIndex = 1
        '
        'TFooter
        '
        Me.TFooter.Location = New System.Drawing.Point(208, 18)
        Me.TFooter.MaxLength = 50
        Me.TFooter.Name = "TFooter"
        Me.TFooter.Size = New System.Drawing.Size(90, 21)
        Me.TFooter.TabIndex = 0
        Me.TFooter.Text = "页脚内容"
        Me.ToolTip1.SetToolTip(Me.TFooter, "50字以内")
        '
        'THeader
        '
        Me.THeader.Location = New System.Drawing.Point(8, 18)
        Me.THeader.MaxLength = 50
        Me.THeader.Name = "THeader"
        Me.THeader.Size = New System.Drawing.Size(128, 21)
        Me.THeader.TabIndex = 0
        Me.THeader.Text = "页眉内容"
        Me.ToolTip1.SetToolTip(Me.THeader, "50字以内")
        '
        'ChOver
        '
        Me.ChOver.AutoSize = True
        Me.ChOver.Enabled = False
        Me.ChOver.Location = New System.Drawing.Point(353, 79)
        Me.ChOver.Name = "ChOver"
        Me.ChOver.Size = New System.Drawing.Size(48, 16)
        Me.ChOver.TabIndex = 2
        Me.ChOver.Text = "覆盖"
        Me.ToolTip1.SetToolTip(Me.ChOver, "覆盖原文件")
        Me.ChOver.UseVisualStyleBackColor = True
        '
        'RDelHFs
        '
        Me.RDelHFs.AutoSize = True
        Me.RDelHFs.Location = New System.Drawing.Point(189, 60)
        Me.RDelHFs.Name = "RDelHFs"
        Me.RDelHFs.Size = New System.Drawing.Size(95, 16)
        Me.RDelHFs.TabIndex = 1
        Me.RDelHFs.TabStop = True
        Me.RDelHFs.Text = "删除页眉页脚"
        Me.RDelHFs.UseVisualStyleBackColor = True
        '
        'RDelFooters
        '
        Me.RDelFooters.AutoSize = True
        Me.RDelFooters.Location = New System.Drawing.Point(86, 57)
        Me.RDelFooters.Name = "RDelFooters"
        Me.RDelFooters.Size = New System.Drawing.Size(71, 16)
        Me.RDelFooters.TabIndex = 1
        Me.RDelFooters.TabStop = True
        Me.RDelFooters.Text = "删除页脚"
        Me.RDelFooters.UseVisualStyleBackColor = True
        '
        'RAddHFs
        '
        Me.RAddHFs.AutoSize = True
        Me.RAddHFs.Location = New System.Drawing.Point(189, 81)
        Me.RAddHFs.Name = "RAddHFs"
        Me.RAddHFs.Size = New System.Drawing.Size(95, 16)
        Me.RAddHFs.TabIndex = 1
        Me.RAddHFs.TabStop = True
        Me.RAddHFs.Text = "添加页眉页脚"
        Me.RAddHFs.UseVisualStyleBackColor = True
        '
        'RAddFooters
        '
        Me.RAddFooters.AutoSize = True
        Me.RAddFooters.Location = New System.Drawing.Point(86, 78)
        Me.RAddFooters.Name = "RAddFooters"
        Me.RAddFooters.Size = New System.Drawing.Size(71, 16)
        Me.RAddFooters.TabIndex = 1
        Me.RAddFooters.TabStop = True
        Me.RAddFooters.Text = "添加页脚"
        Me.RAddFooters.UseVisualStyleBackColor = True
        '
        'RAddWater
        '
        Me.RAddWater.AutoSize = True
        Me.RAddWater.Location = New System.Drawing.Point(353, 60)
        Me.RAddWater.Name = "RAddWater"
        Me.RAddWater.Size = New System.Drawing.Size(71, 16)
        Me.RAddWater.TabIndex = 1
        Me.RAddWater.TabStop = True
        Me.RAddWater.Text = "添加水印"
        Me.RAddWater.UseVisualStyleBackColor = True
        '
        'RWater
        '
        Me.RWater.AutoSize = True
        Me.RWater.Location = New System.Drawing.Point(353, 38)
        Me.RWater.Name = "RWater"
        Me.RWater.Size = New System.Drawing.Size(71, 16)
        Me.RWater.TabIndex = 1
        Me.RWater.TabStop = True
        Me.RWater.Text = "删除水印"
        Me.RWater.UseVisualStyleBackColor = True
        '
        'RAddHeaders
        '
        Me.RAddHeaders.AutoSize = True
        Me.RAddHeaders.Location = New System.Drawing.Point(7, 78)
        Me.RAddHeaders.Name = "RAddHeaders"
        Me.RAddHeaders.Size = New System.Drawing.Size(71, 16)
        Me.RAddHeaders.TabIndex = 1
        Me.RAddHeaders.TabStop = True
        Me.RAddHeaders.Text = "添加页眉"
        Me.RAddHeaders.UseVisualStyleBackColor = True
        '
        'RDelHeaders
        '
        Me.RDelHeaders.AutoSize = True
        Me.RDelHeaders.Location = New System.Drawing.Point(7, 58)
        Me.RDelHeaders.Name = "RDelHeaders"
        Me.RDelHeaders.Size = New System.Drawing.Size(71, 16)
        Me.RDelHeaders.TabIndex = 1
        Me.RDelHeaders.TabStop = True
        Me.RDelHeaders.Text = "删除页眉"
        Me.RDelHeaders.UseVisualStyleBackColor = True
        '
        'RBSavePages
        '
        Me.RBSavePages.AutoSize = True
        Me.RBSavePages.Location = New System.Drawing.Point(353, 20)
        Me.RBSavePages.Name = "RBSavePages"
        Me.RBSavePages.Size = New System.Drawing.Size(95, 16)
        Me.RBSavePages.TabIndex = 0
        Me.RBSavePages.Text = "统计文档信息"
        Me.ToolTip1.SetToolTip(Me.RBSavePages, "比如文件名，文件大小/kb，文档页数，作者，关键词，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "主题，标题，字数，创建日期，修改日期等")
        Me.RBSavePages.UseVisualStyleBackColor = True
        '
        'RBDocToXps
        '
        Me.RBDocToXps.AutoSize = True
        Me.RBDocToXps.Location = New System.Drawing.Point(267, 39)
        Me.RBDocToXps.Name = "RBDocToXps"
        Me.RBDocToXps.Size = New System.Drawing.Size(71, 16)
        Me.RBDocToXps.TabIndex = 0
        Me.RBDocToXps.Text = "Doc转xps"
        Me.RBDocToXps.UseVisualStyleBackColor = True
        '
        'RBDocToSvg
        '
        Me.RBDocToSvg.AutoSize = True
        Me.RBDocToSvg.Location = New System.Drawing.Point(189, 41)
        Me.RBDocToSvg.Name = "RBDocToSvg"
        Me.RBDocToSvg.Size = New System.Drawing.Size(71, 16)
        Me.RBDocToSvg.TabIndex = 0
        Me.RBDocToSvg.Text = "Doc转Svg"
        Me.RBDocToSvg.UseVisualStyleBackColor = True
        '
        'RBDocDocx
        '
        Me.RBDocDocx.AutoSize = True
        Me.RBDocDocx.Location = New System.Drawing.Point(89, 17)
        Me.RBDocDocx.Name = "RBDocDocx"
        Me.RBDocDocx.Size = New System.Drawing.Size(89, 16)
        Me.RBDocDocx.TabIndex = 0
        Me.RBDocDocx.Text = "DocDocx互转"
        Me.RBDocDocx.UseVisualStyleBackColor = True
        '
        'RBDocToHtml
        '
        Me.RBDocToHtml.AutoSize = True
        Me.RBDocToHtml.Location = New System.Drawing.Point(267, 18)
        Me.RBDocToHtml.Name = "RBDocToHtml"
        Me.RBDocToHtml.Size = New System.Drawing.Size(77, 16)
        Me.RBDocToHtml.TabIndex = 0
        Me.RBDocToHtml.Text = "Doc转Html"
        Me.RBDocToHtml.UseVisualStyleBackColor = True
        '
        'RBDocToTxt
        '
        Me.RBDocToTxt.AutoSize = True
        Me.RBDocToTxt.Checked = True
        Me.RBDocToTxt.Location = New System.Drawing.Point(189, 18)
        Me.RBDocToTxt.Name = "RBDocToTxt"
        Me.RBDocToTxt.Size = New System.Drawing.Size(71, 16)
        Me.RBDocToTxt.TabIndex = 0
        Me.RBDocToTxt.TabStop = True
        Me.RBDocToTxt.Text = "Doc转Txt"
        Me.RBDocToTxt.UseVisualStyleBackColor = True
        '
        'RBDocToTiff
        '
        Me.RBDocToTiff.AutoSize = True
        Me.RBDocToTiff.Location = New System.Drawing.Point(7, 37)
        Me.RBDocToTiff.Name = "RBDocToTiff"
        Me.RBDocToTiff.Size = New System.Drawing.Size(77, 16)
        Me.RBDocToTiff.TabIndex = 0
        Me.RBDocToTiff.Text = "Doc转Tiff"
        Me.RBDocToTiff.UseVisualStyleBackColor = True
        '
        'RBDocToJpg
        '
        Me.RBDocToJpg.AutoSize = True
        Me.RBDocToJpg.Location = New System.Drawing.Point(89, 36)
        Me.RBDocToJpg.Name = "RBDocToJpg"
        Me.RBDocToJpg.Size = New System.Drawing.Size(71, 16)
        Me.RBDocToJpg.TabIndex = 0
        Me.RBDocToJpg.Text = "Doc转Jpg"
        Me.RBDocToJpg.UseVisualStyleBackColor = True
        '
        'RBDocToPdf
        '
        Me.RBDocToPdf.AutoSize = True
        Me.RBDocToPdf.Location = New System.Drawing.Point(10, 16)
        Me.RBDocToPdf.Name = "RBDocToPdf"
        Me.RBDocToPdf.Size = New System.Drawing.Size(71, 16)
        Me.RBDocToPdf.TabIndex = 0
        Me.RBDocToPdf.Text = "Doc转Pdf"
        Me.RBDocToPdf.UseVisualStyleBackColor = True
        '
        'RBDocToSwf
        '
        Me.RBDocToSwf.AutoSize = True
        Me.RBDocToSwf.Location = New System.Drawing.Point(506, 295)
        Me.RBDocToSwf.Name = "RBDocToSwf"
        Me.RBDocToSwf.Size = New System.Drawing.Size(71, 16)
        Me.RBDocToSwf.TabIndex = 0
        Me.RBDocToSwf.Text = "Doc转Swf"
        Me.RBDocToSwf.UseVisualStyleBackColor = True
        Me.RBDocToSwf.Visible = False
        '
        'BOutDir
        '
        Me.BOutDir.Location = New System.Drawing.Point(125, 4)
        Me.BOutDir.Name = "BOutDir"
        Me.BOutDir.Size = New System.Drawing.Size(117, 30)
        Me.BOutDir.TabIndex = 2
        Me.BOutDir.Text = "输出目录(&B)..."
        Me.BOutDir.UseVisualStyleBackColor = True
        '
        'LDir
        '
        Me.LDir.AutoSize = True
        Me.LDir.Location = New System.Drawing.Point(12, 36)
        Me.LDir.Name = "LDir"
        Me.LDir.Size = New System.Drawing.Size(0, 12)
        Me.LDir.TabIndex = 3
        '
        'BCmdDo
        '
        Me.BCmdDo.BackColor = System.Drawing.Color.Fuchsia
        Me.BCmdDo.Enabled = False
        Me.BCmdDo.Location = New System.Drawing.Point(528, 4)
        Me.BCmdDo.Name = "BCmdDo"
        Me.BCmdDo.Size = New System.Drawing.Size(140, 30)
        Me.BCmdDo.TabIndex = 4
        Me.BCmdDo.Text = "转换/执行"
        Me.BCmdDo.UseVisualStyleBackColor = False
        '
        'BCmdRead
        '
        Me.BCmdRead.Location = New System.Drawing.Point(248, 5)
        Me.BCmdRead.Name = "BCmdRead"
        Me.BCmdRead.Size = New System.Drawing.Size(126, 29)
        Me.BCmdRead.TabIndex = 5
        Me.BCmdRead.Text = "载入文件列表"
        Me.BCmdRead.UseVisualStyleBackColor = True
        '
        'BCmdAdd
        '
        Me.BCmdAdd.Location = New System.Drawing.Point(380, 4)
        Me.BCmdAdd.Name = "BCmdAdd"
        Me.BCmdAdd.Size = New System.Drawing.Size(142, 30)
        Me.BCmdAdd.TabIndex = 5
        Me.BCmdAdd.Text = "添加文件入列表..."
        Me.BCmdAdd.UseVisualStyleBackColor = True
        '
        'ChSub
        '
        Me.ChSub.AutoSize = True
        Me.ChSub.Location = New System.Drawing.Point(732, 13)
        Me.ChSub.Name = "ChSub"
        Me.ChSub.Size = New System.Drawing.Size(72, 16)
        Me.ChSub.TabIndex = 6
        Me.ChSub.Text = "含子文件"
        Me.ChSub.UseVisualStyleBackColor = True
        '
        'LN
        '
        Me.LN.AutoSize = True
        Me.LN.Location = New System.Drawing.Point(797, 14)
        Me.LN.Name = "LN"
        Me.LN.Size = New System.Drawing.Size(59, 12)
        Me.LN.TabIndex = 7
        Me.LN.Text = "文件数：0"
        '
        'FO
        '
        Me.FO.DefaultExt = "doc"
        Me.FO.Filter = "Word,txt,html,asp等|*.doc;*.docx;*.docm;*.txt;*.html;*.htm;*.asp;*.mshtml;*.aspx" & _
            ";*.ini;*.xml;*.ass;*.srt;*.c;*.h;*.cpp"
        Me.FO.Multiselect = True
        Me.FO.Title = "添加待处理的Word文档"
        '
        'BCmdIn
        '
        Me.BCmdIn.Location = New System.Drawing.Point(4, 4)
        Me.BCmdIn.Name = "BCmdIn"
        Me.BCmdIn.Size = New System.Drawing.Size(115, 30)
        Me.BCmdIn.TabIndex = 2
        Me.BCmdIn.Text = "输入目录(&I)..."
        Me.BCmdIn.UseVisualStyleBackColor = True
        '
        'LIn
        '
        Me.LIn.AutoSize = True
        Me.LIn.Location = New System.Drawing.Point(16, 60)
        Me.LIn.Name = "LIn"
        Me.LIn.Size = New System.Drawing.Size(23, 12)
        Me.LIn.TabIndex = 8
        Me.LIn.Text = "C:\"
        '
        'BStop
        '
        Me.BStop.BackColor = System.Drawing.Color.Red
        Me.BStop.Enabled = False
        Me.BStop.Location = New System.Drawing.Point(675, 6)
        Me.BStop.Name = "BStop"
        Me.BStop.Size = New System.Drawing.Size(51, 26)
        Me.BStop.TabIndex = 9
        Me.BStop.Text = "终止"
        Me.BStop.UseVisualStyleBackColor = False
        Me.BStop.Visible = False
        '
        'ChSituSave
        '
        Me.ChSituSave.AutoSize = True
        Me.ChSituSave.Location = New System.Drawing.Point(732, 32)
        Me.ChSituSave.Name = "ChSituSave"
        Me.ChSituSave.Size = New System.Drawing.Size(72, 16)
        Me.ChSituSave.TabIndex = 11
        Me.ChSituSave.Text = "原位保存"
        Me.ToolTip1.SetToolTip(Me.ChSituSave, "转换后的文件跟原文件保存在同一个文件夹中")
        Me.ChSituSave.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 463)
        Me.Controls.Add(Me.ChSituSave)
        Me.Controls.Add(Me.BStop)
        Me.Controls.Add(Me.LIn)
        Me.Controls.Add(Me.LN)
        Me.Controls.Add(Me.ChSub)
        Me.Controls.Add(Me.BCmdAdd)
        Me.Controls.Add(Me.BCmdRead)
        Me.Controls.Add(Me.BCmdDo)
        Me.Controls.Add(Me.LDir)
        Me.Controls.Add(Me.BCmdIn)
        Me.Controls.Add(Me.BOutDir)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.RBDocToSwf)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(908, 497)
        Me.MinimumSize = New System.Drawing.Size(908, 497)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "星河文件批量处理百宝箱V10.0-Word文档批量处理备用版"
        Me.Text = "星河文件批量处理百宝箱V10.0-Word文档批量处理备用版"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.G2.ResumeLayout(False)
        Me.G2.PerformLayout()
        CType(Me.NFontsize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBDocToPdf As System.Windows.Forms.RadioButton
    Friend WithEvents RBDocToTxt As System.Windows.Forms.RadioButton
    Friend WithEvents RBDocToTiff As System.Windows.Forms.RadioButton
    Friend WithEvents RBDocToJpg As System.Windows.Forms.RadioButton
    Friend WithEvents RBDocToSwf As System.Windows.Forms.RadioButton
    Friend WithEvents RBDocDocx As System.Windows.Forms.RadioButton
    Friend WithEvents RBDocToHtml As System.Windows.Forms.RadioButton
    Friend WithEvents BOutDir As System.Windows.Forms.Button
    Friend WithEvents LDir As System.Windows.Forms.Label
    Friend WithEvents FD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents BCmdDo As System.Windows.Forms.Button
    Friend WithEvents BCmdRead As System.Windows.Forms.Button
    Friend WithEvents BCmdAdd As System.Windows.Forms.Button
    Friend WithEvents ChSub As System.Windows.Forms.CheckBox
    Friend WithEvents LN As System.Windows.Forms.Label
    Friend WithEvents FO As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BCmdIn As System.Windows.Forms.Button
    Friend WithEvents LIn As System.Windows.Forms.Label
    Friend WithEvents RBDocToSvg As System.Windows.Forms.RadioButton
    Friend WithEvents RBDocToXps As System.Windows.Forms.RadioButton
    Friend WithEvents RBSavePages As System.Windows.Forms.RadioButton
    Friend WithEvents RDelHeaders As System.Windows.Forms.RadioButton
    Friend WithEvents RDelFooters As System.Windows.Forms.RadioButton
    Friend WithEvents RDelHFs As System.Windows.Forms.RadioButton
    Friend WithEvents ChOver As System.Windows.Forms.CheckBox
    Friend WithEvents RAddHFs As System.Windows.Forms.RadioButton
    Friend WithEvents RAddFooters As System.Windows.Forms.RadioButton
    Friend WithEvents RAddHeaders As System.Windows.Forms.RadioButton
    Friend WithEvents G2 As System.Windows.Forms.GroupBox
    Friend WithEvents TFooter As System.Windows.Forms.TextBox
    Friend WithEvents THeader As System.Windows.Forms.TextBox
    Friend WithEvents CmbFontname As System.Windows.Forms.ComboBox
    Friend WithEvents NFontsize As System.Windows.Forms.NumericUpDown
    Friend WithEvents CmbFontShape As System.Windows.Forms.ComboBox
    Friend WithEvents LColor As System.Windows.Forms.Label
    Friend WithEvents CD As System.Windows.Forms.ColorDialog
    Friend WithEvents ChU As System.Windows.Forms.CheckBox
    Friend WithEvents ChDel As System.Windows.Forms.CheckBox
    Friend WithEvents ChNoFirst As System.Windows.Forms.CheckBox
    Friend WithEvents ChNoSame As System.Windows.Forms.CheckBox
    Friend WithEvents RAddWater As System.Windows.Forms.RadioButton
    Friend WithEvents RWater As System.Windows.Forms.RadioButton
    Friend WithEvents BFont As System.Windows.Forms.Button
    Friend WithEvents FontD As System.Windows.Forms.FontDialog
    Friend WithEvents BStop As System.Windows.Forms.Button
    Friend WithEvents CmbPosH As System.Windows.Forms.ComboBox
    Friend WithEvents CmbPosF As System.Windows.Forms.ComboBox
    Friend WithEvents RRename As System.Windows.Forms.RadioButton
    Friend WithEvents RDelToEnd As System.Windows.Forms.RadioButton
    Friend WithEvents TDel As System.Windows.Forms.TextBox
    Friend WithEvents ChDelTo As System.Windows.Forms.CheckBox
    Friend WithEvents TDelTo As System.Windows.Forms.TextBox
    Friend WithEvents RFirstIndex As System.Windows.Forms.RadioButton
    Friend WithEvents ChSToH As System.Windows.Forms.CheckBox
    Friend WithEvents ChCompSpace As System.Windows.Forms.CheckBox
    Friend WithEvents ChSituSave As System.Windows.Forms.CheckBox

End Class
