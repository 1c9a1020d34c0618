' Handles the form's startup and shutdown and several of its option controls. Load reads the
' JpgToAvi and DV registry values (the app ends unless JpgToAvi is "1" or "0"), fills the font
' lists and places LS on P. VLD, set during load, decides whether ChExif and ChSub may stay
' checked. OPR and OPA reset the four margin inputs to their own units and limits. CmdIn and
' CmdOut pick the input folder and output file.
Imports System.Drawing.FontFamily
Imports System.Drawing.Text
Imports System.Windows.Forms
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' If VLD is False, the check is undone with a beep. Setting Checked to False raises this
    ''' handler again, which then takes the Else path and disables TMark. Both paths restore
    ''' TMark.Text from its Tag.
    ''' </summary>
    Private Sub ChExif_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChExif.CheckedChanged
        If VLD = False And ChExif.Checked = True Then
            ChExif.Checked = False
            Beep()
        Else
            If ChExif.Checked = True Then
                TMark.Enabled = True
                TMark.Text = TMark.Tag
            Else
                TMark.Enabled = False
                TMark.Text = TMark.Tag
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cancel keeps the form open. OK clears HighJPG and DV and writes "End" to JpgToAvi, so the
    ''' next Form1_Load beeps and ends unless that value is rewritten to "1" or "0".
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim A As MsgBoxResult
        A = MsgBox("确定返回?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "消息")
        If A = vbCancel Then
            e.Cancel = True
        Else
            SaveSetting("PicsCut", "Default", "HighJPG", "")
            SaveSetting("PicsCut", "Default", "DV", "")
            SaveSetting("PicsCut", "Default", "JpgToAvi", "End")
        End If
    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim txt As String
        txt = GetSetting("PicsCut", "Default", "JpgToAvi", "")
        ' A missing key returns "" and, like any value other than "1" or "0", ends the application
        ' at once. "0" leaves VLD unchanged.
        If txt <> "1" And txt <> "0" Then
            Beep()
            End
        Else
            If txt = "1" Then VLD = True
        End If
        txt = GetSetting("PicsCut", "Default", "DV", "")
        ' DV equal to "1" sets Reg and disables CmdReg; any other value leaves both as they were.
        If txt = "1" Then
            Reg = True : CmdReg.Enabled = False
        End If
        Dim Loc As Long
        ' InStrRev returns the 1-based position of the last separator, and Left keeps up to and
        ' including it. For example, "C:\app\x.exe" gives Loc 7 and AppPath "C:\app\".
        Loc = InStrRev(Application.ExecutablePath, IO.Path.DirectorySeparatorChar)
        AppPath = Strings.Left(Application.ExecutablePath, Loc)
        递归读取文件.MaxHeight = 5000
        递归读取文件.MaxWidth = 5000
        '错误时继续
        On Error Resume Next
        ' From the On Error line to the end of this procedure, any failing statement is skipped
        ' and the next one runs.
        OpF.Checked = True
        LoadMe = False
        TW.Enabled = True
        TH.Enabled = True
        Dim fontCollection As InstalledFontCollection = New InstalledFontCollection
        Dim families() As FontFamily
        families = fontCollection.Families
        Dim PCount As Integer
        PCount = families.Length
        Dim x As Long = 0
        Do While x < PCount
            CmbFont.Items.Add(families(x).Name)
            x = x + 1
        Loop
        ' Fills font sizes 8 through 99.
        x = 8
        Do While x < 100
            CmbFontSize.Items.Add(x)
            x = x + 1
        Loop
        CmbS.SelectedIndex = 0
        CmbFont.Text = "微软雅黑"
        CmbFontSize.Text = 60
        CmbFontShape.Text = "常规"
        CmbPosPic.SelectedIndex = 0
        CmbPosTxt.SelectedIndex = 0
        ' LS becomes a child of P so that its transparent background shows P. Its position is P's
        ' size minus its own, which puts it in P's bottom-right corner.
        LS.Parent = P
        LS.Location = New Point((P.Width) - (LS.Width), (P.Height) - (LS.Height))
        LS.BackColor = System.Drawing.Color.Transparent
        ' Runs the text handler once so it sees the defaults set above.
        TText_TextChanged(sender, e)
    End Sub
    ''' <summary>
    ''' Percent-style margins: the caption comes back from FrmS.Tag, each side is set to 5 with a
    ''' cap of 99, and TL_ValueChanged is run again for the new values.
    ''' </summary>
    Private Sub OPR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPR.CheckedChanged
        FrmS.Text = FrmS.Tag
        TL.Value = 5
        TR.Value = 5
        TT.Value = 5
        TB.Value = 5
        TL.Maximum = 99
        TR.Maximum = 99
        TT.Maximum = 99
        TB.Maximum = 99
        TR.Enabled = True
        TB.Enabled = True
        TW.Enabled = False
        TH.Enabled = False
        TL_ValueChanged(sender, e)
    End Sub
    ''' <summary>
    ''' Pixel margins: each side is set to 50 with caps from the 5000 limits set at load. This On
    ''' Error covers only the TL_ValueChanged call.
    ''' </summary>
    Private Sub OPA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPA.CheckedChanged
        FrmS.Text = "裁剪参数(单位像素):"
        TL.Value = 50
        TR.Value = 50
        TT.Value = 50
        TB.Value = 50
        TL.Maximum = 递归读取文件.MaxWidth
        TR.Maximum = 递归读取文件.MaxWidth
        TT.Maximum = 递归读取文件.MaxHeight
        TB.Maximum = 递归读取文件.MaxHeight
        TR.Enabled = True
        TB.Enabled = True
        TW.Enabled = False
        TH.Enabled = False
        On Error Resume Next
        TL_ValueChanged(sender, e)
    End Sub
    ''' <summary>
    ''' The same VLD gate as ChExif, with no other effect.
    ''' </summary>
    Private Sub ChSub_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChSub.CheckedChanged
        If VLD = False And ChSub.Checked = True Then
            ChSub.Checked = False
            Beep()
        End If
    End Sub

    Private Sub CmdIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdIn.Click
        FFDG.Description = "指定图片输入..."
        FFDG.ShowNewFolderButton = False
        ' On Cancel the folder shown in LIn stays, as does CmdRead's state.
        If FFDG.ShowDialog() <> DialogResult.OK Then Exit Sub
        LIn.Text = FFDG.SelectedPath
        CmdRead.Enabled = True
    End Sub
    Private Sub CmdOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOut.Click
        ' SaveType 1 to 7 choose the extension. Any other value, including 0, falls to avi.
        Select Case SaveType
            Case 1
                DGSave.Filter = "Mp4|*.mp4"
                DGSave.FileName = "我的视频.mp4"
            Case 2
                DGSave.Filter = "wmv|*.wmv"
                DGSave.FileName = "我的视频.wmv"
            Case 3
                DGSave.Filter = "asf|*.asf"
                DGSave.FileName = "我的视频.asf"
            Case 4
                DGSave.Filter = "flv|*.flv"
                DGSave.FileName = "我的视频.flv"
            Case 5
                DGSave.Filter = "dv|*.dv"
                DGSave.FileName = "我的视频.dv"
            Case 6
                DGSave.Filter = "3gp|*.3gp"
                DGSave.FileName = "我的视频.3gp"
            Case 7
                DGSave.FileName = "我的视频.gif"
                DGSave.Filter = "gif|*.gif"
            Case Else
                DGSave.Filter = "avi|*.avi"
                DGSave.FileName = "我的视频.avi"
        End Select
        ' On Cancel the file shown in LOut stays.
        If DGSave.ShowDialog() <> DialogResult.OK Then Exit Sub
        LOut.Text = DGSave.FileName
    End Sub
End Class
