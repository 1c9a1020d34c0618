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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.CdgF = New System.Windows.Forms.OpenFileDialog()
        Me.CmdScr = New System.Windows.Forms.Button()
        Me.LExif = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.DGKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.CmdAdd = New System.Windows.Forms.Button()
        Me.CmdApply = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChSumAll = New System.Windows.Forms.CheckBox()
        Me.ChDate = New System.Windows.Forms.CheckBox()
        Me.LNum = New System.Windows.Forms.Label()
        Me.ChNew = New System.Windows.Forms.CheckBox()
        Me.CHTitle = New System.Windows.Forms.CheckBox()
        Me.ChResetMod = New System.Windows.Forms.CheckBox()
        Me.TModData = New System.Windows.Forms.TextBox()
        Me.ChDateNameTo = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CdgF
        '
        Me.CdgF.DefaultExt = "jpg"
        Me.CdgF.Filter = "Jpg|*.jpg;*.jpeg"
        Me.CdgF.Multiselect = True
        '
        'CmdScr
        '
        Me.CmdScr.Enabled = False
        Me.CmdScr.Location = New System.Drawing.Point(272, 1)
        Me.CmdScr.Name = "CmdScr"
        Me.CmdScr.Size = New System.Drawing.Size(91, 27)
        Me.CmdScr.TabIndex = 0
        Me.CmdScr.Text = "新Exif来源..."
        Me.CmdScr.UseVisualStyleBackColor = True
        '
        'LExif
        '
        Me.LExif.AutoSize = True
        Me.LExif.Location = New System.Drawing.Point(114, 8)
        Me.LExif.Name = "LExif"
        Me.LExif.Size = New System.Drawing.Size(0, 12)
        Me.LExif.TabIndex = 1
        Me.LExif.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(696, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "源Exif信息列表"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(260, 320)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(280, 174)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'DG
        '
        Me.DG.AllowUserToAddRows = False
        Me.DG.AllowUserToDeleteRows = False
        Me.DG.AllowUserToResizeRows = False
        Me.DG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGKey, Me.DGValue, Me.DGID, Me.Type})
        Me.DG.Location = New System.Drawing.Point(546, 30)
        Me.DG.MultiSelect = False
        Me.DG.Name = "DG"
        Me.DG.RowTemplate.Height = 23
        Me.DG.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG.Size = New System.Drawing.Size(362, 460)
        Me.DG.TabIndex = 5
        '
        'DGKey
        '
        Me.DGKey.Frozen = True
        Me.DGKey.HeaderText = "项目"
        Me.DGKey.Name = "DGKey"
        Me.DGKey.ReadOnly = True
        Me.DGKey.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGKey.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGValue
        '
        Me.DGValue.Frozen = True
        Me.DGValue.HeaderText = "值(双击本列单元格可编辑新值)"
        Me.DGValue.Name = "DGValue"
        Me.DGValue.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGValue.Width = 200
        '
        'DGID
        '
        Me.DGID.Frozen = True
        Me.DGID.HeaderText = "ID"
        Me.DGID.Name = "DGID"
        Me.DGID.ReadOnly = True
        Me.DGID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGID.Visible = False
        '
        'Type
        '
        Me.Type.HeaderText = "类型"
        Me.Type.Name = "Type"
        Me.Type.ReadOnly = True
        Me.Type.Visible = False
        '
        'List1
        '
        Me.List1.FormattingEnabled = True
        Me.List1.ItemHeight = 12
        Me.List1.Location = New System.Drawing.Point(4, 34)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(536, 280)
        Me.List1.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.List1, "双击当前行读取该图片的Exif信息")
        '
        'CmdAdd
        '
        Me.CmdAdd.Location = New System.Drawing.Point(1, 1)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(113, 27)
        Me.CmdAdd.TabIndex = 7
        Me.CmdAdd.Text = "加载文件列表..."
        Me.CmdAdd.UseVisualStyleBackColor = True
        '
        'CmdApply
        '
        Me.CmdApply.Enabled = False
        Me.CmdApply.Location = New System.Drawing.Point(116, 1)
        Me.CmdApply.Name = "CmdApply"
        Me.CmdApply.Size = New System.Drawing.Size(150, 26)
        Me.CmdApply.TabIndex = 8
        Me.CmdApply.Text = "将修改应用于当前文件"
        Me.CmdApply.UseVisualStyleBackColor = True
        '
        'ChSumAll
        '
        Me.ChSumAll.AutoSize = True
        Me.ChSumAll.Location = New System.Drawing.Point(369, 8)
        Me.ChSumAll.Name = "ChSumAll"
        Me.ChSumAll.Size = New System.Drawing.Size(156, 16)
        Me.ChSumAll.TabIndex = 9
        Me.ChSumAll.Text = "仅将文件摘要应用于所有"
        Me.ToolTip1.SetToolTip(Me.ChSumAll, "将标题、作者、关键字、备注、主题等" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "文件摘要全部修改成一样的")
        Me.ChSumAll.UseVisualStyleBackColor = True
        '
        'ChDate
        '
        Me.ChDate.AutoSize = True
        Me.ChDate.Location = New System.Drawing.Point(1, 354)
        Me.ChDate.Name = "ChDate"
        Me.ChDate.Size = New System.Drawing.Size(144, 16)
        Me.ChDate.TabIndex = 10
        Me.ChDate.Text = "拍摄日期高级批量修改"
        Me.ChDate.UseVisualStyleBackColor = True
        '
        'LNum
        '
        Me.LNum.AutoSize = True
        Me.LNum.Location = New System.Drawing.Point(2, 317)
        Me.LNum.Name = "LNum"
        Me.LNum.Size = New System.Drawing.Size(59, 12)
        Me.LNum.TabIndex = 11
        Me.LNum.Text = "文件数：1"
        '
        'ChNew
        '
        Me.ChNew.AutoSize = True
        Me.ChNew.Location = New System.Drawing.Point(1, 332)
        Me.ChNew.Name = "ChNew"
        Me.ChNew.Size = New System.Drawing.Size(132, 16)
        Me.ChNew.TabIndex = 12
        Me.ChNew.Text = "用新Exif源改写所有"
        Me.ChNew.UseVisualStyleBackColor = True
        '
        'CHTitle
        '
        Me.CHTitle.AutoSize = True
        Me.CHTitle.Location = New System.Drawing.Point(534, 7)
        Me.CHTitle.Name = "CHTitle"
        Me.CHTitle.Size = New System.Drawing.Size(156, 16)
        Me.CHTitle.TabIndex = 13
        Me.CHTitle.Text = "仅用文件名改写所有标题"
        Me.CHTitle.UseVisualStyleBackColor = True
        '
        'ChResetMod
        '
        Me.ChResetMod.AutoSize = True
        Me.ChResetMod.Location = New System.Drawing.Point(0, 382)
        Me.ChResetMod.Name = "ChResetMod"
        Me.ChResetMod.Size = New System.Drawing.Size(132, 16)
        Me.ChResetMod.TabIndex = 14
        Me.ChResetMod.Text = "重置文件修改时间为"
        Me.ChResetMod.UseVisualStyleBackColor = True
        '
        'TModData
        '
        Me.TModData.Enabled = False
        Me.TModData.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TModData.Location = New System.Drawing.Point(134, 382)
        Me.TModData.MaxLength = 20
        Me.TModData.Name = "TModData"
        Me.TModData.Size = New System.Drawing.Size(120, 21)
        Me.TModData.TabIndex = 15
        Me.TModData.Tag = "2010-01-01 12:12:12"
        Me.TModData.Text = "2010-01-01 12:12:12"
        '
        'ChDateNameTo
        '
        Me.ChDateNameTo.AutoSize = True
        Me.ChDateNameTo.Location = New System.Drawing.Point(0, 414)
        Me.ChDateNameTo.Name = "ChDateNameTo"
        Me.ChDateNameTo.Size = New System.Drawing.Size(192, 16)
        Me.ChDateNameTo.TabIndex = 16
        Me.ChDateNameTo.Text = "用文件名中的日期恢复拍摄日期"
        Me.ToolTip1.SetToolTip(Me.ChDateNameTo, "图片的拍摄日期信息丢失,用文件名中的拍摄日期恢复之")
        Me.ChDateNameTo.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 502)
        Me.Controls.Add(Me.ChDateNameTo)
        Me.Controls.Add(Me.TModData)
        Me.Controls.Add(Me.ChResetMod)
        Me.Controls.Add(Me.CHTitle)
        Me.Controls.Add(Me.ChNew)
        Me.Controls.Add(Me.LNum)
        Me.Controls.Add(Me.ChDate)
        Me.Controls.Add(Me.ChSumAll)
        Me.Controls.Add(Me.CmdApply)
        Me.Controls.Add(Me.CmdAdd)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LExif)
        Me.Controls.Add(Me.CmdScr)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "图片批量水印裁剪器(精华版)V6.0——Exif编辑器"
        Me.Text = "图片批量水印裁剪器(精华版)V6.0——Exif编辑器"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CdgF As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CmdScr As System.Windows.Forms.Button
    Friend WithEvents LExif As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents CmdAdd As System.Windows.Forms.Button
    Friend WithEvents CmdApply As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ChSumAll As System.Windows.Forms.CheckBox
    Friend WithEvents ChDate As System.Windows.Forms.CheckBox
    Friend WithEvents LNum As System.Windows.Forms.Label
    Friend WithEvents ChNew As System.Windows.Forms.CheckBox
    Friend WithEvents DGKey As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHTitle As System.Windows.Forms.CheckBox
    Friend WithEvents ChResetMod As System.Windows.Forms.CheckBox
    Friend WithEvents TModData As System.Windows.Forms.TextBox
    Friend WithEvents ChDateNameTo As System.Windows.Forms.CheckBox

End Class
