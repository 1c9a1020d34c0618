' A Windows Forms form class that declares its status-bar labels, dialogs, buttons, option and
' check boxes, combo boxes, a picture box and a text box as WithEvents fields, next to form-level
' state fields for position, zoom and run flags. The constructor calls InitializeComponent first,
' and Dispose releases the component container before handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base form's disposal run even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), not
            ' from the finalizer path, and the Nothing check covers a form that never created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses and re-attaches them if a field is
    ''' reassigned.
    ''' </summary>
    Friend WithEvents LDura As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TDura As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DGSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LPic As System.Windows.Forms.Label
    Friend WithEvents DGC As System.Windows.Forms.ColorDialog
    Friend WithEvents CmdReg As System.Windows.Forms.Button
    Friend WithEvents OpGiff As System.Windows.Forms.RadioButton
    Friend WithEvents Op3gp As System.Windows.Forms.RadioButton
    Friend WithEvents OpDV As System.Windows.Forms.RadioButton
    Friend WithEvents LS As System.Windows.Forms.Label
    Friend WithEvents CmdMask As System.Windows.Forms.Button
    Friend WithEvents PicRrm As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PicMsk As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CmdOutDir As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmbS As System.Windows.Forms.ComboBox
    Friend WithEvents CmdNext As System.Windows.Forms.Button
    Friend WithEvents Frm3 As System.Windows.Forms.GroupBox
    Friend WithEvents Chman As System.Windows.Forms.CheckBox
    Friend WithEvents TAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents ChMask As System.Windows.Forms.CheckBox
    Friend WithEvents ChCutOnly As System.Windows.Forms.CheckBox
    Friend WithEvents ChHighJPG As System.Windows.Forms.CheckBox
    Friend WithEvents PC As System.Windows.Forms.PictureBox
    Friend WithEvents CmbFontShape As System.Windows.Forms.ComboBox
    Friend WithEvents CmbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents CmbFont As System.Windows.Forms.ComboBox
    Friend WithEvents CmbPosPic As System.Windows.Forms.ComboBox
    Friend WithEvents CmbPosTxt As System.Windows.Forms.ComboBox
    Friend WithEvents TText As System.Windows.Forms.TextBox
    Friend WithEvents ChPic As System.Windows.Forms.CheckBox
    Friend WithEvents ChTxt As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' A class-level Dim declares a Private field, so this state is visible only inside Form1.
    ''' </summary>
    Dim VLD As Boolean
    Dim SaveType As Long


    Dim Reg As Boolean

    Dim ZoomRate As Double


    ''' <summary>
    ''' ZoomR2 starts at 1, while ZoomRate and the other numeric fields start at 0.
    ''' </summary>
    Dim ZoomR2 As Double = 1
    Dim StPosX As Long
    Dim StPosY As Long
    Dim EndPosX As Long
    Dim EndPosY As Long
    ''' <summary>
    ''' PreImg, AppPath and myFont start as Nothing until assigned.
    ''' </summary>
    Dim PreImg As Image

    Dim Draw As Boolean
    ''' <summary>
    ''' LoadMe and NextP start True, and every other Boolean field starts False.
    ''' </summary>
    Dim LoadMe As Boolean = True
    Dim NoCh As Boolean
    Dim AppPath As String
    Dim myFont As Font
    Dim InRun As Boolean
    Dim MsW As Long
    Dim MsH As Long
    Dim NextP As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
