' Lets the user mark a crop frame on a scaled preview of a picture, either by dragging with the
' mouse or by typing values, and keeps the two in step. UpdateMe fits the picture into at most 560
' by 511 and stores the source-to-preview factor in ZoomRate. It also loads a clean scaled copy,
' written as Jpg.jpg, into P2; every redraw restores P2.Image and paints a red frame onto a fresh
' bitmap that replaces P.Image. The mouse handlers write offsets and size into TL, TT, TR, TB, TW
' and TH while Draw is True, which keeps the ValueChanged handlers from redrawing until the button
' is released. The ValueChanged handlers go the other way, turning typed values back into a frame,
' and NoCh stops TW and TH from reacting while TL_ValueChanged writes them.
Imports System.Drawing.Imaging
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "简单自定义函数"
    ''' <summary>
    ''' Fits the picture within 560 by 511 and keeps its aspect ratio. A 1920x1080 picture gives
    ''' 560x315 and a ZoomRate of about 3.43. An 800x1200 picture first becomes 560x840, is then
    ''' capped to 511 high and 341 wide, and gets a ZoomRate of about 2.35. ZoomRate is always taken
    ''' from the widths.
    ''' </summary>
    Private Sub UpdateMe(ByVal f As String)    '自动缩放到适合区域
        Dim SRc As Image   '原始Jpg
        Dim OH, OW As Long   '源宽、高
        ' This first load only reads the size and is disposed at once, so the file is not held
        ' open while P loads it below.
        SRc = Image.FromFile(f)   '原始Jpg文件
        OW = SRc.Width '源宽
        OH = SRc.Height '源高
        SRc.Dispose() '释放资源
        SRc = Nothing '清空
        Dim NW As Long   '宽
        Dim NH As Long   '高
        NW = OW
        NH = OH
        Dim Rate As Double   '纵横比
        ' Rate is a Double, and each assignment of a scaled size to a Long rounds to the nearest
        ' whole pixel.
        Rate = OW / OH
        If NW > 560 Then   '限定最大宽为560
            NW = 560
            NH = NW / Rate
        End If
        ' Height is checked after width, so a tall picture that still overflows after the width
        ' cap is shrunk again and its width recomputed from Rate.
        If NH > 511 Then  '限定最大高为511
            NH = 511
            NW = NH * Rate
        End If
        ' ZoomRate converts preview pixels back to source pixels; every handler below multiplies
        ' or divides by it.
        ZoomRate = OW / NW  '缩小倍数
        P.Width = NW
        P.Height = NH
        P.Load(f)  '首先在P中载入f图片
        Dim SrcBmp As Image  '原始Bmp
        Dim Dest As Bitmap  '缩小图
        SrcBmp = Image.FromFile(f)  '源文件
        ' Dest is scaled to the preview size and saved as Jpg.jpg, which P2 then loads, so P2
        ' holds an unmarked copy that each redraw restores before drawing a frame.
        Dest = New Bitmap(SrcBmp, P.Width, P.Height)
        Dest.Save(AppPath & "Jpg.jpg", ImageFormat.Jpeg)  '生成缩略图
        SrcBmp.Dispose() : Dest.Dispose() '释放资源
        P2.Width = P.Width
        P2.Height = P.Height
        P2.Load(AppPath & "Jpg.jpg")
        ' DoEvents lets the picture boxes repaint before the caller goes on.
        Application.DoEvents()
    End Sub
#End Region

