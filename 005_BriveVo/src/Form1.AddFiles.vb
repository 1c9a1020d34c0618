' Builds the picture list in the grid DG, either from files picked in the FDg dialog or from a
' folder search, and then previews the first row. Each row holds name, extension, folder, width,
' height and size in KB. While rows are added, the shared MaxWidth, MaxHeight, file count Fi and
' ExistFiles record are updated, and the two maxima later set the ranges of the four trim sliders.
' The preview in P is fitted inside 560 by 511 keeping the aspect ratio, ZoomRate keeps the shrink
' factor, and a scaled JPEG copy written under AppPath is shown in P2.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '加载图片
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Dim f As Long
        Dim Pa As String
        Dim Na As String
        Dim nai As Image, naA As Image
        Dim nai_W As Long, nai_H As Long
        Dim temName As String
        Dim TemP As Long
        Dim L As Double
        Dim hv As Long
        Dim wv As Long
        FDg.ShowDialog()
        CmdDo.Enabled = False
        ' A cancelled dialog leaves FileNames empty, so the run ends here with CmdDo still
        ' disabled.
        If FDg.FileNames.Count = 0 Then Exit Sub
        CmdDo.Enabled = True
        ' The folder is taken once from the first file, separator included, and stored for every
        ' row. For example, "C:\a\b.jpg" gives TemP 5 and Pa "C:\a\".
        TemP = InStrRev(FDg.FileNames(0), IO.Path.DirectorySeparatorChar)
        Pa = Strings.Left(FDg.FileNames(0), TemP)
        Me.Enabled = False
        For f = 0 To FDg.FileNames.Count() - 1
            ' Percentage of files handled so far. With 3 files, the first pass gives CInt(100/3) =
            ' 33.
            PB.Value = CInt(((f + 1) * 100) / FDg.FileNames.Count())
            Me.Text = Tag & "  正在载入文件..." & f + 1 & "/" & FDg.FileNames.Count()
            ' ExistFiles is a list of paths, each ending in vbCr. Searching for the path plus
            ' that terminator skips files already listed and stops one path from matching a longer
            ' one that starts with it.
            If InStr(递归读取文件.ExistFiles, FDg.FileNames(f) & vbCr) = 0 Then
                TemP = InStrRev(FDg.FileNames(f), IO.Path.DirectorySeparatorChar)
                temName = Mid(FDg.FileNames(f), TemP + 1)
                ' Splits at the last dot, so "pic.v1.png" gives Na "png" and temName "pic.v1".
                TemP = InStrRev(temName, ".")
                Na = Mid(temName, TemP + 1)
                temName = Strings.Left(temName, TemP - 1)
                ' Executing On Error again on every pass clears Err, so the check below sees only
                ' this file's load error.
                On Error Resume Next
                nai = Image.FromFile(FDg.FileNames(f))
                ' A file that Image.FromFile cannot open is skipped: it gets no row, is not
                ' counted and is not recorded in ExistFiles.
                If Err.Number <> 0 Then GoTo 111
                DG.Rows.Add()
                DG.Rows(DG.Rows.Count() - 1).Cells(0).Value = temName
                DG.Rows(DG.Rows.Count() - 1).Cells(1).Value = Na
                DG.Rows(DG.Rows.Count() - 1).Cells(2).Value = Pa
                DG.Rows(DG.Rows.Count() - 1).Cells(3).Value = nai.Width
                DG.Rows(DG.Rows.Count() - 1).Cells(4).Value = nai.Height
                ' Size in KB rounded to a whole number, e.g. 153600 bytes gives 150.
                DG.Rows(DG.Rows.Count() - 1).Cells(5).Value = Math.Round(FileLen(FDg.FileNames(f)) / 1024, 0)
                '最大值
                If MaxHeight < nai.Height Then MaxHeight = nai.Height
                If MaxWidth < nai.Width Then MaxWidth = nai.Width
                '结束
                nai.Dispose()
                nai = Nothing
                ExistFiles = ExistFiles & FDg.FileNames(f) & vbCr
                Fi = Fi + 1
                SBFC.Text = Fi
                Application.DoEvents()
            End If
