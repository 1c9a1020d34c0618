' Handles the option controls of the main form: crop margins, the picture preview, the file grid,
' the output settings and a text overlay. The margin handlers TR, TT and TB clamp their own value,
' then recompute the result size in TW and TH. Each redraws the preview by copying P2's image into
' P and drawing a red rectangle over the kept area. The margins are read as pixels at ZoomRate
' when OPA is checked, or as percentages when OPR is checked. TText_TextChanged builds the overlay
' font and places the preview label LS over P, and most text controls call back into it. Redraws
' run only while Draw and LoadMe are False, with NoCh held True until each finishes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Right-margin handler; together with TT and TB it keeps the crop box, the size fields and the
    ''' preview in step.
    ''' </summary>
    Private Sub TR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TR.ValueChanged
        ' With OpF checked, the right margin is left to TW_ValueChanged, and none of the clamping
        ' or drawing below runs.
        If Draw = False And OpF.Checked = True And LoadMe = False Then
            TW_ValueChanged(sender, e)
            Exit Sub
        End If
        ' Draw and LoadMe both block the update, so setting controls while either is True causes
        ' no redraw.
        If Draw = False And OpF.Checked = False And LoadMe = False Then
            NoCh = True

            ' The margin is clamped so the left and right margins always leave at least one unit.
            ' In percent mode with TL = 20, the highest TR is 100 - 20 - 1 = 79, so a TR of 85 is
            ' set back to 79.
            If OPR.Checked = True Then
                On Error Resume Next
                If TR.Value >= 100 - TL.Value - 1 Then
                    TR.Value = 100 - TL.Value - 1
                End If
            Else
                On Error Resume Next
                ' In pixel mode the bound is the zoomed width. With P.Width = 400, ZoomRate = 2
                ' and TL = 50, TR can reach 400 * 2 - 50 - 1 = 749 at most. Writing TR here raises
                ' ValueChanged again and re-enters this handler.
                If TR.Value >= P.Width * ZoomRate - TL.Value - 1 Then TR.Value = P.Width * ZoomRate - TL.Value - 1
            End If

            Dim g As Graphics
            Dim REVZW, REVZH As Long
            Dim REVZW2, REVZH2 As Long
            Dim bmp As Bitmap
            Dim myImage As Bitmap
            Dim x, y As Long
            Dim W, H As Long
            Dim mP As Pen

            ' Converts the left and top margins into picture coordinates. In pixel mode TL = 50 at
            ' ZoomRate 2 gives x = 25. In percent mode TL = 10 on a 400-wide picture gives x = 40.
            If OPA.Checked = True Then
                x = TL.Value / (ZoomRate)
                y = TT.Value / (ZoomRate)
            Else
                x = (TL.Value * P.Width / 100)
                y = (TT.Value * P.Height / 100)
            End If


            If OPA.Checked = True Then
                ' The pixel margins come off the picture's size in source pixels.
                On Error Resume Next
                ' Example: P.Width = 400, ZoomRate = 2, TL = 50 and TR = 30 give TW = 800 - 80 =
                ' 720. A result outside TW's range raises an error, which is skipped, and TW keeps
                ' its old value.
                TW.Value = P.Width * (ZoomRate) - TL.Value - TR.Value
                On Error Resume Next
                TH.Value = P.Height * (ZoomRate) - TT.Value - TB.Value
            Else
                On Error Resume Next
                ' In percent mode the kept share is scaled back to pixels and then zoomed. For
                ' example, TL = 10 and TR = 20 on a 400-wide picture keep 400 * 70 / 100 = 280
                ' pixels, and at ZoomRate 2 that makes TW = 560.
                TW.Value = (P.Width * (100 - TL.Value - TR.Value) / 100) * (ZoomRate)
                On Error Resume Next
                TH.Value = (P.Height * (100 - TT.Value - TB.Value) / 100) * (ZoomRate)
            End If

            ' Each On Error Resume Next statement also clears Err, so a failure in one step never
            ' carries into the next. Execution simply goes on with whatever values the fields
            ' hold.
            REVZW = (TW.Value)
            REVZH = (TH.Value)
            REVZW2 = REVZW / ZoomRate
            REVZH2 = REVZH / ZoomRate

            ' The picture is restored from P2 before each drawing, so each preview shows only the
            ' latest rectangle and never earlier ones.
            P.Image = P2.Image
            P.Refresh()
            ' The bitmap has the control's size, and the clean image is drawn at its origin. The
            ' red box is then drawn on this copy rather than on P2's image.
            bmp = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(bmp)
            mP = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)

            myImage = P.Image

            ' The rectangle is drawn in unzoomed picture pixels. The margins are divided by
            ' ZoomRate, so TL = 50 and TR = 30 at ZoomRate 2 give x = 25 and a width of 400 - 80 /
            ' 2 = 360.
            If OPA.Checked = True Then
                x = TL.Value / (ZoomRate)
                y = TT.Value / (ZoomRate)

                On Error Resume Next
                REVZW2 = P.Width - (TL.Value + TR.Value) / (ZoomRate)
                On Error Resume Next
                REVZH2 = P.Height - (TT.Value + TB.Value) / (ZoomRate)

                On Error Resume Next
                g.DrawRectangle(Pens.Red, x, y, REVZW2, REVZH2)
            Else

                ' Percent mode places the box directly from the percentages. TL = 10 and TR = 20
                ' on a 400-wide picture give x = 40 and a width of 280.
                x = (P.Width * TL.Value) / 100
                y = (P.Height * TT.Value) / 100

                On Error Resume Next
                REVZW2 = (P.Width * (100 - TL.Value - TR.Value)) / 100
                On Error Resume Next
                REVZH2 = (P.Height * (100 - TT.Value - TB.Value)) / 100
                On Error Resume Next
                g.DrawRectangle(Pens.Red, x, y, REVZW2, REVZH2)
            End If

            ' P now shows the framed copy, while P2 still holds the unmarked image for the next
            ' redraw.
            P.Image = bmp
            NoCh = False
        End If

    End Sub
    ''' <summary>
    ''' Top-margin handler. It follows the same steps as TR_ValueChanged, except that in pixel mode
    ''' every zoom factor is the product ZoomRate * ZoomR2 instead of ZoomRate alone.
    ''' </summary>
    Private Sub TT_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TT.ValueChanged
        If Draw = False And OpF.Checked = True And LoadMe = False Then
            On Error Resume Next
            TW_ValueChanged(sender, e)
            Exit Sub
        End If
        If Draw = False And OpF.Checked = False And LoadMe = False Then
            NoCh = True

            If OPR.Checked = True Then
                On Error Resume Next
                If TT.Value >= 100 - TB.Value - 1 Then
                    TT.Value = 100 - TB.Value - 1
                End If
            Else
                On Error Resume Next
                ' Example: P.Height = 300, ZoomRate = 2, ZoomR2 = 0.75 and TB = 20 cap TT at 300 *
                ' 1.5 - 20 - 1 = 429.
                If TT.Value >= P.Height * (ZoomRate * ZoomR2) - TB.Value - 1 Then TT.Value = (P.Height * (ZoomRate * ZoomR2)) - TB.Value - 1
            End If


            Dim g As Graphics
            Dim REVZW, REVZH As Long
            Dim REVZW2, REVZH2 As Long
            Dim bmp As Bitmap
            Dim myImage As Bitmap
            Dim x, y As Long
            Dim W, H As Long
            Dim mP As Pen

            If OPA.Checked = True Then
                On Error Resume Next
                x = TL.Value / (ZoomRate * ZoomR2)
                On Error Resume Next
                y = TT.Value / (ZoomRate * ZoomR2)
            Else
                On Error Resume Next
                x = (TL.Value * P.Width / 100)
                On Error Resume Next
                y = (TT.Value * P.Height / 100)
            End If

            ' TH here uses the new top margin, so with the numbers above and TT = 40, TH = 450 -
            ' 40 - 20 = 390.
            If OPA.Checked = True Then
                On Error Resume Next
                TW.Value = P.Width * (ZoomRate * ZoomR2) - TL.Value - TR.Value
                On Error Resume Next
                TH.Value = P.Height * (ZoomRate * ZoomR2) - TT.Value - TB.Value
            Else
                On Error Resume Next
                TW.Value = (P.Width * (100 - TL.Value - TR.Value) / 100) * (ZoomRate * ZoomR2)
                On Error Resume Next
                TH.Value = (P.Height * (100 - TT.Value - TB.Value) / 100) * (ZoomRate * ZoomR2)
            End If
            On Error Resume Next
            REVZW = (TW.Value)
            REVZH = (TH.Value)
            REVZW2 = REVZW / ZoomRate
            REVZH2 = REVZH / ZoomRate

            P.Image = P2.Image
            P.Refresh()
            bmp = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(bmp)
            mP = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)

            myImage = P.Image

            If OPA.Checked = True Then
                On Error Resume Next
                x = TL.Value / (ZoomRate * ZoomR2)
                On Error Resume Next
                y = TT.Value / (ZoomRate * ZoomR2)

                On Error Resume Next
                ' The box height is reduced by the margins divided by the same product. TT = 40
                ' and TB = 20 at a product of 1.5 give 300 - 40 = 260.
                REVZW2 = P.Width - (TL.Value + TR.Value) / (ZoomRate * ZoomR2)
                On Error Resume Next
                REVZH2 = P.Height - (TT.Value + TB.Value) / (ZoomRate * ZoomR2)

                On Error Resume Next
                g.DrawRectangle(Pens.Red, x, y, REVZW2, REVZH2)
            Else

                On Error Resume Next
                x = (P.Width * TL.Value) / 100
                On Error Resume Next
                y = (P.Height * TT.Value) / 100

                On Error Resume Next
                REVZW2 = (P.Width * (100 - TL.Value - TR.Value)) / 100
                On Error Resume Next
                REVZH2 = (P.Height * (100 - TT.Value - TB.Value)) / 100
                On Error Resume Next
                g.DrawRectangle(Pens.Red, x, y, REVZW2, REVZH2)
            End If

            P.Image = bmp
            NoCh = False
        End If
    End Sub

    ''' <summary>
    ''' Bottom-margin handler. It has no OpF branch, so with OpF checked a change to TB does nothing
    ''' here. Otherwise it mirrors TR_ValueChanged vertically, using ZoomRate alone.
    ''' </summary>
    Private Sub TB_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB.ValueChanged
        If Draw = False And OpF.Checked = False And LoadMe = False Then
            NoCh = True

            If OPR.Checked = True Then
                On Error Resume Next
                If TB.Value >= 100 - TT.Value - 1 Then
                    TB.Value = 100 - TT.Value - 1
                End If

            Else
                On Error Resume Next
                ' Keeps at least one unit between the top and bottom margins. With P.Height = 300,
                ' ZoomRate = 2 and TT = 40, TB can be at most 559.
                If TB.Value >= P.Height * ZoomRate - TT.Value - 1 Then TB.Value = (P.Height * ZoomRate) - TT.Value - 1
            End If
            Dim g As Graphics
            Dim REVZW, REVZH As Long
            Dim REVZW2, REVZH2 As Long
            Dim bmp As Bitmap
            Dim myImage As Bitmap
            Dim x, y As Long
            Dim W, H As Long
            Dim mP As Pen

            If OPA.Checked = True Then
                x = TL.Value / ZoomRate
                y = TT.Value / ZoomRate
            Else
                x = (TL.Value * P.Width / 100)
                y = (TT.Value * P.Height / 100)
            End If

            If OPA.Checked = True Then
                On Error Resume Next
                TW.Value = P.Width * ZoomRate - TL.Value - TR.Value
                On Error Resume Next
                TH.Value = P.Height * ZoomRate - TT.Value - TB.Value
            Else
                On Error Resume Next
                TW.Value = (P.Width * (100 - TL.Value - TR.Value) / 100) * ZoomRate
                On Error Resume Next
                TH.Value = (P.Height * (100 - TT.Value - TB.Value) / 100) * ZoomRate
            End If

            REVZW = (TW.Value)
            REVZH = (TH.Value)
            REVZW2 = REVZW / ZoomRate
            REVZH2 = REVZH / ZoomRate

            P.Image = P2.Image
            P.Refresh()
            bmp = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(bmp)
            mP = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)

            myImage = P.Image

            If OPA.Checked = True Then
                x = TL.Value / ZoomRate
                y = TT.Value / ZoomRate

                On Error Resume Next
                REVZW2 = P.Width - (TL.Value + TR.Value) / ZoomRate
                On Error Resume Next
                REVZH2 = P.Height - (TT.Value + TB.Value) / ZoomRate

                On Error Resume Next
                g.DrawRectangle(Pens.Red, x, y, REVZW2, REVZH2)
            Else

                x = (P.Width * TL.Value) / 100
                y = (P.Height * TT.Value) / 100

                On Error Resume Next
                REVZW2 = (P.Width * (100 - TL.Value - TR.Value)) / 100
                On Error Resume Next
                REVZH2 = (P.Height * (100 - TT.Value - TB.Value)) / 100
                On Error Resume Next
                g.DrawRectangle(Pens.Red, x, y, REVZW2, REVZH2)
            End If

            P.Image = bmp
            NoCh = False
        End If
    End Sub

    ''' <summary>
    ''' Leaving the ZoomR box re-runs both the crop refresh and the overlay refresh, so a typed
    ''' value takes effect even without a ValueChanged event.
    ''' </summary>
    Private Sub ZoomR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomR.Validated
        TW_ValueChanged(sender, e)
        TText_TextChanged(sender, e)
    End Sub


    ''' <summary>
    ''' Zoom change. When CmdDo is enabled, the left and top margins are first reset to 20, and each
    ''' reset can raise its own margin handler before the new zoom factor is stored.
    ''' </summary>
    Private Sub ZoomR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomR.ValueChanged
        If CmdDo.Enabled = True Then
            On Error Resume Next
            TL.Value = 20
            On Error Resume Next
            TT.Value = 20
        End If
        On Error Resume Next
        ' ZoomR2 is the share left after the ZoomR percentage. ZoomR = 25 gives 0.75, and ZoomR =
        ' 0 gives 1. The overlay font divides by this value.
        ZoomR2 = (100 - ZoomR.Value) / 100
        On Error Resume Next
        TW_ValueChanged(sender, e)
        On Error Resume Next
        TText_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Clicking the preview re-runs both refreshes, which redraws the box and puts the overlay
    ''' label back in place.
    ''' </summary>
    Private Sub P_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P.Click
        On Error Resume Next
        TW_ValueChanged(sender, e)
        On Error Resume Next
        TText_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Total play time is one PlayDur step per grid row, shown as hh:mm:ss.
    ''' </summary>
    Private Sub PlayDur_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayDur.ValueChanged
        Dim s, h, m As Object
        On Error Resume Next
        Dim inttmp As Long
        ' Example: 3 rows at PlayDur = 1500 give 4500 seconds, so h = 1, m = (4500 - 3600) \ 60 =
        ' 15 and s = 0, shown as 01:15:00. Format pads each part to two digits, and hours above 99
        ' show in full.
        inttmp = DG.Rows.Count * PlayDur.Value
        h = inttmp \ 3600
        m = (inttmp - h * 3600) \ 60
        s = inttmp Mod 60
        h = Format(h, "00")
        m = Format(m, "00")
        s = Format(s, "00")
        TDura.Text = h & ":" & m & ":" & s
    End Sub

    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        ' With rows listed but none selected there is nothing to remove.
        If DG.Rows.Count <> 0 And DG.SelectedRows.Count = 0 Then Exit Sub
        On Error Resume Next
        ' The grid index and the file key are read before the row goes, because SelectedRows no
        ' longer holds the row after RemoveAt.
        Dim I As String = DG.SelectedRows(0).Index
        ' The key joins the text of cell 2, cell 0, a dot and cell 1. It must match an ExistFiles
        ' entry exactly, apart from letter case, for the Replace below to remove anything.
        Dim F As String = DG.SelectedRows(0).Cells(2).Value & DG.SelectedRows(0).Cells(0).Value & "." & DG.SelectedRows(0).Cells(1).Value
        ' This On Error Resume Next statement clears any error from the two reads above, so only a
        ' failure of RemoveAt itself chooses the reset branch.
        On Error Resume Next
        DG.Rows.RemoveAt(I)
        If Err.Number = 0 Then
            ' Drops only the first vbCr-terminated entry that matches F, ignoring case.
            ExistFiles = Replace(ExistFiles, F & vbCr, "", 1, 1, CompareMethod.Text)
            Fi = Fi - 1
            SBFC.Text = Fi
        Else
            ' When the removal fails, including with an empty grid where there is no selected row,
            ' the whole list is wiped. The counters, sizes, mask and action buttons are then reset
            ' to their starting state.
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

        End If
        ' The duration is recomputed from the new row count on both paths.
        PlayDur_ValueChanged(sender, e)
    End Sub

    Private Sub CmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReg.Click
        Beep()
    End Sub

    ''' <summary>
    ''' The three format handlers do not test Checked, so each one writes its code into SaveType
    ''' both when its button is checked and when it is unchecked.
    ''' </summary>
    Private Sub OpDV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpDV.CheckedChanged
        SaveType = 5
    End Sub

    Private Sub Op3gp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Op3gp.CheckedChanged
        SaveType = 6
    End Sub

    Private Sub OpGiff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpGiff.CheckedChanged
        SaveType = 7
    End Sub

    ''' <summary>
    ''' An empty or blank overlay text is put back to the string kept in TText.Tag.
    ''' </summary>
    Private Sub TText_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If Trim(TText.Text) = "" Then TText.Text = TText.Tag
    End Sub

    ''' <summary>
    ''' Font, style, size and position changes all route through TText_TextChanged, so the preview
    ''' label is rebuilt in one place.
    ''' </summary>
    Private Sub CmbPosTxt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TText_TextChanged(sender, e)
    End Sub

    Private Sub CmbFontShape_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TText_TextChanged(sender, e)
    End Sub

    Private Sub CmbFontSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TText_TextChanged(sender, e)
    End Sub

    Private Sub CmbFont_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TText_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Lets the user choose one image as the frame mask and checks it against the current output
    ''' size.
    ''' </summary>
    Private Sub CmdMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMask.Click
        FDg.Title = "指定画框模板"
        FDg.Multiselect = False
        If FDg.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim sMsk As String = FDg.FileName
        Dim I As Image
        ' The image is opened only to read its size and is disposed right away. Image.FromFile
        ' keeps the file locked until then.
        I = Image.FromFile(sMsk)
        MsW = I.Width
        MsH = I.Height
        I.Dispose()

        ' The mask must exceed the output by at least 5 pixels in each direction. With TW = 640
        ' and TH = 480, a 645 × 485 image passes and a 644 × 485 image is refused.
        If MsW < TW.Value + 5 Or MsH < TH.Value + 5 Then
            MsgBox("不合格的图框（尺寸过小），请重新指定！", MsgBoxStyle.Critical, "消息")
            ChMask.Enabled = False
            ChMask.Checked = False
        Else
            PicMsk.Text = FDg.FileName
            ChMask.Enabled = True
            ChMask.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Choosing an output folder is what enables CmdDo, so the main action stays off until a path
    ''' is in LOut.
    ''' </summary>
    Private Sub CmdOutDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOutDir.Click

        FFDG.Description = "指定保存目录..."
        FFDG.ShowNewFolderButton = True
        If FFDG.ShowDialog() <> DialogResult.OK Then Exit Sub
        LOut.Text = FFDG.SelectedPath
        CmdDo.Enabled = True
    End Sub

    Private Sub LS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LS.Click
        LS.Visible = False
    End Sub

    Private Sub TAngle_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        TText_TextChanged(sender, e)
        On Error Resume Next
        TW_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Size preset. The combo text is split at "×", so "640×480" sets TW = 640 and TH = 480. If the
    ''' text has no "×", the second assignment fails and is skipped.
    ''' </summary>
    Private Sub CmbS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbS.SelectedIndexChanged
        Dim HV As String()
        HV = Split(CmbS.Text, "×")
        On Error Resume Next
        TW.Value = HV(0)
        On Error Resume Next
        TH.Value = HV(1)
    End Sub

    ''' <summary>
    ''' NextP is also written by Chman: pressing this button or unchecking Chman both set it True.
    ''' </summary>
    Private Sub CmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNext.Click
        NextP = True
    End Sub

    ''' <summary>
    ''' The output path is cleared on each switch, so the user must pick a destination again for the
    ''' new mode. Cut-only mode disables GroupBox2 and shows the folder picker instead of CmdOut.
    ''' </summary>
    Private Sub ChCutOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChCutOnly.CheckedChanged
        LOut.Text = ""
        If ChCutOnly.Checked = True Then
            GroupBox2.Enabled = False
            CmdOutDir.Visible = True
            CmdOut.Visible = False
            CmdDo.Text = "裁  剪"
        Else
            GroupBox2.Enabled = True
            CmdOutDir.Visible = False
            CmdOut.Visible = True
            CmdDo.Text = "压制视频"
        End If
    End Sub

    ''' <summary>
    ''' Checking ChPic unchecks it straight away and beeps, so the box never stays checked.
    ''' </summary>
    Private Sub ChPic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChPic.CheckedChanged
        If ChPic.Checked = True Then
            ChPic.Checked = False
            Beep()
        ElseIf ChPic.Checked = True Then
            FDg.Multiselect = False
            FDg.ShowDialog()
            CmdDo.Enabled = False
            If FDg.FileName <> "" Then LPic.Text = FDg.FileName
        End If
    End Sub

    Private Sub CmbPosTxt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbPosTxt.SelectedIndexChanged
        TText_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' The colour is read back from the dialog even if it is cancelled, and the label is then
    ''' rebuilt in that colour.
    ''' </summary>
    Private Sub PC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PC.Click
        DGC.ShowDialog()
        PC.BackColor = DGC.Color
        TText_TextChanged(sender, e)
    End Sub

    Private Sub CmbFontShape_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFontShape.SelectedIndexChanged
        TText_TextChanged(sender, e)
    End Sub

    Private Sub CmbFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFontSize.SelectedIndexChanged
        TText_TextChanged(sender, e)
    End Sub

    Private Sub CmbFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFont.SelectedIndexChanged
        TText_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Rebuilds the overlay preview: font, style and colour from the option controls, the text from
    ''' TText, then the corner or edge of P chosen by CmbPosTxt.
    ''' </summary>
    Private Sub TText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TText.TextChanged
        On Error Resume Next
        Dim V, V1, V2, V3 As Byte
        Dim cc As Color
        Dim fam As FontFamily
        Dim xStyle As FontStyle
        Dim fs As Long : Dim x2, y2 As Long
        Dim sFont As String = CmbFont.Text
        On Error Resume Next
        ' While InRun is True the size is used as entered. Otherwise it is shrunk to the preview
        ' scale: 24 with ZoomR2 = 0.75 and ZoomRate = 2 becomes 24 / 1.5 = 16.
        If InRun = True Then
            fs = CmbFontSize.Text
        Else
            fs = CmbFontSize.Text / (ZoomR2 * ZoomRate)
        End If
        V = PC.BackColor.R
        V1 = PC.BackColor.G
        V2 = PC.BackColor.B

        ' Index 0 is regular, 1 bold, 2 italic, 3 bold italic and 4 underline. Any other index,
        ' including -1 with nothing selected, leaves xStyle at its default of Regular.
        Select Case CmbFontShape.SelectedIndex
            Case 0
                xStyle = FontStyle.Regular
            Case 1
                xStyle = FontStyle.Bold
            Case 2
                xStyle = FontStyle.Italic
            Case 3
                xStyle = FontStyle.Bold Or FontStyle.Italic
            Case 4
                xStyle = FontStyle.Underline
        End Select

        cc = Color.FromArgb(RGB(V, V1, V2))
        ' If the font name is not a known family, the constructor fails and the error is skipped.
        ' The Font line then fails as well, so myFont and the label keep the previous font.
        fam = New FontFamily(sFont)
        myFont = New Font(fam, fs, xStyle, GraphicsUnit.Point)

        LS.Font = myFont
        LS.ForeColor = PC.BackColor
        LS.Text = TText.Text

        ' Places the label flush with P's edges using its new size. Index 0 is bottom-right, 1
        ' top-right, 2 bottom-left, 3 top-left, 4 bottom-centre and 5 top-centre. Any other index
        ' leaves it at the top-left.
        Select Case CmbPosTxt.SelectedIndex
            Case 0
                x2 = P.Width - LS.Width
                y2 = P.Height - LS.Height
            Case 1
                x2 = P.Width - LS.Width
                y2 = 0
            Case 2
                x2 = 0
                y2 = P.Height - LS.Height
            Case 3
                x2 = 0
                y2 = 0
            Case 4
                ' Centring example: P.Width = 400 and LS.Width = 100 give x2 = 150.
                x2 = (P.Width - LS.Width) / 2
                y2 = P.Height - LS.Height
            Case 5
                x2 = (P.Width - LS.Width) / 2
                y2 = 0
        End Select
        LS.Location = New Drawing.Point(x2, y2)
    End Sub

    ''' <summary>
    ''' Turns the whole text-overlay group on or off together with the preview label.
    ''' </summary>
    Private Sub ChTxt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChTxt.CheckedChanged
        ' The angle is reset to 0 on every toggle, so the overlay always starts without rotation.
        TAngle.Value = 0
        If ChTxt.Checked = True Then
            TAngle.Enabled = True
            CmbPosTxt.Enabled = True
            TText.Enabled = True
            ChHighJPG.Enabled = True
            CmbFont.Enabled = True
            CmbFontShape.Enabled = True
            CmbFontSize.Enabled = True
            PC.Enabled = True
            LS.Visible = True
            TText_TextChanged(sender, e)
        Else
            TAngle.Enabled = False
            CmbPosTxt.Enabled = False
            CmbPosTxt.SelectedIndex = 0
            TText.Enabled = False
            ChHighJPG.Enabled = False
            ChHighJPG.Checked = False
            CmbFont.Enabled = False
            CmbFontShape.Enabled = False
            CmbFontSize.Enabled = False
            PC.Enabled = False
            LS.Visible = False
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' NextP is the inverse of Chman, so checking Chman clears it and unchecking Chman sets it.
    ''' </summary>
    Private Sub Chman_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chman.CheckedChanged
        NextP = Not (Chman.Checked)
    End Sub
End Class
