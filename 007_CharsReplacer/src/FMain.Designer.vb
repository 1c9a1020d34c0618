<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMain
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
    '可以使用 Windows 窗体设计器修改。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GFiles = New System.Windows.Forms.GroupBox()
        Me.FlowFiles = New System.Windows.Forms.FlowLayoutPanel()
        Me.LFiles = New System.Windows.Forms.ListBox()
        Me.BAddFiles = New System.Windows.Forms.Button()
        Me.BOut = New System.Windows.Forms.Button()
        Me.LblMode = New System.Windows.Forms.Label()
        Me.CmbReplType = New System.Windows.Forms.ComboBox()
        Me.BRun = New System.Windows.Forms.Button()
        Me.LOut = New System.Windows.Forms.Label()
        Me.GReplace = New System.Windows.Forms.GroupBox()
        Me.FlowReplace = New System.Windows.Forms.FlowLayoutPanel()
        Me.LV = New System.Windows.Forms.ListView()
        Me.ChNo = New System.Windows.Forms.ColumnHeader()
        Me.ChFind = New System.Windows.Forms.ColumnHeader()
        Me.ChRepl = New System.Windows.Forms.ColumnHeader()
        Me.BImport = New System.Windows.Forms.Button()
        Me.ChRex = New System.Windows.Forms.CheckBox()
        Me.ChW = New System.Windows.Forms.CheckBox()
        Me.ChCase = New System.Windows.Forms.CheckBox()
        Me.GInsert = New System.Windows.Forms.GroupBox()
        Me.FlowInsert = New System.Windows.Forms.FlowLayoutPanel()
        Me.ChHead = New System.Windows.Forms.CheckBox()
        Me.ChEnd = New System.Windows.Forms.CheckBox()
        Me.TAdd = New System.Windows.Forms.TextBox()
        Me.LVAdd = New System.Windows.Forms.ListView()
        Me.ChLine = New System.Windows.Forms.ColumnHeader()
        Me.ChText = New System.Windows.Forms.ColumnHeader()
        Me.LblAddNo = New System.Windows.Forms.Label()
        Me.TAddNo = New System.Windows.Forms.TextBox()
        Me.LblAddLine = New System.Windows.Forms.Label()
        Me.TAddLine = New System.Windows.Forms.TextBox()
        Me.BAddRow = New System.Windows.Forms.Button()
        Me.OpAddHead = New System.Windows.Forms.RadioButton()
        Me.OpAddEnd = New System.Windows.Forms.RadioButton()
        Me.OpAddRnd = New System.Windows.Forms.RadioButton()
        Me.ChAddAll = New System.Windows.Forms.CheckBox()
        Me.GDelete = New System.Windows.Forms.GroupBox()
        Me.FlowDelete = New System.Windows.Forms.FlowLayoutPanel()
        Me.Op1 = New System.Windows.Forms.RadioButton()
        Me.Op2 = New System.Windows.Forms.RadioButton()
        Me.Op3 = New System.Windows.Forms.RadioButton()
        Me.Op4 = New System.Windows.Forms.RadioButton()
        Me.Op5 = New System.Windows.Forms.RadioButton()
        Me.Op6 = New System.Windows.Forms.RadioButton()
        Me.TDeleteRows = New System.Windows.Forms.TextBox()
        Me.ChRevert = New System.Windows.Forms.CheckBox()
        Me.Op7 = New System.Windows.Forms.RadioButton()
        Me.TDelete2 = New System.Windows.Forms.TextBox()
        Me.TDelete3 = New System.Windows.Forms.TextBox()
        Me.Op8 = New System.Windows.Forms.RadioButton()
        Me.TDelete4 = New System.Windows.Forms.TextBox()
        Me.ChDelRow = New System.Windows.Forms.CheckBox()
        Me.ChDelEx = New System.Windows.Forms.CheckBox()
        Me.Op9 = New System.Windows.Forms.RadioButton()
        Me.Op10 = New System.Windows.Forms.RadioButton()
        Me.Op11 = New System.Windows.Forms.RadioButton()
        Me.Op12 = New System.Windows.Forms.RadioButton()
        Me.Op13 = New System.Windows.Forms.RadioButton()
        Me.Op14 = New System.Windows.Forms.RadioButton()
        Me.Op15 = New System.Windows.Forms.RadioButton()
        Me.Op16 = New System.Windows.Forms.RadioButton()
        Me.Op17 = New System.Windows.Forms.RadioButton()
        Me.TDelete5 = New System.Windows.Forms.TextBox()
        Me.ChContEx = New System.Windows.Forms.CheckBox()
        Me.Op18 = New System.Windows.Forms.RadioButton()
        Me.TDeleteW = New System.Windows.Forms.TextBox()
        Me.ChByte = New System.Windows.Forms.CheckBox()
        Me.ChReserve = New System.Windows.Forms.CheckBox()
        Me.GMerge = New System.Windows.Forms.GroupBox()
        Me.FlowMerge = New System.Windows.Forms.FlowLayoutPanel()
        Me.LblRows = New System.Windows.Forms.Label()
        Me.TRows = New System.Windows.Forms.TextBox()
        Me.ChVerticel = New System.Windows.Forms.CheckBox()
        Me.GConvert = New System.Windows.Forms.GroupBox()
        Me.FlowConvert = New System.Windows.Forms.FlowLayoutPanel()
        Me.CmbConv = New System.Windows.Forms.ComboBox()
        Me.GSplit = New System.Windows.Forms.GroupBox()
        Me.FlowSplit = New System.Windows.Forms.FlowLayoutPanel()
        Me.CmbSplit = New System.Windows.Forms.ComboBox()
        Me.LblSpit = New System.Windows.Forms.Label()
        Me.TSpit = New System.Windows.Forms.TextBox()
        Me.LblToken = New System.Windows.Forms.Label()
        Me.TSToken = New System.Windows.Forms.TextBox()
        Me.GAdd = New System.Windows.Forms.GroupBox()
        Me.FlowAdd = New System.Windows.Forms.FlowLayoutPanel()
        Me.OpAdd1 = New System.Windows.Forms.RadioButton()
        Me.OpAdd2 = New System.Windows.Forms.RadioButton()
        Me.OpAdd3 = New System.Windows.Forms.RadioButton()
        Me.OpAdd4 = New System.Windows.Forms.RadioButton()
        Me.OpAdd5 = New System.Windows.Forms.RadioButton()
        Me.OpAdd6 = New System.Windows.Forms.RadioButton()
        Me.OpAdd7 = New System.Windows.Forms.RadioButton()
        Me.OpAdd8 = New System.Windows.Forms.RadioButton()
        Me.OpAdd9 = New System.Windows.Forms.RadioButton()
        Me.OpAdd10 = New System.Windows.Forms.RadioButton()
        Me.OpAdd11 = New System.Windows.Forms.RadioButton()
        Me.OpAdd12 = New System.Windows.Forms.RadioButton()
        Me.LblTAdd1 = New System.Windows.Forms.Label()
        Me.TAdd1 = New System.Windows.Forms.TextBox()
        Me.LblTAdd2 = New System.Windows.Forms.Label()
        Me.TAdd2 = New System.Windows.Forms.TextBox()
        Me.LblTAdd3 = New System.Windows.Forms.Label()
        Me.TAdd3 = New System.Windows.Forms.TextBox()
        Me.LblTAdd4 = New System.Windows.Forms.Label()
        Me.TAdd4 = New System.Windows.Forms.TextBox()
        Me.OpenFiles = New System.Windows.Forms.OpenFileDialog()
        Me.FolderOut = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'GFiles
        '
        Me.GFiles.Controls.Add(Me.FlowFiles)
        Me.GFiles.Location = New System.Drawing.Point(8, 8)
        Me.GFiles.Name = "GFiles"
        Me.GFiles.Size = New System.Drawing.Size(480, 170)
        Me.GFiles.Text = "文件"
        '
        'FlowFiles
        '
        Me.FlowFiles.Controls.Add(Me.LFiles)
        Me.FlowFiles.Controls.Add(Me.BAddFiles)
        Me.FlowFiles.Controls.Add(Me.BOut)
        Me.FlowFiles.Controls.Add(Me.LblMode)
        Me.FlowFiles.Controls.Add(Me.CmbReplType)
        Me.FlowFiles.Controls.Add(Me.BRun)
        Me.FlowFiles.Controls.Add(Me.LOut)
        Me.FlowFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowFiles.Name = "FlowFiles"
        '
        'LFiles
        '
        Me.LFiles.HorizontalScrollbar = True
        Me.LFiles.Name = "LFiles"
        Me.LFiles.Size = New System.Drawing.Size(300, 100)
        '
        'BAddFiles
        '
        Me.BAddFiles.Name = "BAddFiles"
        Me.BAddFiles.Size = New System.Drawing.Size(140, 26)
        Me.BAddFiles.Text = "添加文件..."
        '
        'BOut
        '
        Me.BOut.Name = "BOut"
        Me.BOut.Size = New System.Drawing.Size(140, 26)
        Me.BOut.Text = "输出文件夹..."
        '
        'LblMode
        '
        Me.LblMode.AutoSize = True
        Me.LblMode.Name = "LblMode"
        Me.LblMode.Text = "处理方式"
        '
        'CmbReplType
        '
        Me.CmbReplType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbReplType.Items.AddRange(New Object() {"查找替换", "转换编码", "插入", "删除", "合并行", "分割文件", "转换字符", "添加"})
        Me.CmbReplType.Name = "CmbReplType"
        Me.CmbReplType.Width = 150
        '
        'BRun
        '
        Me.BRun.Name = "BRun"
        Me.BRun.Size = New System.Drawing.Size(100, 26)
        Me.BRun.Text = "开始处理"
        '
        'LOut
        '
        Me.LOut.AutoSize = True
        Me.LOut.Name = "LOut"
        Me.LOut.Text = ""
        '
        'GReplace
        '
        Me.GReplace.Controls.Add(Me.FlowReplace)
        Me.GReplace.Location = New System.Drawing.Point(496, 8)
        Me.GReplace.Name = "GReplace"
        Me.GReplace.Size = New System.Drawing.Size(496, 170)
        Me.GReplace.Text = "查找替换"
        '
        'FlowReplace
        '
        Me.FlowReplace.Controls.Add(Me.LV)
        Me.FlowReplace.Controls.Add(Me.BImport)
        Me.FlowReplace.Controls.Add(Me.ChRex)
        Me.FlowReplace.Controls.Add(Me.ChW)
        Me.FlowReplace.Controls.Add(Me.ChCase)
        Me.FlowReplace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowReplace.Name = "FlowReplace"
        '
        'LV
        '
        Me.LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ChNo, Me.ChFind, Me.ChRepl})
        Me.LV.FullRowSelect = True
        Me.LV.View = System.Windows.Forms.View.Details
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(330, 130)
        '
        'ChNo
        '
        Me.ChNo.Text = "序号"
        Me.ChNo.Width = 40
        '
        'ChFind
        '
        Me.ChFind.Text = "查找"
        Me.ChFind.Width = 140
        '
        'ChRepl
        '
        Me.ChRepl.Text = "替换为"
        Me.ChRepl.Width = 140
        '
        'BImport
        '
        Me.BImport.Name = "BImport"
        Me.BImport.Size = New System.Drawing.Size(120, 26)
        Me.BImport.Text = "导入列表..."
        '
        'ChRex
        '
        Me.ChRex.AutoSize = True
        Me.ChRex.Name = "ChRex"
        Me.ChRex.Text = "正则表达式"
        '
        'ChW
        '
        Me.ChW.AutoSize = True
        Me.ChW.Name = "ChW"
        Me.ChW.Text = "替换行内全部"
        '
        'ChCase
        '
        Me.ChCase.AutoSize = True
        Me.ChCase.Name = "ChCase"
        Me.ChCase.Text = "区分大小写"
        '
        'GInsert
        '
        Me.GInsert.Controls.Add(Me.FlowInsert)
        Me.GInsert.Location = New System.Drawing.Point(8, 184)
        Me.GInsert.Name = "GInsert"
        Me.GInsert.Size = New System.Drawing.Size(480, 250)
        Me.GInsert.Text = "插入"
        '
        'FlowInsert
        '
        Me.FlowInsert.Controls.Add(Me.ChHead)
        Me.FlowInsert.Controls.Add(Me.ChEnd)
        Me.FlowInsert.Controls.Add(Me.TAdd)
        Me.FlowInsert.Controls.Add(Me.LVAdd)
        Me.FlowInsert.Controls.Add(Me.LblAddNo)
        Me.FlowInsert.Controls.Add(Me.TAddNo)
        Me.FlowInsert.Controls.Add(Me.LblAddLine)
        Me.FlowInsert.Controls.Add(Me.TAddLine)
        Me.FlowInsert.Controls.Add(Me.BAddRow)
        Me.FlowInsert.Controls.Add(Me.OpAddHead)
        Me.FlowInsert.Controls.Add(Me.OpAddEnd)
        Me.FlowInsert.Controls.Add(Me.OpAddRnd)
        Me.FlowInsert.Controls.Add(Me.ChAddAll)
        Me.FlowInsert.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowInsert.Name = "FlowInsert"
        '
        'ChHead
        '
        Me.ChHead.AutoSize = True
        Me.ChHead.Name = "ChHead"
        Me.ChHead.Text = "插入到文件头"
        '
        'ChEnd
        '
        Me.ChEnd.AutoSize = True
        Me.ChEnd.Name = "ChEnd"
        Me.ChEnd.Text = "插入到文件尾"
        '
        'TAdd
        '
        Me.TAdd.Name = "TAdd"
        Me.TAdd.Width = 200
        '
        'LVAdd
        '
        Me.LVAdd.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ChLine, Me.ChText})
        Me.LVAdd.FullRowSelect = True
        Me.LVAdd.View = System.Windows.Forms.View.Details
        Me.LVAdd.Name = "LVAdd"
        Me.LVAdd.Size = New System.Drawing.Size(260, 110)
        '
        'ChLine
        '
        Me.ChLine.Text = "行号"
        Me.ChLine.Width = 50
        '
        'ChText
        '
        Me.ChText.Text = "插入内容"
        Me.ChText.Width = 190
        '
        'LblAddNo
        '
        Me.LblAddNo.AutoSize = True
        Me.LblAddNo.Name = "LblAddNo"
        Me.LblAddNo.Text = "行号"
        '
        'TAddNo
        '
        Me.TAddNo.Name = "TAddNo"
        Me.TAddNo.Width = 50
        '
        'LblAddLine
        '
        Me.LblAddLine.AutoSize = True
        Me.LblAddLine.Name = "LblAddLine"
        Me.LblAddLine.Text = "内容(\r 另起一行)"
        '
        'TAddLine
        '
        Me.TAddLine.Name = "TAddLine"
        Me.TAddLine.Width = 150
        '
        'BAddRow
        '
        Me.BAddRow.Name = "BAddRow"
        Me.BAddRow.Size = New System.Drawing.Size(80, 26)
        Me.BAddRow.Text = "添加行"
        '
        'OpAddHead
        '
        Me.OpAddHead.AutoSize = True
        Me.OpAddHead.Checked = True
        Me.OpAddHead.Name = "OpAddHead"
        Me.OpAddHead.Text = "行首"
        '
        'OpAddEnd
        '
        Me.OpAddEnd.AutoSize = True
        Me.OpAddEnd.Name = "OpAddEnd"
        Me.OpAddEnd.Text = "行尾"
        '
        'OpAddRnd
        '
        Me.OpAddRnd.AutoSize = True
        Me.OpAddRnd.Name = "OpAddRnd"
        Me.OpAddRnd.Text = "行内随机位置"
        '
        'ChAddAll
        '
        Me.ChAddAll.AutoSize = True
        Me.ChAddAll.Name = "ChAddAll"
        Me.ChAddAll.Text = "每行都加(仅空格)"
        '
        'GDelete
        '
        Me.GDelete.Controls.Add(Me.FlowDelete)
        Me.GDelete.Location = New System.Drawing.Point(496, 184)
        Me.GDelete.Name = "GDelete"
        Me.GDelete.Size = New System.Drawing.Size(496, 330)
        Me.GDelete.Text = "删除"
        '
        'FlowDelete
        '
        Me.FlowDelete.Controls.Add(Me.Op1)
        Me.FlowDelete.Controls.Add(Me.Op2)
        Me.FlowDelete.Controls.Add(Me.Op3)
        Me.FlowDelete.Controls.Add(Me.Op4)
        Me.FlowDelete.Controls.Add(Me.Op5)
        Me.FlowDelete.Controls.Add(Me.Op6)
        Me.FlowDelete.Controls.Add(Me.TDeleteRows)
        Me.FlowDelete.Controls.Add(Me.ChRevert)
        Me.FlowDelete.Controls.Add(Me.Op7)
        Me.FlowDelete.Controls.Add(Me.TDelete2)
        Me.FlowDelete.Controls.Add(Me.TDelete3)
        Me.FlowDelete.Controls.Add(Me.Op8)
        Me.FlowDelete.Controls.Add(Me.TDelete4)
        Me.FlowDelete.Controls.Add(Me.ChDelRow)
        Me.FlowDelete.Controls.Add(Me.ChDelEx)
        Me.FlowDelete.Controls.Add(Me.Op9)
        Me.FlowDelete.Controls.Add(Me.Op10)
        Me.FlowDelete.Controls.Add(Me.Op11)
        Me.FlowDelete.Controls.Add(Me.Op12)
        Me.FlowDelete.Controls.Add(Me.Op13)
        Me.FlowDelete.Controls.Add(Me.Op14)
        Me.FlowDelete.Controls.Add(Me.Op15)
        Me.FlowDelete.Controls.Add(Me.Op16)
        Me.FlowDelete.Controls.Add(Me.Op17)
        Me.FlowDelete.Controls.Add(Me.TDelete5)
        Me.FlowDelete.Controls.Add(Me.ChContEx)
        Me.FlowDelete.Controls.Add(Me.Op18)
        Me.FlowDelete.Controls.Add(Me.TDeleteW)
        Me.FlowDelete.Controls.Add(Me.ChByte)
        Me.FlowDelete.Controls.Add(Me.ChReserve)
        Me.FlowDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowDelete.Name = "FlowDelete"
        '
        'Op1
        '
        Me.Op1.AutoSize = True
        Me.Op1.Checked = True
        Me.Op1.Name = "Op1"
        Me.Op1.Text = "删除首行"
        '
        'Op2
        '
        Me.Op2.AutoSize = True
        Me.Op2.Name = "Op2"
        Me.Op2.Text = "删除末行"
        '
        'Op3
        '
        Me.Op3.AutoSize = True
        Me.Op3.Name = "Op3"
        Me.Op3.Text = "连续空行只留一行"
        '
        'Op4
        '
        Me.Op4.AutoSize = True
        Me.Op4.Name = "Op4"
        Me.Op4.Text = "删除全部空行"
        '
        'Op5
        '
        Me.Op5.AutoSize = True
        Me.Op5.Name = "Op5"
        Me.Op5.Text = "删除首尾空行"
        '
        'Op6
        '
        Me.Op6.AutoSize = True
        Me.Op6.Name = "Op6"
        Me.Op6.Text = "删除前N个非空行 N="
        '
        'TDeleteRows
        '
        Me.TDeleteRows.Name = "TDeleteRows"
        Me.TDeleteRows.Width = 40
        Me.TDeleteRows.Text = "1"
        '
        'ChRevert
        '
        Me.ChRevert.AutoSize = True
        Me.ChRevert.Name = "ChRevert"
        Me.ChRevert.Text = "从末尾算起"
        '
        'Op7
        '
        Me.Op7.AutoSize = True
        Me.Op7.Name = "Op7"
        Me.Op7.Text = "删除第几行至第几行"
        '
        'TDelete2
        '
        Me.TDelete2.Name = "TDelete2"
        Me.TDelete2.Width = 40
        Me.TDelete2.Text = "1"
        '
        'TDelete3
        '
        Me.TDelete3.Name = "TDelete3"
        Me.TDelete3.Width = 40
        Me.TDelete3.Text = "1"
        '
        'Op8
        '
        Me.Op8.AutoSize = True
        Me.Op8.Name = "Op8"
        Me.Op8.Text = "删除匹配正则的内容"
        '
        'TDelete4
        '
        Me.TDelete4.Name = "TDelete4"
        Me.TDelete4.Width = 120
        '
        'ChDelRow
        '
        Me.ChDelRow.AutoSize = True
        Me.ChDelRow.Name = "ChDelRow"
        Me.ChDelRow.Text = "删除整行"
        '
        'ChDelEx
        '
        Me.ChDelEx.AutoSize = True
        Me.ChDelEx.Name = "ChDelEx"
        Me.ChDelEx.Text = "删除不匹配的行"
        '
        'Op9
        '
        Me.Op9.AutoSize = True
        Me.Op9.Name = "Op9"
        Me.Op9.Text = "删除数字"
        '
        'Op10
        '
        Me.Op10.AutoSize = True
        Me.Op10.Name = "Op10"
        Me.Op10.Text = "删除字母"
        '
        'Op11
        '
        Me.Op11.AutoSize = True
        Me.Op11.Name = "Op11"
        Me.Op11.Text = "删除字母和数字"
        '
        'Op12
        '
        Me.Op12.AutoSize = True
        Me.Op12.Name = "Op12"
        Me.Op12.Text = "只留字母"
        '
        'Op13
        '
        Me.Op13.AutoSize = True
        Me.Op13.Name = "Op13"
        Me.Op13.Text = "只留数字"
        '
        'Op14
        '
        Me.Op14.AutoSize = True
        Me.Op14.Name = "Op14"
        Me.Op14.Text = "只留字母和数字"
        '
        'Op15
        '
        Me.Op15.AutoSize = True
        Me.Op15.Name = "Op15"
        Me.Op15.Text = "删除汉字"
        '
        'Op16
        '
        Me.Op16.AutoSize = True
        Me.Op16.Name = "Op16"
        Me.Op16.Text = "只留汉字"
        '
        'Op17
        '
        Me.Op17.AutoSize = True
        Me.Op17.Name = "Op17"
        Me.Op17.Text = "删除匹配正则的文件"
        '
        'TDelete5
        '
        Me.TDelete5.Name = "TDelete5"
        Me.TDelete5.Width = 120
        '
        'ChContEx
        '
        Me.ChContEx.AutoSize = True
        Me.ChContEx.Name = "ChContEx"
        Me.ChContEx.Text = "删除不匹配的文件"
        '
        'Op18
        '
        Me.Op18.AutoSize = True
        Me.Op18.Name = "Op18"
        Me.Op18.Text = "删除字数少于N的文件 N="
        '
        'TDeleteW
        '
        Me.TDeleteW.Name = "TDeleteW"
        Me.TDeleteW.Width = 50
        Me.TDeleteW.Text = "0"
        '
        'ChByte
        '
        Me.ChByte.AutoSize = True
        Me.ChByte.Name = "ChByte"
        Me.ChByte.Text = "按字节"
        '
        'ChReserve
        '
        Me.ChReserve.AutoSize = True
        Me.ChReserve.Name = "ChReserve"
        Me.ChReserve.Text = "改为只保留前N字"
        '
        'GMerge
        '
        Me.GMerge.Controls.Add(Me.FlowMerge)
        Me.GMerge.Location = New System.Drawing.Point(8, 440)
        Me.GMerge.Name = "GMerge"
        Me.GMerge.Size = New System.Drawing.Size(230, 74)
        Me.GMerge.Text = "合并行"
        '
        'FlowMerge
        '
        Me.FlowMerge.Controls.Add(Me.LblRows)
        Me.FlowMerge.Controls.Add(Me.TRows)
        Me.FlowMerge.Controls.Add(Me.ChVerticel)
        Me.FlowMerge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowMerge.Name = "FlowMerge"
        '
        'LblRows
        '
        Me.LblRows.AutoSize = True
        Me.LblRows.Name = "LblRows"
        Me.LblRows.Text = "每行合并"
        '
        'TRows
        '
        Me.TRows.Name = "TRows"
        Me.TRows.Width = 40
        Me.TRows.Text = "2"
        '
        'ChVerticel
        '
        Me.ChVerticel.AutoSize = True
        Me.ChVerticel.Name = "ChVerticel"
        Me.ChVerticel.Text = "纵向排列"
        '
        'GConvert
        '
        Me.GConvert.Controls.Add(Me.FlowConvert)
        Me.GConvert.Location = New System.Drawing.Point(244, 440)
        Me.GConvert.Name = "GConvert"
        Me.GConvert.Size = New System.Drawing.Size(244, 74)
        Me.GConvert.Text = "转换"
        '
        'FlowConvert
        '
        Me.FlowConvert.Controls.Add(Me.CmbConv)
        Me.FlowConvert.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowConvert.Name = "FlowConvert"
        '
        'CmbConv
        '
        Me.CmbConv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbConv.Name = "CmbConv"
        Me.CmbConv.Width = 200
        '
        'GSplit
        '
        Me.GSplit.Controls.Add(Me.FlowSplit)
        Me.GSplit.Location = New System.Drawing.Point(8, 520)
        Me.GSplit.Name = "GSplit"
        Me.GSplit.Size = New System.Drawing.Size(480, 74)
        Me.GSplit.Text = "分割文件"
        '
        'FlowSplit
        '
        Me.FlowSplit.Controls.Add(Me.CmbSplit)
        Me.FlowSplit.Controls.Add(Me.LblSpit)
        Me.FlowSplit.Controls.Add(Me.TSpit)
        Me.FlowSplit.Controls.Add(Me.LblToken)
        Me.FlowSplit.Controls.Add(Me.TSToken)
        Me.FlowSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowSplit.Name = "FlowSplit"
        '
        'CmbSplit
        '
        Me.CmbSplit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSplit.Items.AddRange(New Object() {"按分隔符", "按行数", "按字数", "按字数重新分段", "按大小(KB)"})
        Me.CmbSplit.Name = "CmbSplit"
        Me.CmbSplit.Width = 150
        '
        'LblSpit
        '
        Me.LblSpit.AutoSize = True
        Me.LblSpit.Name = "LblSpit"
        Me.LblSpit.Text = "分隔符"
        '
        'TSpit
        '
        Me.TSpit.Name = "TSpit"
        Me.TSpit.Width = 80
        '
        'LblToken
        '
        Me.LblToken.AutoSize = True
        Me.LblToken.Name = "LblToken"
        Me.LblToken.Text = "数量"
        '
        'TSToken
        '
        Me.TSToken.Name = "TSToken"
        Me.TSToken.Width = 60
        Me.TSToken.Text = "100"
        '
        'GAdd
        '
        Me.GAdd.Controls.Add(Me.FlowAdd)
        Me.GAdd.Location = New System.Drawing.Point(8, 600)
        Me.GAdd.Name = "GAdd"
        Me.GAdd.Size = New System.Drawing.Size(984, 120)
        Me.GAdd.Text = "添加"
        '
        'FlowAdd
        '
        Me.FlowAdd.Controls.Add(Me.OpAdd1)
        Me.FlowAdd.Controls.Add(Me.OpAdd2)
        Me.FlowAdd.Controls.Add(Me.OpAdd3)
        Me.FlowAdd.Controls.Add(Me.OpAdd4)
        Me.FlowAdd.Controls.Add(Me.OpAdd5)
        Me.FlowAdd.Controls.Add(Me.OpAdd6)
        Me.FlowAdd.Controls.Add(Me.OpAdd7)
        Me.FlowAdd.Controls.Add(Me.OpAdd8)
        Me.FlowAdd.Controls.Add(Me.OpAdd9)
        Me.FlowAdd.Controls.Add(Me.OpAdd10)
        Me.FlowAdd.Controls.Add(Me.OpAdd11)
        Me.FlowAdd.Controls.Add(Me.OpAdd12)
        Me.FlowAdd.Controls.Add(Me.LblTAdd1)
        Me.FlowAdd.Controls.Add(Me.TAdd1)
        Me.FlowAdd.Controls.Add(Me.LblTAdd2)
        Me.FlowAdd.Controls.Add(Me.TAdd2)
        Me.FlowAdd.Controls.Add(Me.LblTAdd3)
        Me.FlowAdd.Controls.Add(Me.TAdd3)
        Me.FlowAdd.Controls.Add(Me.LblTAdd4)
        Me.FlowAdd.Controls.Add(Me.TAdd4)
        Me.FlowAdd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowAdd.Name = "FlowAdd"
        '
        'OpAdd1
        '
        Me.OpAdd1.AutoSize = True
        Me.OpAdd1.Checked = True
        Me.OpAdd1.Name = "OpAdd1"
        Me.OpAdd1.Text = "在第N行前(0起)插入文本1"
        '
        'OpAdd2
        '
        Me.OpAdd2.AutoSize = True
        Me.OpAdd2.Name = "OpAdd2"
        Me.OpAdd2.Text = "在倒数第N行后插入文本1"
        '
        'OpAdd3
        '
        Me.OpAdd3.AutoSize = True
        Me.OpAdd3.Name = "OpAdd3"
        Me.OpAdd3.Text = "在含文本1的行后插入文本2"
        '
        'OpAdd4
        '
        Me.OpAdd4.AutoSize = True
        Me.OpAdd4.Name = "OpAdd4"
        Me.OpAdd4.Text = "在含文本1的行前插入文本2"
        '
        'OpAdd5
        '
        Me.OpAdd5.AutoSize = True
        Me.OpAdd5.Name = "OpAdd5"
        Me.OpAdd5.Text = "在文本1后插入文本2"
        '
        'OpAdd6
        '
        Me.OpAdd6.AutoSize = True
        Me.OpAdd6.Name = "OpAdd6"
        Me.OpAdd6.Text = "在文本1前插入文本2"
        '
        'OpAdd7
        '
        Me.OpAdd7.AutoSize = True
        Me.OpAdd7.Name = "OpAdd7"
        Me.OpAdd7.Text = "文件名作首行"
        '
        'OpAdd8
        '
        Me.OpAdd8.AutoSize = True
        Me.OpAdd8.Name = "OpAdd8"
        Me.OpAdd8.Text = "文件名作末行"
        '
        'OpAdd9
        '
        Me.OpAdd9.AutoSize = True
        Me.OpAdd9.Name = "OpAdd9"
        Me.OpAdd9.Text = "文本1作首行、文本2作末行"
        '
        'OpAdd10
        '
        Me.OpAdd10.AutoSize = True
        Me.OpAdd10.Name = "OpAdd10"
        Me.OpAdd10.Text = "随机位置插入文本1"
        '
        'OpAdd11
        '
        Me.OpAdd11.AutoSize = True
        Me.OpAdd11.Name = "OpAdd11"
        Me.OpAdd11.Text = "随机行首插入文本1"
        '
        'OpAdd12
        '
        Me.OpAdd12.AutoSize = True
        Me.OpAdd12.Name = "OpAdd12"
        Me.OpAdd12.Text = "加行号(文本1起始、文本2位数)"
        '
        'LblTAdd1
        '
        Me.LblTAdd1.AutoSize = True
        Me.LblTAdd1.Name = "LblTAdd1"
        Me.LblTAdd1.Text = "文本1"
        '
        'TAdd1
        '
        Me.TAdd1.Name = "TAdd1"
        Me.TAdd1.Width = 120
        '
        'LblTAdd2
        '
        Me.LblTAdd2.AutoSize = True
        Me.LblTAdd2.Name = "LblTAdd2"
        Me.LblTAdd2.Text = "文本2"
        '
        'TAdd2
        '
        Me.TAdd2.Name = "TAdd2"
        Me.TAdd2.Width = 120
        '
        'LblTAdd3
        '
        Me.LblTAdd3.AutoSize = True
        Me.LblTAdd3.Name = "LblTAdd3"
        Me.LblTAdd3.Text = "第N行"
        '
        'TAdd3
        '
        Me.TAdd3.Name = "TAdd3"
        Me.TAdd3.Width = 40
        Me.TAdd3.Text = "0"
        '
        'LblTAdd4
        '
        Me.LblTAdd4.AutoSize = True
        Me.LblTAdd4.Name = "LblTAdd4"
        Me.LblTAdd4.Text = "倒数第N行"
        '
        'TAdd4
        '
        Me.TAdd4.Name = "TAdd4"
        Me.TAdd4.Width = 40
        Me.TAdd4.Text = "0"
        '
        'OpenFiles
        '
        Me.OpenFiles.Filter = "文本文件|*.txt|所有文件|*.*"
        Me.OpenFiles.Multiselect = True
        '
        'FMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 728)
        Me.Controls.Add(Me.GFiles)
        Me.Controls.Add(Me.GReplace)
        Me.Controls.Add(Me.GInsert)
        Me.Controls.Add(Me.GDelete)
        Me.Controls.Add(Me.GMerge)
        Me.Controls.Add(Me.GConvert)
        Me.Controls.Add(Me.GSplit)
        Me.Controls.Add(Me.GAdd)
        Me.Name = "FMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "文本批量处理"
        Me.Text = "文本批量处理"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GFiles As System.Windows.Forms.GroupBox
    Friend WithEvents FlowFiles As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LFiles As System.Windows.Forms.ListBox
    Friend WithEvents BAddFiles As System.Windows.Forms.Button
    Friend WithEvents BOut As System.Windows.Forms.Button
    Friend WithEvents LblMode As System.Windows.Forms.Label
    Friend WithEvents CmbReplType As System.Windows.Forms.ComboBox
    Friend WithEvents BRun As System.Windows.Forms.Button
    Friend WithEvents LOut As System.Windows.Forms.Label
    Friend WithEvents GReplace As System.Windows.Forms.GroupBox
    Friend WithEvents FlowReplace As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents ChNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChFind As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChRepl As System.Windows.Forms.ColumnHeader
    Friend WithEvents BImport As System.Windows.Forms.Button
    Friend WithEvents ChRex As System.Windows.Forms.CheckBox
    Friend WithEvents ChW As System.Windows.Forms.CheckBox
    Friend WithEvents ChCase As System.Windows.Forms.CheckBox
    Friend WithEvents GInsert As System.Windows.Forms.GroupBox
    Friend WithEvents FlowInsert As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ChHead As System.Windows.Forms.CheckBox
    Friend WithEvents ChEnd As System.Windows.Forms.CheckBox
    Friend WithEvents TAdd As System.Windows.Forms.TextBox
    Friend WithEvents LVAdd As System.Windows.Forms.ListView
    Friend WithEvents ChLine As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChText As System.Windows.Forms.ColumnHeader
    Friend WithEvents LblAddNo As System.Windows.Forms.Label
    Friend WithEvents TAddNo As System.Windows.Forms.TextBox
    Friend WithEvents LblAddLine As System.Windows.Forms.Label
    Friend WithEvents TAddLine As System.Windows.Forms.TextBox
    Friend WithEvents BAddRow As System.Windows.Forms.Button
    Friend WithEvents OpAddHead As System.Windows.Forms.RadioButton
    Friend WithEvents OpAddEnd As System.Windows.Forms.RadioButton
    Friend WithEvents OpAddRnd As System.Windows.Forms.RadioButton
    Friend WithEvents ChAddAll As System.Windows.Forms.CheckBox
    Friend WithEvents GDelete As System.Windows.Forms.GroupBox
    Friend WithEvents FlowDelete As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Op1 As System.Windows.Forms.RadioButton
    Friend WithEvents Op2 As System.Windows.Forms.RadioButton
    Friend WithEvents Op3 As System.Windows.Forms.RadioButton
    Friend WithEvents Op4 As System.Windows.Forms.RadioButton
    Friend WithEvents Op5 As System.Windows.Forms.RadioButton
    Friend WithEvents Op6 As System.Windows.Forms.RadioButton
    Friend WithEvents TDeleteRows As System.Windows.Forms.TextBox
    Friend WithEvents ChRevert As System.Windows.Forms.CheckBox
    Friend WithEvents Op7 As System.Windows.Forms.RadioButton
    Friend WithEvents TDelete2 As System.Windows.Forms.TextBox
    Friend WithEvents TDelete3 As System.Windows.Forms.TextBox
    Friend WithEvents Op8 As System.Windows.Forms.RadioButton
    Friend WithEvents TDelete4 As System.Windows.Forms.TextBox
    Friend WithEvents ChDelRow As System.Windows.Forms.CheckBox
    Friend WithEvents ChDelEx As System.Windows.Forms.CheckBox
    Friend WithEvents Op9 As System.Windows.Forms.RadioButton
    Friend WithEvents Op10 As System.Windows.Forms.RadioButton
    Friend WithEvents Op11 As System.Windows.Forms.RadioButton
    Friend WithEvents Op12 As System.Windows.Forms.RadioButton
    Friend WithEvents Op13 As System.Windows.Forms.RadioButton
    Friend WithEvents Op14 As System.Windows.Forms.RadioButton
    Friend WithEvents Op15 As System.Windows.Forms.RadioButton
    Friend WithEvents Op16 As System.Windows.Forms.RadioButton
    Friend WithEvents Op17 As System.Windows.Forms.RadioButton
    Friend WithEvents TDelete5 As System.Windows.Forms.TextBox
    Friend WithEvents ChContEx As System.Windows.Forms.CheckBox
    Friend WithEvents Op18 As System.Windows.Forms.RadioButton
    Friend WithEvents TDeleteW As System.Windows.Forms.TextBox
    Friend WithEvents ChByte As System.Windows.Forms.CheckBox
    Friend WithEvents ChReserve As System.Windows.Forms.CheckBox
    Friend WithEvents GMerge As System.Windows.Forms.GroupBox
    Friend WithEvents FlowMerge As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LblRows As System.Windows.Forms.Label
    Friend WithEvents TRows As System.Windows.Forms.TextBox
    Friend WithEvents ChVerticel As System.Windows.Forms.CheckBox
    Friend WithEvents GConvert As System.Windows.Forms.GroupBox
    Friend WithEvents FlowConvert As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CmbConv As System.Windows.Forms.ComboBox
    Friend WithEvents GSplit As System.Windows.Forms.GroupBox
    Friend WithEvents FlowSplit As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CmbSplit As System.Windows.Forms.ComboBox
    Friend WithEvents LblSpit As System.Windows.Forms.Label
    Friend WithEvents TSpit As System.Windows.Forms.TextBox
    Friend WithEvents LblToken As System.Windows.Forms.Label
    Friend WithEvents TSToken As System.Windows.Forms.TextBox
    Friend WithEvents GAdd As System.Windows.Forms.GroupBox
    Friend WithEvents FlowAdd As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents OpAdd1 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd2 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd3 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd4 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd5 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd6 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd7 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd8 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd9 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd10 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd11 As System.Windows.Forms.RadioButton
    Friend WithEvents OpAdd12 As System.Windows.Forms.RadioButton
    Friend WithEvents LblTAdd1 As System.Windows.Forms.Label
    Friend WithEvents TAdd1 As System.Windows.Forms.TextBox
    Friend WithEvents LblTAdd2 As System.Windows.Forms.Label
    Friend WithEvents TAdd2 As System.Windows.Forms.TextBox
    Friend WithEvents LblTAdd3 As System.Windows.Forms.Label
    Friend WithEvents TAdd3 As System.Windows.Forms.TextBox
    Friend WithEvents LblTAdd4 As System.Windows.Forms.Label
    Friend WithEvents TAdd4 As System.Windows.Forms.TextBox
    Friend WithEvents OpenFiles As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderOut As System.Windows.Forms.FolderBrowserDialog

End Class