111:
        Next
        MsgBox("文件添加完毕！", MsgBoxStyle.Information, "消息")
        PB.Value = 0
        '设置修剪值
        If OPA.Checked = True Then
            TL.Maximum = MaxWidth
            TR.Maximum = MaxWidth
            TT.Maximum = MaxHeight
            TB.Maximum = MaxHeight
        Else
            TL.Maximum = 99
            TR.Maximum = 99
            TT.Maximum = 99
            TB.Maximum = 99
        End If
        '结束
        DG.Rows(0).Selected = True
        ' Rebuilds the full path from the folder, name and extension columns of the first row.
        Na = DG.Rows(0).Cells(2).Value & DG.Rows(0).Cells(0).Value & "." & DG.Rows(0).Cells(1).Value
        '图片加载 
        nai = Image.FromFile(Na)
        nai_W = nai.Width
        nai_H = nai.Height
        '卸载图片
        nai.Dispose()
        nai = Nothing
        '结束
        wv = nai_W
        hv = nai_H
        L = nai_W / nai_H
        '保持图片比例 
        If wv > 560 Then
            wv = 560
            hv = wv / L
        End If
        ' The height test runs after the width test, so a tall picture that was first cut to 560
        ' wide can be cut again to 511 high, narrowing wv further.
        If hv > 511 Then
            hv = 511
            wv = hv * L
        End If
        ZoomRate = nai_W / wv
        P.Width = wv
        P.Height = hv
        P.Load(Na)
        naA = System.Drawing.Image.FromFile(Na)
        ' The Bitmap constructor resamples the picture to the preview size. The result overwrites
        ' Jpg.jpg under AppPath on every load and feeds P2.
        Dim bmp As New System.Drawing.Bitmap(naA, P.Width, P.Height)
        bmp.Save(AppPath & "Jpg.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        naA.Dispose() : bmp.Dispose()
        P2.Width = P.Width
        P2.Height = P.Height
        P2.Load(AppPath & "Jpg.jpg")
        SBWV.Text = MaxWidth
        SBHV.Text = MaxHeight
        '判断是清空
        If DG.Rows.Count() <> 0 Then
            CmdDelete.Enabled = True
            ChTxt.Enabled = True
            ChPic.Enabled = True
            CmdMask.Enabled = True
            FrmS.Enabled = True
        Else
            FrmS.Enabled = False
            ChPic.Enabled = False
            ChPic.Checked = False
            ChTxt.Enabled = False
            ChTxt.Checked = False
            CmdDelete.Enabled = False
        End If
        '结束
        TL_ValueChanged(sender, e) '加载设置
        Me.Text = Tag
        Me.Enabled = True
    End Sub
    '输出格式
    Private Sub OPJpg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPJpg.CheckedChanged
        ' Each format option stores its own code in SaveType, 0 to 4 in the order JPEG, PNG, GIF,
        ' TIFF, BMP, and blanks LOut.
        SaveType = 0
        LOut.Text = ""
    End Sub
    Private Sub OPPng_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPPng.CheckedChanged
        SaveType = 1
        LOut.Text = ""
    End Sub
    Private Sub OPGif_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPGif.CheckedChanged
        SaveType = 2
        LOut.Text = ""
    End Sub
    Private Sub OPTif_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPTif.CheckedChanged
        SaveType = 3
        LOut.Text = ""
    End Sub
    Private Sub OpBmp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpBmp.CheckedChanged
        SaveType = 4
        LOut.Text = ""
    End Sub
    '读取文件
    Private Sub CmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRead.Click
        Dim Pa As String
        Dim Na As String
        Dim nai As Image
        Dim nai_W As Long
        Dim nai_H As Long
        Dim L As Double
        Dim wv As Long
        Dim hv As Long
        Dim bmp As System.Drawing.Bitmap
        Dim naA As Image
        ' Resets the shared list state, so a folder read replaces the grid instead of adding to
        ' it.
        ExistFiles = ""
        Fi = 0
        MaxWidth = 0
        MaxHeight = 0
        DG.Rows.Clear()
        Me.Enabled = False
        CmdDo.Enabled = False
        '搜索文件
        Pa = LIn.Text
        递归读取文件.SearchFile(Pa, DG, "", ChSub.Checked)
        PlayDur_ValueChanged(sender, e)
        MsgBox("文件添加完毕！", MsgBoxStyle.Information, "消息")
        PB.Value = 0
        '设置修剪值
        If OPA.Checked = True Then
            TL.Maximum = MaxWidth
            TR.Maximum = MaxWidth
            TT.Maximum = MaxHeight
            TB.Maximum = MaxHeight
        Else
            TL.Maximum = 99
            TR.Maximum = 99
            TT.Maximum = 99
            TB.Maximum = 99
        End If
        '结束
        ' A folder without pictures leaves the list empty: there is no first row to preview.
        If DG.Rows.Count() <> 0 Then
            DG.Rows(0).Selected = True
            Na = DG.Rows(0).Cells(2).Value & DG.Rows(0).Cells(0).Value & "." & DG.Rows(0).Cells(1).Value
        End If
        '图片加载 
        If Na <> "" AndAlso Dir(Na) <> "" Then
            nai = Image.FromFile(Na)
            nai_W = nai.Width
            nai_H = nai.Height
            '卸载图片
            nai.Dispose()
            nai = Nothing
            '结束
            wv = nai_W
            hv = nai_H
            L = nai_W / nai_H
            '保持图片比例 
            If wv > 560 Then
                wv = 560
                hv = wv / L
            End If
            If hv > 511 Then
                hv = 511
                wv = hv * L
            End If
            ZoomRate = nai_W / wv
            P.Width = wv
            P.Height = hv
            P.Load(Na)
            ' CmdDo is enabled only when a first picture was found and previewed.
            CmdDo.Enabled = True
            naA = System.Drawing.Image.FromFile(Na)
            bmp = New System.Drawing.Bitmap(naA, P.Width, P.Height)
            bmp.Save(AppPath & "Jpg.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            naA.Dispose() : bmp.Dispose()
            P2.Width = P.Width
            P2.Height = P.Height
            P2.Load(AppPath & "Jpg.jpg")
        End If
        SBWV.Text = MaxWidth
        SBHV.Text = MaxHeight
        '判断是清空
        If DG.Rows.Count() <> 0 Then
            CmdDelete.Enabled = True
            ChTxt.Enabled = True
            ChPic.Enabled = True
            CmdMask.Enabled = True
            FrmS.Enabled = True
        Else
            FrmS.Enabled = False
            ChPic.Enabled = False
            ChPic.Checked = False
            ChTxt.Enabled = False
            ChTxt.Checked = False
            CmdDelete.Enabled = False
        End If
        '结束
        ZoomR.Value = 0
        PlayDur.Value = 1
        TL_ValueChanged(sender, e) '加载设置
        Me.Text = Tag
        Me.Enabled = True
    End Sub
End Class