#Region "DataGridView相关"
    ''' <summary>
    ''' After a right-click on a grid cell and confirmation, empties the list and returns counters,
    ''' sizes, status texts and the mask and crop controls to their starting state.
    ''' </summary>
    Private Sub DG_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DG.CellMouseUp
        '-------右键删除所有记录---------------
        Dim c As MsgBoxResult
        ' Rows.Count is an Integer and the comparison is a Boolean. True converts to -1, so the
        ' And gives the row count when the right button is used and 0 otherwise, and only a
        ' nonzero result passes.
        If DG.Rows.Count And e.Button = Windows.Forms.MouseButtons.Right Then
            c = MsgBox("清空列表?", vbExclamation + vbOKCancel, "消息")
            If c = vbOK Then
                DG.Rows.Clear()
                Fi = 0
                ExistFiles = ""
                CmdDelete.Enabled = False
                CmdDo.Enabled = False
                MaxHeight = 0
                MaxWidth = 0
                SBFC.Text = "0000"
                SBWV.Text = "0000"
                SBHV.Text = "0000"
                CmdMask.Enabled = False
                ChMask.Enabled = False
                ChMask.Checked = False
                FrmS.Enabled = False
                ZoomR.Value = 0
                PlayDur.Value = 1
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The press point is stored and Draw is set first, so that the TL and TT assignments below,
    ''' which raise TL_ValueChanged, find Draw True and do nothing.
    ''' </summary>
    Private Sub P_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles P.MouseDown
        '-------定位坐标，准备鼠标画框--------
        StPosX = e.X '横坐标
        StPosY = e.Y '纵坐标
        Draw = True
        '------------选框仅仅左键--------
        If OpF.Checked Then
            ' Only a left press with rows in the grid and OpF checked places a frame of the size
            ' already in TW and TH, with its corner at the press point.
            If e.Button = Windows.Forms.MouseButtons.Left And DG.Rows.Count And OpF.Checked Then
                ' Runs the zoom handler before ZoomRate * ZoomR2 is read for the limits and values
                ' below.
                ZoomR_ValueChanged(sender, e)
                ' The limits for TL and TT are the preview size in source units; a 560-wide
                ' preview at ZoomRate 3.43 and ZoomR2 1 allows up to about 1920.
                TL.Maximum = P.Width * (ZoomRate * ZoomR2)
                TT.Maximum = P.Height * (ZoomRate * ZoomR2)
                TL.Value = StPosX * (ZoomRate * ZoomR2)
                TT.Value = StPosY * (ZoomRate * ZoomR2)
                Dim WW As Long '宽
                Dim HH As Long '高
                ' TW and TH hold source units, so dividing by the same factor gives the frame size
                ' in preview pixels: 960 becomes 280 at 3.43.
                WW = (TW.Value / (ZoomRate * ZoomR2)) : HH = (TH.Value / (ZoomRate * ZoomR2))   '根据ZoomR的值重新定义宽高
                Dim Src As Bitmap '暂存图
                Dim g As Graphics
                Dim Dest As Bitmap '暂存图
                Dim MyP As Pen
                ' Restoring P2.Image first means the frame from an earlier press does not stay
                ' under the new one.
                P.Image = P2.Image
                P.Refresh()
                Src = New Bitmap(P.Width, P.Height)
                g = Graphics.FromImage(Src)
                MyP = New Pen(Color.Red)
                g.DrawImage(P.Image, 0, 0)
                Dest = P.Image
                ' The frame is drawn on Src, a copy of the clean image, and Src then replaces the
                ' shown image, so P2 stays unmarked.
                g.DrawRectangle(Pens.Red, e.X, e.Y, WW, HH)
                P.Image = Src
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dragging with the left button, with rows present and OpF unchecked, draws a frame from the
    ''' press point to the pointer. On every move it also writes the offsets and size back into TL,
    ''' TT, TR, TB, TW and TH.
    ''' </summary>
    Private Sub P_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles P.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left And DG.Rows.Count And Not OpF.Checked Then
            Dim WW As Long '宽
            Dim HH As Long '高
            WW = TW.Value : HH = TH.Value   '根据ZoomR的值重新定义宽高
            Dim Src As Bitmap '暂存图
            Dim g As Graphics
            Dim Dest As Bitmap '暂存图
            Dim MyP As Pen
            ' The frame drawn by the last move is dropped here, so it is released first.
            If P.Image IsNot Nothing AndAlso P.Image IsNot P2.Image Then P.Image.Dispose()
            P.Image = P2.Image
            P.Refresh()
            Src = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(Src)
            MyP = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)
            ' If the pointer leaves P, the handler beeps and exits without assigning Src, so the
            ' restored clean image stays shown.
            Dest = P.Image
            '-----定位不超此PictureBox边界-----
            If e.X < 0 Or e.X > P.Width Or e.Y < 0 Or e.Y > P.Height Then Beep() : g.Dispose() : MyP.Dispose() : Src.Dispose() : Exit Sub
            '------------选择裁剪区域-------
            If e.X >= StPosX And e.Y >= StPosY Then '左上
                If OpF.Checked Then '此处为FALSE
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, WW, 1)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, 1, HH)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, WW, 1)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, 1, HH)
                Else
                    ' Each edge is drawn as a rectangle one pixel thick, so the four calls outline
                    ' the area between the press point and the pointer.
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, e.X - StPosX, 1)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, 1, e.Y - StPosY)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, e.X - StPosX, 1)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, 1, e.Y - StPosY)
                End If
                ' With OPR checked the values are whole percentages of the preview: a press at x
                ' 56 in a 560-wide preview gives TL 10. TR is the share of the width lying to the
                ' right of the pointer.
                If OPR.Checked Then '相对
                    TL.Value = Convert.ToInt64(100 * StPosX) / P.Width
                    TT.Value = Convert.ToInt64(100 * StPosY) / P.Height
                    TR.Value = Convert.ToInt64(100 * (P.Width - e.X)) / P.Width
                    TB.Value = Convert.ToInt64(100 * (P.Height - e.Y)) / P.Height
                ElseIf OpF.Checked Then   '百分比
                    TL.Value = (StPosX * ZoomRate)
                    TT.Value = (StPosY * ZoomRate)
                Else                        '像素
                    ' Otherwise the values are source pixels: x 56 times ZoomRate 3.43 gives TL
                    ' 192, and TR and TB measure from the pointer to the right and bottom edges.
                    TL.Value = (StPosX * ZoomRate)
                    TT.Value = (StPosY * ZoomRate)
                    TR.Value = (P.Width - e.X) * ZoomRate
                    TB.Value = (P.Height - e.Y) * ZoomRate
                End If
            ElseIf e.X > StPosX And e.Y < StPosY Then    '右上
                If OpF.Checked Then
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, WW, 1)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, 1, HH)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, WW, 1)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, 1, HH)
                Else
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, e.X - StPosX, 1)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, 1, StPosY - e.Y)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, e.X - StPosX, 1)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, 1, StPosY - e.Y)
                End If
                ' When the pointer is above and to the right of the press point, the top value
                ' comes from the pointer and the bottom value from the press point.
                If OPR.Checked Then '相对
                    TL.Value = Convert.ToInt64(100 * StPosX) / P.Width
                    TB.Value = Convert.ToInt64(100 * (P.Height - StPosY)) / P.Height
                    TR.Value = Convert.ToInt64(100 * (P.Width - e.X)) / P.Width
                    TT.Value = Convert.ToInt64(100 * e.Y) / P.Height
                ElseIf OpF.Checked Then    '百分比
                    TL.Value = (StPosX * ZoomRate)
                    TT.Value = (e.Y * ZoomRate)
                Else                       '像素
                    TL.Value = (StPosX * ZoomRate)
                    TB.Value = (P.Height - StPosY) * ZoomRate
                    TR.Value = (P.Width - e.X) * ZoomRate
                    TT.Value = (e.Y * ZoomRate)
                End If
            ElseIf e.X < StPosX And e.Y > StPosY Then    '左下
                If OpF.Checked Then
                    g.DrawRectangle(Pens.Red, e.X, StPosY, WW, 1)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, 1, HH)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, 1, HH)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, WW, 1)
                Else
                    g.DrawRectangle(Pens.Red, e.X, StPosY, StPosX - e.X, 1)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, 1, e.Y - StPosY)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, 1, e.Y - StPosY)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, StPosX - e.X, 1)
                End If
                ' When the pointer is below and to the left, the left value comes from the pointer
                ' and the right value from the press point.
                If OPR.Checked Then '相对
                    TL.Value = Convert.ToInt64(100 * e.X) / P.Width
                    TT.Value = Convert.ToInt64(100 * StPosY) / P.Height
                    TR.Value = Convert.ToInt64(100 * (P.Width - StPosX)) / P.Width
                    TB.Value = Convert.ToInt64(100 * (P.Height - e.Y)) / P.Height
                ElseIf OpF.Checked Then   '百分比
                    TL.Value = (e.X * ZoomRate)
                    TT.Value = (StPosY * ZoomRate)
                Else                         '像素
                    TL.Value = (e.X * ZoomRate)
                    TT.Value = (StPosY * ZoomRate)
                    TR.Value = (P.Width - StPosX) * ZoomRate
                    TB.Value = (P.Height - e.Y) * ZoomRate
                End If
            Else                                           '右下
                If OpF.Checked Then
                    g.DrawRectangle(Pens.Red, e.X, e.Y, WW, 1)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, 1, HH)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, 1, HH)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, WW, 1)
                Else
                    g.DrawRectangle(Pens.Red, e.X, e.Y, StPosX - e.X, 1)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, 1, StPosY - e.Y)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, 1, StPosY - e.Y)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, StPosX - e.X, 1)
                End If
                ' This last case also covers a pointer directly above or level with the press
                ' point, where the drawn width or height can be zero; both left and top come from
                ' the pointer.
                If OPR.Checked Then '相对
                    TL.Value = Convert.ToInt64(100 * e.X) / P.Width
                    TT.Value = Convert.ToInt64(100 * e.Y) / P.Height
                    TR.Value = Convert.ToInt64(100 * (P.Width - StPosX)) / P.Width
                    TB.Value = Convert.ToInt64(100 * (P.Height - StPosY)) / P.Height
                ElseIf OpF.Checked Then     '百分比
                    TL.Value = (e.X * ZoomRate)
                    TT.Value = (e.Y * ZoomRate)
                Else                        '像素
                    TL.Value = (e.X * ZoomRate)
                    TT.Value = (e.Y * ZoomRate)
                    TR.Value = (P.Width - StPosX) * ZoomRate
                    TB.Value = (P.Height - StPosY) * ZoomRate
                End If
            End If
            ' Once On Error Resume Next is active it stays so to the end of the procedure, so a
            ' size the control rejects is skipped instead of raising.
            On Error Resume Next
            ' The size is the distance between press point and pointer in source pixels, whichever
            ' way the drag went: 280 preview pixels at 3.43 give 960.
            TW.Value = Math.Abs(StPosX - e.X) * ZoomRate
            On Error Resume Next
            TH.Value = Math.Abs(StPosY - e.Y) * ZoomRate
            ' Src is not disposed here because it becomes P.Image; the next move disposes it
            ' before restoring P2.Image.
            g.Dispose() : MyP.Dispose()
            P.Image = Src
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever OpF changes. It sets the size limits from MaxWidth and MaxHeight, loads a
    ''' default size and offsets, enables TW and TH, disables TR and TB, and then redraws through
    ''' TL_ValueChanged.
    ''' </summary>
    Private Sub OpF_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpF.CheckedChanged
        '//////////选百分比///////////////
        FrmS.Text = "裁剪参数(单位像素):"
        TW.Maximum = MaxWidth
        TH.Maximum = MaxHeight
        ' A default outside a control's range, such as 1920 when MaxWidth is smaller, is skipped
        ' and the old value stays.
        On Error Resume Next
        TW.Value = 1920
        On Error Resume Next
        TH.Value = 1080
        On Error Resume Next
        TL.Value = 50
        On Error Resume Next
        TT.Value = 50
        TW.Enabled = True
        TH.Enabled = True
        TR.Enabled = False
        TB.Enabled = False
        TW.Select()
        '-----------启动画取剪切框-------------
        On Error Resume Next
        ' With OpF checked, TL_ValueChanged passes straight on to TW_ValueChanged, which draws the
        ' fixed-size frame.
        TL_ValueChanged(sender, e)
        TW.Maximum = MaxWidth
        TH.Maximum = MaxHeight
        TW.Enabled = True
        TH.Enabled = True
    End Sub

    ''' <summary>
    ''' Releasing the button ends a drag; with Draw False again, later edits redraw through the
    ''' ValueChanged handlers.
    ''' </summary>
    Private Sub P_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles P.MouseUp
        '-------恢复扫描的功能------
        If ChTxt.Checked Then LS.Visible = True
        Draw = False
    End Sub

    ''' <summary>
    ''' Redraws the frame from typed values. With OpF checked it hands over to TW_ValueChanged.
    ''' Otherwise it treats TL, TT, TR and TB as distances from the four edges, derives TW and TH
    ''' and draws the frame. Nothing happens while Draw or LoadMe is True.
    ''' </summary>
    Private Sub TL_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TL.ValueChanged
        Dim theWidth As Long '像素大小宽
        Dim theHeight As Long '像素大小高
        '------像素，比例--------
        If Not Draw And OpF.Checked And Not LoadMe Then TW_ValueChanged(sender, e) : Exit Sub
        If Not Draw And Not OpF.Checked And Not LoadMe Then
            ' NoCh stays True until the end, so the TW and TH assignments below do not trigger
            ' their own handlers' redraw.
            NoCh = True
            '------保证相对图象-----
            If OPR.Checked Then
                On Error Resume Next
                ' Keeps at least one unit between the left and right values: with TR at 30
                ' percent, TL can be at most 69. Setting TL here raises this handler again.
                If TL.Value >= (100 - TR.Value - 1) Then TL.Value = 100 - TR.Value - 1
            Else
                ' In pixels the limit is the preview width in source units, less TR, less one: 560
                ' × 3.43 × 1 is about 1920, so with TR 100, TL stops at 1819.
                On Error Resume Next
                '-----------关键
                If TL.Value >= (P.Width * ZoomRate * ZoomR2 - TR.Value - 1) Then TL.Value = P.Width * ZoomRate * ZoomR2 - TR.Value - 1
            End If
            Dim WW As Long '宽
            Dim HH As Long '高
            Dim StX As Long
            Dim StY As Long
            ' With OPA checked the values are source pixels scaled by ZoomRate * ZoomR2; otherwise
            ' they are percentages of the preview.
            If OPA.Checked Then       '以终为准-----
                On Error Resume Next
                StX = Convert.ToInt64(TL.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                StY = Convert.ToInt64(TT.Value / (ZoomRate * ZoomR2))
            Else
                On Error Resume Next
                StX = (TL.Value * P.Width) / 100
                On Error Resume Next
                StY = (TT.Value * P.Height) / 100
            End If
            If OPA.Checked Then       '以终为准-----
                On Error Resume Next
                ' Pixel mode: what the margins leave of the picture, in source pixels. A 560-wide
                ' preview of an 800-wide picture with TL 100 and TR 100 leaves 600.
                TW.Value = P.Width * (ZoomRate * ZoomR2) - TL.Value - TR.Value
                On Error Resume Next
                TH.Value = P.Height * (ZoomRate * ZoomR2) - TT.Value - TB.Value
            Else
                On Error Resume Next
                ' In percent mode, the share left between the margins is taken in preview pixels
                ' and then scaled to source units: TL 10 and TR 20 on 560 leave 392, about 1344 at
                ' 3.43.
                TW.Value = ((P.Width * (100 - TL.Value - TR.Value)) / 100) * (ZoomRate * ZoomR2)
                On Error Resume Next
                TH.Value = ((P.Height * (100 - TT.Value - TB.Value)) / 100) * (ZoomRate * ZoomR2)
            End If
            On Error Resume Next
            WW = TW.Value
            HH = TH.Value
            theWidth = (WW / ZoomRate)
            theHeight = (HH / ZoomRate)
            ' Each redraw restores the clean copy from P2 and paints on a new Src, so only one
            ' frame shows.
            P.Image = P2.Image
            P.Refresh()
            Dim Src As Bitmap '暂存图
            Dim g As Graphics
            Dim Dest As Bitmap '暂存图
            Dim MyP As Pen
            Src = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(Src)
            MyP = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)
            Dest = P.Image
            If OPA.Checked Then       '以终为准-----
                On Error Resume Next
                ' The frame is drawn in preview pixels: TL 192 and TR 384 at a factor of 3.43 give
                ' a left of 56 and a width of 560 − 168 = 392.
                StX = (TL.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                StY = (TT.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                theWidth = (P.Width - (TL.Value + TR.Value) / (ZoomRate * ZoomR2))
                On Error Resume Next
                theHeight = (P.Height - (TT.Value + TB.Value) / (ZoomRate * ZoomR2))
                On Error Resume Next
                g.DrawRectangle(Pens.Red, StX, StY, theWidth, theHeight)
            Else
                On Error Resume Next
                ' Percent values map straight onto the preview: TL 10 and TR 20 on a width of 560
                ' give a left of 56 and a width of 392.
                StX = (P.Width * TL.Value) / 100
                On Error Resume Next
                StY = (P.Height * TT.Value) / 100
                On Error Resume Next
                theWidth = ((P.Width * (100 - TL.Value - TR.Value)) / 100)
                On Error Resume Next
                theHeight = ((P.Height * (100 - TT.Value - TB.Value)) / 100)
                On Error Resume Next
                g.DrawRectangle(Pens.Red, StX, StY, theWidth, theHeight)
            End If
            ' DoEvents lets pending repaints run before Src replaces the image.
            Application.DoEvents()
            P.Image = Src
            '----------以下：特殊处理！！
            NoCh = False
        End If
    End Sub

    ''' <summary>
    ''' Runs only with OpF checked, and not while dragging, loading or inside TL_ValueChanged. It
    ''' caps TW and TH so the frame stays inside the picture, then redraws the frame at TL, TT.
    ''' </summary>
    Private Sub TW_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TW.ValueChanged
        '-------像素--
        If Not Draw And Not LoadMe And Not NoCh Then
            If OpF.Checked Then
                Dim WW As Long '宽
                Dim HH As Long '高
                WW = TW.Value : HH = TH.Value   '根据ZoomR的值重新定义宽高
                Dim StX As Long
                Dim StY As Long
                ' With OpF checked the first branch is always taken, so TL and TT are used
                ' directly as source-pixel offsets.
                If OPA.Checked Or OpF.Checked Then
                    StX = TL.Value
                    StY = TT.Value
                ElseIf OPR.Checked Then
                    StX = (TL.Value * P.Width) / 100
                    StY = (TT.Value * P.Height) / 100
                End If
                On Error Resume Next
                ' Keeps the frame inside the right edge: with a preview about 1920 units wide and
                ' TL 50, TW is capped at 1870. Assigning TW raises this handler again with the
                ' capped value.
                If TW.Value >= (P.Width * ZoomRate * ZoomR2 - StX) Then TW.Value = (P.Width * ZoomRate * ZoomR2 - StX) '不超宽框
                On Error Resume Next
                If TH.Value >= (P.Height * ZoomRate * ZoomR2 - StY) Then TH.Value = (P.Height * ZoomRate * ZoomR2 - StY) '不超高框
                Dim WW2 As Long '宽
                Dim HH2 As Long '高
                WW2 = (WW / (ZoomRate * ZoomR2)) : HH2 = (HH / (ZoomRate * ZoomR2))   '根据ZoomR的值重新定义宽高
                P.Image = P2.Image
                P.Refresh()
                Dim Src As Bitmap '暂存图
                Dim g As Graphics
                Dim Dest As Bitmap '暂存图
                Dim MyP As Pen
                Src = New Bitmap(P.Width, P.Height)
                g = Graphics.FromImage(Src)
                MyP = New Pen(Color.Red)
                g.DrawImage(P.Image, 0, 0)
                Dest = P.Image
                On Error Resume Next
                ' The drawn frame uses the values after capping, converted to preview pixels: TL
                ' 192 and TW 960 at 3.43 give x 56 and a width of 280.
                StX = (TL.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                StY = (TT.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                WW2 = (TW.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                HH2 = (TH.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                g.DrawRectangle(Pens.Red, StX, StY, WW2, HH2)
                P.Image = Src
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same capping and redraw as TW_ValueChanged, so editing the height also re-checks the width
    ''' against the right edge.
    ''' </summary>
    Private Sub TH_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TH.ValueChanged
        '------像素--------
        If Not Draw And Not LoadMe And Not NoCh Then
            If OpF.Checked Then
                Dim WW As Long '宽
                Dim HH As Long '高
                WW = TW.Value : HH = TH.Value   '根据ZoomR的值重新定义宽高
                Dim StX As Long
                Dim StY As Long
                If OPA.Checked Or OpF.Checked Then
                    On Error Resume Next
                    StX = TL.Value
                    On Error Resume Next
                    StY = TT.Value
                Else
                    On Error Resume Next
                    StX = (TL.Value * P.Width) / 100
                    On Error Resume Next
                    StY = (TT.Value * P.Height) / 100
                End If
                On Error Resume Next
                If TW.Value >= (P.Width * ZoomRate * ZoomR2 - StX) Then TW.Value = (P.Width * ZoomRate * ZoomR2 - StX) '不超宽框
                On Error Resume Next
                ' Keeps the frame inside the bottom edge: with a preview about 1080 units high and
                ' TT 50, TH stops at 1030.
                If TH.Value >= (P.Height * ZoomRate * ZoomR2 - StY) Then TH.Value = (P.Height * ZoomRate * ZoomR2 - StY) '不超高框
                Dim WW2 As Long '宽
                Dim HH2 As Long '高
                WW2 = (WW / (ZoomRate * ZoomR2)) : HH2 = (HH / (ZoomRate * ZoomR2))   '根据ZoomR的值重新定义宽高
                P.Image = P2.Image
                P.Refresh()
                Dim Src As Bitmap '暂存图
                Dim g As Graphics
                Dim Dest As Bitmap '暂存图
                Dim MyP As Pen
                Src = New Bitmap(P.Width, P.Height)
                g = Graphics.FromImage(Src)
                MyP = New Pen(Color.Red)
                g.DrawImage(P.Image, 0, 0)
                Dest = P.Image
                On Error Resume Next
                StX = (TL.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                StY = (TT.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                WW2 = (TW.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                HH2 = (TH.Value / (ZoomRate * ZoomR2))
                On Error Resume Next
                g.DrawRectangle(Pens.Red, StX, StY, WW2, HH2)
                P.Image = Src
            End If
        End If
    End Sub
End Class
