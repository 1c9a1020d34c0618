' Batch-crops the pictures listed in DG and saves each cut either over its source file or as a
' chosen format in an output folder. Files reach the grid through the folder reader or the add
' dialog, and each row stores name, extension, folder, width, height and size in KB. The first or
' double-clicked row is fitted into P for preview, ZoomRate maps preview pixels back to image
' pixels, and a scaled JPEG copy in P2 is the clean background under the red frame. The cut is set
' as percent margins (OPR), pixel margins (OPA) or a fixed size at an offset (OpF), typed into TL,
' TR, TT, TB, TW and TH or dragged on P; the ValueChanged handlers redraw unless Draw, LoadMe or
' NoCh holds them back. CmdDo_Click then cuts the rows in order, pausing on each in manual mode,
' while a stored setting read at load decides whether the program runs and whether VLD unlocks
' ChSub, ChExif and batches past fifty rows.
Imports System.IO
Imports System.Drawing.Imaging

Public Class Form1
    ''' <summary>
    ''' True only when the stored setting read at load is "1". While False, ChExif and ChSub refuse
    ''' to be checked and CmdDo_Click stops after the fiftieth row.
    ''' </summary>
    Dim VLD As Boolean
    ''' <summary>
    ''' Output format code: 0 JPG, 1 PNG, 2 GIF, 3 TIFF, 4 BMP. Set by the format options, and per
    ''' file by CmdDo_Click while overwriting.
    ''' </summary>
    Dim SaveType As Long
    ''' <summary>
    ''' Image pixels per preview pixel, recomputed on every preview. For a 4000×3000 picture shown
    ''' at 560×420 it is 4000 / 560 ≈ 7.14; a picture that already fits gives 1.
    ''' </summary>
    Dim ZoomRate As Double
    ''' <summary>
    ''' Preview coordinates of the last mouse press on P; the drag handlers measure the frame from
    ''' this corner.
    ''' </summary>
    Dim StPosX As Long
    Dim StPosY As Long
    Dim EndPosX As Long
    Dim EndPosY As Long
    ''' <summary>
    ''' Releases the wait loop in CmdDo_Click. Manual mode sets it False before each picture;
    ''' CmdNext_Click or unchecking ChMan sets it True.
    ''' </summary>
    Dim NextP As Boolean
    Dim PreImg As Image
    ''' <summary>
    ''' True between a mouse press and release on P. The margin and size handlers test it and do
    ''' nothing meanwhile, so values written during a drag trigger neither their clamps nor their
    ''' redraws.
    ''' </summary>
    Dim Draw As Boolean
    ''' <summary>
    ''' True until Form1_Load finishes, which keeps the ValueChanged handlers from drawing while the
    ''' controls receive their first values.
    ''' </summary>
    Dim LoadMe As Boolean = True
    ''' <summary>
    ''' Raised while a margin handler runs; TW_ValueChanged and TH_ValueChanged ignore any change
    ''' made in that time.
    ''' </summary>
    Dim NoCh As Boolean
    ''' <summary>
    ''' Folder of the executable with its trailing separator; the preview copy Jpg.jpg is written
    ''' here.
    ''' </summary>
    Dim AppPath As String
    ''' <summary>
    ''' Without VLD the box is unchecked again at once, which runs this handler a second time on the
    ''' unchecked branch before the beep. Checking it forces JPG output, disables GroupBox2 and
    ''' enables TMark; both branches put TMark's Tag back into its text.
    ''' </summary>
    Private Sub ChExif_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChExif.CheckedChanged
        If Not VLD And ChExif.Checked Then
            ChExif.Checked = False
            Beep()
            Exit Sub
        End If
        If ChExif.Checked Then
            GroupBox2.Enabled = False
            OPJpg.Checked = True
            ' TMark is usable only while ChExif is checked; CmdDo_Click writes its text into the
            ' copied property with id &H131.
            TMark.Enabled = True
            TMark.Text = TMark.Tag
        Else
            GroupBox2.Enabled = True
            TMark.Enabled = False
            TMark.Text = TMark.Tag
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, and Cancel keeps the form open. On OK the stored PicCut setting
    ''' becomes "End", a value Form1_Load does not accept, so the next start beeps and ends unless
    ''' the setting holds "1" or "0" again by then.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim T As MsgBoxResult
        T = MsgBox("确定关闭?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "消息")
        If T = MsgBoxResult.Cancel Then
            e.Cancel = True
        Else
            SaveSetting("PicsCut", "Default", "PicCut", "End")
        End If

    End Sub

    ''' <summary>
    ''' Ends the program at once unless the stored setting is "1" or "0", and sets VLD only for "1".
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Test As String = GetSetting("PicsCut", "Default", "PicCut", "")
        Dim L As Long, S As String
        If Test <> "1" And Test <> "0" Then
            Beep()
            End
        End If
        ' AppPath keeps everything up to and including the last separator: for C:\App\PicCut.exe
        ' it is C:\App\.
        L = InStrRev(Application.ExecutablePath, IO.Path.DirectorySeparatorChar)
        AppPath = Microsoft.VisualBasic.Left(Application.ExecutablePath, L)
        S = GetSetting("PicsCut", "Default", "PicCut", "")
        If S = "1" Then VLD = True
        ' Starting caps for the margin and size controls until pictures are listed. CmdAdd_Click
        ' raises both to the largest picture added; CmdRead_Click sets them to 0 before reading.
        MaxHeight = 5000
        MaxWidth = 5000
        ' Errors from here on are skipped. Checking OPR runs OPR_CheckedChanged while LoadMe is
        ' still True, so the margins get their defaults without a frame being drawn.
        On Error Resume Next
        OPR.Checked = True
        ' From this point on, the ValueChanged handlers redraw the frame.
        LoadMe = False
    End Sub

    ''' <summary>
    ''' Switches to percent margins: caps all four at 99, sets each to 5, disables TW and TH, then
    ''' redraws. Each Value assignment raises the matching ValueChanged handler too. The handler
    ''' does not test OPR.Checked, so it also runs when OPR is being unchecked.
    ''' </summary>
    Private Sub OPR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPR.CheckedChanged
        FrmS.Text = FrmS.Tag
        TL.Maximum = 99
        TR.Maximum = 99
        TT.Maximum = 99
        TB.Maximum = 99
        On Error Resume Next
        TL.Value = 5
        On Error Resume Next
        TR.Value = 5
        On Error Resume Next
        TT.Value = 5
        On Error Resume Next
        TB.Value = 5
        TR.Enabled = True
        TB.Enabled = True
        TW.Enabled = False
        TH.Enabled = False
        TL_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Switches to pixel margins: left and right are capped at MaxWidth, top and bottom at
    ''' MaxHeight, and each is set to 50 before the redraw. If 50 lies above a smaller cap, the
    ''' assignment raises an error that On Error Resume Next skips, and the old value stays.
    ''' </summary>
    Private Sub OPA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPA.CheckedChanged
        FrmS.Text = "裁剪参数(单位像素):"
        TL.Maximum = MaxWidth
        TR.Maximum = MaxWidth
        TT.Maximum = MaxHeight
        TB.Maximum = MaxHeight
        On Error Resume Next
        TL.Value = 50
        On Error Resume Next
        TR.Value = 50
        On Error Resume Next
        TT.Value = 50
        On Error Resume Next
        TB.Value = 50
        TR.Enabled = True
        TB.Enabled = True
        TW.Enabled = False
        TH.Enabled = False
        On Error Resume Next
        TL_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Like ChExif, this box refuses to be checked while VLD is False; CmdRead_Click hands its
    ''' state to SearchFile.
    ''' </summary>
    Private Sub ChSub_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChSub.CheckedChanged
        If Not VLD And ChSub.Checked Then
            ChSub.Checked = False
            Beep()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The folder dialog is shared with CmdOut_Click, so ShowNewFolderButton is set every time
    ''' before it opens. Reading becomes possible only after an input folder is chosen.
    ''' </summary>
    Private Sub CmdIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdIn.Click
        FFDG.ShowNewFolderButton = False
        If FFDG.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        LIn.Text = FFDG.SelectedPath
        CmdRead.Enabled = True
    End Sub

    ''' <summary>
    ''' Here the dialog may create a folder. Cancelling leaves LOut.Text as it was.
    ''' </summary>
    Private Sub CmdOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOut.Click
        FFDG.ShowNewFolderButton = True
        If FFDG.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        LOut.Text = FFDG.SelectedPath
    End Sub

    ''' <summary>
    ''' Adds the files chosen in FDg to the grid, skipping any path already in ExistFiles, then
    ''' previews the first row and refits the margin caps. Each row holds name, extension, folder,
    ''' width, height and size in KB in cells 0 to 5. The form stays disabled while loading, and
    ''' DoEvents keeps it repainting and updates the progress bar.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        FDg.ShowDialog()
        CmdDo.Enabled = False
        ' With no file names, CmdDo stays disabled and nothing changes.
        If FDg.FileNames.Count = 0 Then Exit Sub
        CmdDo.Enabled = True
        Dim FileExt As String, Pos As Long
        Dim FileNamePath As String
        Dim SizeImg As Image, MyImg As Image
        Dim FileNm As String
        Dim PicX As Long, PicY As Long
        ' The folder is taken from the first file only and stored for every row, since the files
        ' of one dialog selection share a folder.
        Pos = InStrRev(FDg.FileNames(0), IO.Path.DirectorySeparatorChar)
        FileNamePath = Microsoft.VisualBasic.Left(FDg.FileNames(0), Pos)
        Me.Enabled = False
        Dim I As Long
        For I = 0 To FDg.FileNames.Count - 1
            ' Progress in percent: with 3 files it reads 33, 67 and 100.
            PB.Value = (((I + 1) * 100) / FDg.FileNames.Count)
            Me.Text = Me.Tag & "  正在载入文件..." & (I + 1) & "/" & FDg.FileNames.Count
            ' ExistFiles holds each listed path followed by vbCr, so the search matches whole
            ' paths only and a file is never listed twice.
            If InStr(ExistFiles, FDg.FileNames(I) & vbCr) = 0 Then
                Pos = InStrRev(FDg.FileNames(I), IO.Path.DirectorySeparatorChar)
                ' Splits at the last separator and then at the last dot: C:\Pics\a.b.jpg gives
                ' name a.b and extension jpg.
                FileNm = Mid(FDg.FileNames(I), Pos + 1)
                Pos = InStrRev(FileNm, ".")
                FileExt = Mid(FileNm, Pos + 1)
                FileNm = Microsoft.VisualBasic.Left(FileNm, Pos - 1)
                DG.Rows.Add()
                ' The picture is opened only to read its size and is disposed right after, which
                ' releases the file lock that Image.FromFile holds.
                MyImg = Image.FromFile(FDg.FileNames(I))
                DG.Rows(DG.Rows.Count - 1).Cells(0).Value = FileNm
                DG.Rows(DG.Rows.Count - 1).Cells(1).Value = FileExt
                DG.Rows(DG.Rows.Count - 1).Cells(2).Value = FileNamePath
                DG.Rows(DG.Rows.Count - 1).Cells(3).Value = MyImg.Width
                DG.Rows(DG.Rows.Count - 1).Cells(4).Value = MyImg.Height
                ' File length in whole KB: 1,536,000 bytes gives 1500.
                DG.Rows(DG.Rows.Count - 1).Cells(5).Value = Math.Round(FileLen(FDg.FileNames(I)) / 1024, 0)
                ' MaxWidth and MaxHeight only grow here, to the largest picture in the list; they
                ' become the caps of the pixel margins.
                If MaxHeight < MyImg.Height Then MaxHeight = MyImg.Height
                If MaxWidth < MyImg.Width Then MaxWidth = MyImg.Width
                MyImg.Dispose()
                MyImg = Nothing
                ExistFiles = ExistFiles & FDg.FileNames(I) & vbCr
                ' Fi counts the listed files and is shown in SBFC.
                Fi += 1
                SBFC.Text = Fi
                Application.DoEvents()
            End If
        Next
        MsgBox("文件添加完毕！", MsgBoxStyle.Information, "消息")
        PB.Value = 0
        ' Pixel mode caps the margins at the largest picture; percent mode keeps 99.
        If OPA.Checked Then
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
        ' Row 0 is previewed even when every chosen file was already listed.
        DG.Rows(0).Selected = True
        Dim FN As String = DG.Rows(0).Cells(2).Value & DG.Rows(0).Cells(0).Value & "." & DG.Rows(0).Cells(1).Value
        SizeImg = Image.FromFile(FN)
        PicX = SizeImg.Width
        PicY = SizeImg.Height
        SizeImg.Dispose()
        SizeImg = Nothing
        ' Fits the picture into 560×511 and keeps its aspect, capping the width first and then the
        ' height. 4000×3000 becomes 560×420. 1000×2000 becomes 560×1120 and then 256×511, because
        ' CLng rounds 255.5 to the even 256. A picture already inside the box keeps its size.
        Dim PicXs As Long = PicX, PicYs As Long = PicY
        Dim AspectRatio As Double = PicX / PicY
        If PicXs > 560 Then
            PicXs = 560
            PicYs = CLng(PicXs / AspectRatio)
        End If
        If PicYs > 511 Then
            PicYs = 511
            PicXs = CLng(PicYs * AspectRatio)
        End If
        ' Turns frame positions on the preview into cut positions in the file: 1000 / 256 ≈ 3.91
        ' for the tall example above.
        ZoomRate = PicX / PicXs
        P.Width = PicXs
        P.Height = PicYs
        ' P loads the file at the fitted size. A copy scaled to that size is saved as Jpg.jpg and
        ' loaded into P2. Each later redraw starts from that unmarked copy, so only the newest
        ' frame shows.
        P.Load(FN)
        Dim dImg As Image = Image.FromFile(FN)
        Dim Thumb As New Bitmap(dImg, P.Width, P.Height)
        dImg.Dispose()
        Thumb.Save(AppPath & "Jpg.jpg", Imaging.ImageFormat.Jpeg)
        P2.Width = P.Width
        P2.Height = P.Height
        P2.Load(AppPath & "Jpg.jpg")
        SBWV.Text = MaxWidth
        SBHV.Text = MaxHeight
        If DG.Rows.Count <> 0 Then
            CmdDelete.Enabled = True
        Else
            CmdDelete.Enabled = False
        End If
        ' Redraws the frame for the new preview size and ZoomRate before the form is enabled
        ' again.
        TL_ValueChanged(sender, e)
        Me.Text = Me.Tag
        Me.Enabled = True
    End Sub

    Private Sub OPJpg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPJpg.CheckedChanged
        SaveType = 0
    End Sub

    Private Sub OPPng_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPPng.CheckedChanged
        SaveType = 1
    End Sub

    Private Sub OPGif_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPGif.CheckedChanged
        SaveType = 2
    End Sub

    Private Sub OPTif_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPTif.CheckedChanged
        SaveType = 3
    End Sub

    Private Sub OpBmp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpBmp.CheckedChanged
        SaveType = 4
    End Sub

    ''' <summary>
    ''' Replaces the list with what SearchFile reports under LIn. The duplicate list, counter and
    ''' size maxima are reset first, so they cover only the new set. The margin caps then follow the
    ''' mode, and the first row is previewed if its file exists. CmdDo is enabled only in that case.
    ''' </summary>
    Private Sub CmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRead.Click
        ExistFiles = ""
        Fi = 0
        MaxHeight = 0
        MaxWidth = 0
        DG.Rows.Clear()
        Me.Enabled = False
        CmdDo.Enabled = False
        SearchFile(LIn.Text, DG, "", ChSub.Checked)
        MsgBox("文件添加完毕！", MsgBoxStyle.Information, "消息")
        PB.Value = 0
        If OPA.Checked Then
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
        ' An empty list (a folder with no pictures) has no first row to preview.
        If DG.Rows.Count <> 0 Then
            DG.Rows(0).Selected = True
            Dim FN As String = DG.Rows(0).Cells(2).Value & DG.Rows(0).Cells(0).Value & "." & DG.Rows(0).Cells(1).Value
            ' Dir returns an empty string when the file is not found, and then nothing is
            ' previewed.
            If Dir(FN) <> "" Then
                Dim SizeImg As Image, MyImg As Image
                Dim PicX As Long, PicY As Long
                SizeImg = Image.FromFile(FN)
                PicX = SizeImg.Width
                PicY = SizeImg.Height
                SizeImg.Dispose()
                SizeImg = Nothing
                ' Same fit as in CmdAdd_Click: width capped at 560 first, then height at 511.
                Dim PicXs As Long = PicX, PicYs As Long = PicY
                Dim AspectRatio As Double = PicX / PicY
                If PicXs > 560 Then
                    PicXs = 560
                    PicYs = CLng(PicXs / AspectRatio)
                End If
                If PicYs > 511 Then
                    PicYs = 511
                    PicXs = CLng(PicYs * AspectRatio)
                End If
                ZoomRate = PicX / PicXs
                P.Width = PicXs
                P.Height = PicYs
                P.Load(FN)
                CmdDo.Enabled = True
                MyImg = Image.FromFile(FN)
                Dim Thumb As New Bitmap(MyImg, P.Width, P.Height)
                MyImg.Dispose()
                Thumb.Save(AppPath & "Jpg.jpg", Imaging.ImageFormat.Jpeg)
                P2.Width = P.Width
                P2.Height = P.Height
                P2.Load(AppPath & "Jpg.jpg")
            End If
        End If
        SBWV.Text = MaxWidth
        SBHV.Text = MaxHeight
        ' FrmS and CmdDelete are usable only while the list has rows.
        If DG.Rows.Count <> 0 Then
            CmdDelete.Enabled = True
            FrmS.Enabled = True
        Else
            CmdDelete.Enabled = False
            FrmS.Enabled = False
        End If
        Me.Text = Me.Tag
        ' Redraws the frame for the new preview and ZoomRate.
        TL_ValueChanged(sender, e)
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Cuts the listed rows in order and saves each result, either over the source in its own
    ''' format or as SaveType under LOut. In manual mode each picture is previewed and the loop
    ''' waits for CmdNext or for ChMan to be unchecked, so margins can be adjusted per picture.
    ''' Without VLD at most 50 rows are done. Afterwards the controls are restored and manual mode
    ''' is switched off.
    ''' </summary>
    Private Sub CmdDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDo.Click
        ' Count And a Boolean is a bitwise And with -1 or 0, so the test passes exactly when rows
        ' exist and either overwriting is on or an output folder is set. With 4 rows and True: 4
        ' And -1 = 4.
        If DG.Rows.Count And ((LOut.Text <> "" And ChOverwrite.Checked = False) Or ChOverwrite.Checked = True) Then
            Dim FileExt As String = ""
            Dim I As Long
            ' Overwriting sets SaveType from each file's extension; the chosen type comes back after the batch.
            Dim ChosenType As Long = SaveType
            If ChMan.Checked Then
                ' In manual mode every control that could change the list or the paths is
                ' disabled, because the loop below yields to the UI while it waits on each image.
                CmdDo.Enabled = False
                CmdIn.Enabled = False
                CmdOut.Enabled = False
                CmdNext.Enabled = True
                CmdRead.Enabled = False
                CmdAdd.Enabled = False
                CmdDelete.Enabled = False
                GroupBox2.Enabled = False
                PM.Visible = True
                NextP = False
            Else
                ' Automatic mode locks the whole form and lets the loop run without pausing.
                Me.Enabled = False
                NextP = True
            End If
            For I = 0 To DG.Rows.Count - 1
                ' Progress in percent of rows, computed as in CmdAdd_Click.
                PB.Value = (((I + 1) * 100) / DG.Rows.Count)
                Me.Text = Me.Tag & "  正在裁剪..." & (I + 1) & "/" & DG.Rows.Count
                ' From here to the end of the procedure, an error no longer stops it; the next
                ' statement runs instead. On the first pass, row I - 1 is -1, and that error is
                ' passed over.
                On Error Resume Next
                DG.Rows(I - 1).Selected = False
                DG.Rows(I).Selected = True
                Dim InFN0 As String = DG.Rows(I).Cells(2).Value & DG.Rows(I).Cells(0).Value & "." & DG.Rows(I).Cells(1).Value
                ' The picture is read from memory, so its file stays free to be overwritten below.
                Dim Pic As New Bitmap(New MemoryStream(IO.File.ReadAllBytes(InFN0)))
                Dim PicX As Long, PicY As Long
                PicX = Pic.Width
                PicY = Pic.Height
                ' Manual mode previews this file, redraws the frame, then spins on DoEvents until
                ' NextP turns True. While it waits, margins can be changed or a new frame dragged,
                ' and the rectangle below is built from whatever values are left then.
                If ChMan.Checked Then
                    UpdateMe(InFN0)
                    TL_ValueChanged(sender, e)
                    NextP = False
                    Do
                        Application.DoEvents()
                    Loop Until NextP = True
                End If
                ' Crop rectangle in image pixels. Pixel margins: 4000 wide with left 50 and right
                ' 50 gives W 3900 at X 50. Fixed size: TW × TH at (TL, TT). Percent: 4000 wide
                ' with left 5 and right 5 gives W = 4000 × 90 / 100 = 3600 at X = 200.
                Dim W As Long, H As Long, PosX As Long, PosY As Long
                If OPA.Checked Then
                    W = PicX - TR.Value - TL.Value
                    H = PicY - TT.Value - TB.Value
                    PosX = TL.Value
                    PosY = TT.Value
                ElseIf OpF.Checked Then
                    W = TW.Value
                    H = TH.Value
                    PosX = TL.Value
                    PosY = TT.Value
                Else
                    W = (PicX * (100 - TR.Value - TL.Value)) / 100
                    H = (PicY * (100 - TT.Value - TB.Value)) / 100
                    PosX = (PicX * TL.Value) / 100
                    PosY = (PicY * TT.Value) / 100
                End If
                Dim Rect As New Rectangle(PosX, PosY, W, H)
                ' Clone copies the rectangle into a new 32-bit ARGB bitmap; a rectangle reaching
                ' past the picture makes Clone raise an error.
                Dim ImgCut As Bitmap = Pic.Clone(Rect, Imaging.PixelFormat.Format32bppArgb)
                ' With ChExif, every property item of the source is copied onto the cut. The item
                ' with id &H131 gets TMark's text, encoded as GB2312, instead of its own value,
                ' and its Len is set to the new byte count to match.
                If ChExif.Checked Then
                    Dim PropItems As PropertyItem() = Pic.PropertyItems
                    Dim PropItem As PropertyItem
                    For Each PropItem In PropItems
                        If PropItem.Id = &H131 Then
                            Dim byt As Byte() = System.Text.Encoding.GetEncoding("Gb2312").GetBytes(TMark.Text)
                            PropItem.Len = byt.Length
                            PropItem.Value = byt
                        End If
                        ImgCut.SetPropertyItem(PropItem)
                    Next
                End If
                Dim SavePath As String
                ' When overwriting, the format comes from the row's own extension: jpg and jpeg
                ' map to 0, png to 1, gif to 2, tif and tiff to 3, and anything else to BMP.
                ' ChExtUL uppercases the extension in the saved name, and the comparisons use
                ' lowercase, so both spellings match.
                If ChOverwrite.Checked Then
                    FileExt = DG.Rows(I).Cells(1).Value
                    If ChExtUL.Checked Then FileExt = DG.Rows(I).Cells(1).Value.ToString.ToUpper
                    If FileExt.ToLower = "jpg" Or FileExt.ToLower = "jpeg" Then
                        SaveType = 0
                    ElseIf FileExt.ToLower = "png" Then
                        SaveType = 1
                    ElseIf FileExt.ToLower = "gif" Then
                        SaveType = 2
                    ElseIf FileExt.ToLower = "tif" Or FileExt.ToLower = "tiff" Then
                        SaveType = 3
                    Else
                        SaveType = 4
                    End If
                    ' The target is the source path itself; only the case of the extension may
                    ' differ.
                    SavePath = DG.Rows(I).Cells(2).Value & DG.Rows(I).Cells(0).Value & "." & FileExt
                Else
                    Dim KeepDir As String
                    If ChKeepDir.Checked Then
                        ' Mid from the root's last character drops a drive letter and colon. For
                        ' example, "D:\Photos\" becomes "\Photos\", which is appended to the output folder.
                        KeepDir = Mid(DG.Rows(I).Cells(2).Value, Len(IO.Path.GetPathRoot(DG.Rows(I).Cells(2).Value)))
                    Else
                        KeepDir = ""
                    End If
                    SavePath = LOut.Text & KeepDir
                    ' CreateDirectory makes any missing parent folders and does nothing when the
                    ' folder already exists.
                    If Dir(SavePath) = "" Then
                        My.Computer.FileSystem.CreateDirectory(SavePath)
                    End If
                    ' The chosen format decides the new extension, lowercase unless ChExtUL is on;
                    ' TIFF output is named tiff.
                    Select Case SaveType
                        Case 0
                            FileExt = "jpg"
                        Case 1
                            FileExt = "png"
                        Case 2
                            FileExt = "gif"
                        Case 3
                            FileExt = "tiff"
                        Case 4
                            FileExt = "bmp"
                    End Select
                    If ChExtUL.Checked Then FileExt = FileExt.ToUpper
                    SavePath = SavePath & IO.Path.DirectorySeparatorChar & DG.Rows(I).Cells(0).Value & "." & FileExt
                End If
                ' Save errors are skipped, so a file that cannot be written leaves no output and
                ' the batch goes on.
                Select Case SaveType
                    Case 0
                        On Error Resume Next
                        ImgCut.Save(SavePath, ImageFormat.Jpeg)
                    Case 1
                        On Error Resume Next
                        ImgCut.Save(SavePath, ImageFormat.Png)
                    Case 2
                        On Error Resume Next
                        ImgCut.Save(SavePath, ImageFormat.Gif)
                    Case 3
                        On Error Resume Next
                        ImgCut.Save(SavePath, ImageFormat.Tiff)
                    Case 4
                        On Error Resume Next
                        ImgCut.Save(SavePath, ImageFormat.Bmp)
                End Select
                ' Both bitmaps are released each pass; Pic was read through a MemoryStream, so the
                ' source file is not held open.
                Pic.Dispose()
                Pic = Nothing
                ImgCut.Dispose()
                ImgCut = Nothing
                System.Windows.Forms.Application.DoEvents()
                ' Without VLD the loop stops after index 49, that is, after 50 rows.
                If VLD = False And I >= 49 Then Exit For
            Next
            ' Restores the format chosen before overwriting changed it file by file.
            SaveType = ChosenType
            MsgBox("处理完毕！", MsgBoxStyle.Information, "消息")
            On Error Resume Next
            DG.Rows(0).Selected = True
            On Error Resume Next
            ' Clears the selection left on the last processed row, which is Fi - 1 when Fi matches
            ' the row count.
            DG.Rows(Fi - 1).Selected = False
            CmdDo.Enabled = True
            CmdIn.Enabled = True
            CmdOut.Enabled = True
            CmdNext.Enabled = False
            CmdRead.Enabled = True
            CmdAdd.Enabled = True
            GroupBox2.Enabled = True
            CmdDelete.Enabled = True
            PM.Visible = False
            Me.Text = Me.Tag
            ' Manual mode ends with every batch, and NextP is left True so the next automatic
            ' batch does not wait.
            ChMan.Checked = False
            NextP = True
            PB.Value = 0
            Me.Enabled = True
        Else
            ' Explains the refusal: either there are no rows, or no output folder is set while
            ' overwriting is off.
            If DG.Rows.Count = 0 Then
                MsgBox("须先加载文件列表！", MsgBoxStyle.Information, "消息")
                Exit Sub
            Else
                MsgBox("须先指定输出目录！", MsgBoxStyle.Information, "消息")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Previews file f the way the row handlers do: it fits the picture into 560×511, updates
    ''' ZoomRate, loads P and puts a scaled JPEG copy into P2. It then yields with DoEvents so the
    ''' new picture shows before the wait loop in CmdDo_Click starts.
    ''' </summary>
    Private Sub UpdateMe(ByVal f As String)
        Dim PicX As Long, PicY As Long, SizeImg As Image
        SizeImg = Image.FromFile(f)
        PicX = SizeImg.Width
        PicY = SizeImg.Height
        SizeImg.Dispose()
        SizeImg = Nothing
        Dim PicXs As Long = PicX, PicYs As Long = PicY
        Dim AspectRatio As Double = PicX / PicY
        If PicXs > 560 Then
            PicXs = 560
            PicYs = CLng(PicXs / AspectRatio)
        End If
        If PicYs > 511 Then
            PicYs = 511
            PicXs = CLng(PicYs * AspectRatio)
        End If
        ZoomRate = PicX / PicXs
        P.Width = PicXs
        P.Height = PicYs
        P.Load(f)
        Dim dImg As Image = Image.FromFile(f)
        Dim Thumb As New Bitmap(dImg, P.Width, P.Height)
        dImg.Dispose()
        ' Jpg.jpg is rewritten on every preview; P2 loads it as the unmarked background for the
        ' frame.
        Thumb.Save(AppPath & "Jpg.jpg", Imaging.ImageFormat.Jpeg)
        P2.Width = P.Width
        P2.Height = P.Height
        P2.Load(AppPath & "Jpg.jpg")
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Previews the double-clicked row and redraws the frame. The margins keep their values but now
    ''' map to the new picture through its ZoomRate.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' A header has no row (index -1) and no picture to show.
        If e.RowIndex < 0 Then Exit Sub
        Dim FN As String = DG.Rows(e.RowIndex).Cells(2).Value & DG.Rows(e.RowIndex).Cells(0).Value & "." & DG.Rows(e.RowIndex).Cells(1).Value
        Dim SizeImg As Image, MyImg As Image
        Dim PicX As Long, PicY As Long
        SizeImg = Image.FromFile(FN)
        PicX = SizeImg.Width
        PicY = SizeImg.Height
        SizeImg.Dispose()
        SizeImg = Nothing
        Dim PicXs As Long = PicX, PicYs As Long = PicY
        Dim AspectRatio As Double = PicX / PicY
        If PicXs > 560 Then
            PicXs = 560
            PicYs = CLng(PicXs / AspectRatio)
        End If
        If PicYs > 511 Then
            PicYs = 511
            PicXs = CLng(PicYs * AspectRatio)
        End If
        ZoomRate = PicX / PicXs
        P.Width = PicXs
        P.Height = PicYs
        P.Load(FN)
        MyImg = Image.FromFile(FN)
        Dim Thumb As New Bitmap(MyImg, P.Width, P.Height)
        MyImg.Dispose()
        Thumb.Save(AppPath & "Jpg.jpg", Imaging.ImageFormat.Jpeg)
        P2.Width = P.Width
        P2.Height = P.Height
        P2.Load(AppPath & "Jpg.jpg")
        TL_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' A right click on a cell of a non-empty grid offers to clear the list. On OK, every counter,
    ''' duplicate entry and status label goes back to zero, and cropping is disabled. The bitwise
    ''' And with Count works as in CmdDo_Click.
    ''' </summary>
    Private Sub DG_CellMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DG.CellMouseUp
        If DG.Rows.Count And e.Button = Windows.Forms.MouseButtons.Right Then
            Dim T As MsgBoxResult
            T = MsgBox("清空列表?", MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, "消息")
            If T = MsgBoxResult.Ok Then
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
                FrmS.Enabled = False
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the press point and sets Draw, which silences the margin handlers until the button
    ''' is released. In fixed-size mode a left click moves the frame's top-left corner there: TL and
    ''' TT become the click in image pixels, and a TW × TH frame, scaled down by ZoomRate, is drawn
    ''' at once. With ZoomRate 7.14, a click at (100, 50) gives TL 714 and TT 357.
    ''' </summary>
    Private Sub P_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles P.MouseDown
        StPosX = e.X
        StPosY = e.Y
        Draw = True
        If OpF.Checked Then
            If e.Button = Windows.Forms.MouseButtons.Left And DG.Rows.Count And OpF.Checked Then
                ' The caps widen to the whole picture first, so the new offsets cannot exceed
                ' them.
                TL.Maximum = P.Width * ZoomRate
                TT.Maximum = P.Height * ZoomRate
                TL.Value = StPosX * ZoomRate
                TT.Value = StPosY * ZoomRate
                Dim RW As Long, RH As Long
                RW = TW.Value / ZoomRate
                RH = TH.Value / ZoomRate
                ' Drawing starts from the unmarked copy in P2, so only the new frame shows.
                P.Image = P2.Image
                P.Refresh()
                Dim bmp As New Bitmap(P.Width, P.Height)
                Dim g As Graphics = Graphics.FromImage(bmp)
                Dim mypen As New Pen(Color.Red)
                g.DrawImage(P.Image, 0, 0)
                Dim bmp1 As Bitmap
                bmp1 = P.Image
                g.DrawRectangle(Pens.Red, e.X, e.Y, RW, RH)
                P.Image = bmp
            End If
        End If
    End Sub

    ''' <summary>
    ''' While the left button drags over a non-empty list outside fixed-size mode, this draws a
    ''' frame between the press point and the pointer and writes the matching margins. The four
    ''' branches cover the pointer lying right-below, right-above, left-below or left-above the
    ''' press point, so the right edge and margins come out whatever the drag direction. Each edge
    ''' is drawn as a rectangle one pixel thick.
    ''' </summary>
    Private Sub P_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles P.MouseMove
        Dim RW As Long, RH As Long
        If e.Button = Windows.Forms.MouseButtons.Left And DG.Rows.Count And OpF.Checked = False Then
            RW = TW.Value
            RH = TH.Value
            ' The drawing of the last move is dropped here, so it is released first.
            If P.Image IsNot Nothing AndAlso P.Image IsNot P2.Image Then P.Image.Dispose()
            ' Every move starts again from the unmarked copy in P2.
            P.Image = P2.Image
            P.Refresh()
            Dim bmp As New Bitmap(P.Width, P.Height)
            Dim g As Graphics = Graphics.FromImage(bmp)
            Dim mypen As New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)
            Dim bmp1 As Bitmap
            bmp1 = P.Image
            ' Leaving the picture beeps and drops the frame: P keeps the unmarked copy, and the
            ' margins keep their last values.
            If e.X < 0 Or e.X > P.Width Or e.Y < 0 Or e.Y > P.Height Then
                Beep()
                g.Dispose() : mypen.Dispose() : bmp.Dispose()
                Exit Sub
            End If
            If e.X >= StPosX And e.Y >= StPosY Then
                If OpF.Checked Then
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, RW, 1)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, 1, RH)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, RW, 1)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, 1, RH)
                Else
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, e.X - StPosX, 1)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, 1, e.Y - StPosY)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, e.X - StPosX, 1)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, 1, e.Y - StPosY)
                End If
                ' Percent margins come from preview pixels: on a 560×420 preview, a drag from (56,
                ' 42) to (504, 378) gives 10 on every side. Pixel margins are scaled by ZoomRate
                ' instead, so at 7.14 the left margin becomes 56 × 7.14 ≈ 400.
                If OPR.Checked Then
                    TL.Value = (100 * StPosX / P.Width)
                    TT.Value = (100 * StPosY / P.Height)
                    TR.Value = (100 * (P.Width - e.X) / P.Width)
                    TB.Value = (100 * (P.Height - e.Y) / P.Height)
                ElseIf OpF.Checked Then
                    TL.Value = StPosX * ZoomRate
                    TT.Value = StPosY * ZoomRate
                Else
                    TL.Value = StPosX * ZoomRate
                    TT.Value = StPosY * ZoomRate
                    TR.Value = (P.Width - e.X) * ZoomRate
                    TB.Value = (P.Height - e.Y) * ZoomRate
                End If
            ElseIf e.X > StPosX And e.Y < StPosY Then
                If OpF.Checked Then
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, RW, 1)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, 1, RH)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, RW, 1)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, 1, RH)
                Else
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, e.X - StPosX, 1)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, 1, (StPosY - e.Y))
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, e.X - StPosX, 1)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, 1, StPosY - e.Y)
                End If
                If OPR.Checked Then
                    TL.Value = (100 * StPosX / P.Width)
                    TB.Value = (100 * (P.Height - StPosY) / P.Height)
                    TR.Value = (100 * (P.Width - e.X) / P.Width)
                    TT.Value = (100 * e.Y / P.Height)
                ElseIf OpF.Checked Then
                    TL.Value = StPosX * ZoomRate
                    TT.Value = e.Y * ZoomRate
                Else
                    TL.Value = StPosX * ZoomRate
                    TB.Value = (P.Height - StPosY) * ZoomRate
                    TR.Value = (P.Width - e.X) * ZoomRate
                    TT.Value = e.Y * ZoomRate
                End If
            ElseIf e.X < StPosX And e.Y > StPosY Then
                If OpF.Checked Then
                    g.DrawRectangle(Pens.Red, e.X, StPosY, RW, 1)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, 1, RH)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, 1, RH)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, RW, 1)
                Else
                    g.DrawRectangle(Pens.Red, e.X, StPosY, StPosX - e.X, 1)
                    g.DrawRectangle(Pens.Red, StPosX, StPosY, 1, e.Y - StPosY)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, 1, e.Y - StPosY)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, StPosX - e.X, 1)
                End If
                If OPR.Checked Then
                    TL.Value = (100 * e.X / P.Width)
                    TT.Value = (100 * StPosY / P.Height)
                    TR.Value = (100 * (P.Width - StPosX) / P.Width)
                    TB.Value = (100 * (P.Height - e.Y) / P.Height)
                ElseIf OpF.Checked Then
                    TL.Value = e.X * ZoomRate
                    TT.Value = StPosY * ZoomRate
                Else
                    TL.Value = e.X * ZoomRate
                    TT.Value = StPosY * ZoomRate
                    TR.Value = (P.Width - StPosX) * ZoomRate
                    TB.Value = (P.Height - e.Y) * ZoomRate
                End If
            Else
                If OpF.Checked Then
                    g.DrawRectangle(Pens.Red, e.X, e.Y, RW, 1)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, 1, RH)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, 1, RH)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, RW, 1)
                Else
                    g.DrawRectangle(Pens.Red, e.X, e.Y, StPosX - e.X, 1)
                    g.DrawRectangle(Pens.Red, e.X, e.Y, 1, StPosY - e.Y)
                    g.DrawRectangle(Pens.Red, StPosX, e.Y, 1, StPosY - e.Y)
                    g.DrawRectangle(Pens.Red, e.X, StPosY, StPosX - e.X, 1)
                End If
                If OPR.Checked Then
                    TL.Value = (100 * e.X / P.Width)
                    TT.Value = (100 * e.Y / P.Height)
                    TR.Value = (100 * (P.Width - StPosX) / P.Width)
                    TB.Value = (100 * (P.Height - StPosY) / P.Height)
                ElseIf OpF.Checked Then
                    TL.Value = (e.X) * ZoomRate
                    TT.Value = (e.Y) * ZoomRate
                Else
                    TL.Value = (e.X) * ZoomRate
                    TT.Value = (e.Y) * ZoomRate
                    TR.Value = (P.Width - StPosX) * ZoomRate
                    TB.Value = (P.Height - StPosY) * ZoomRate
                End If
            End If
            ' Frame size in image pixels: a 448-pixel-wide drag at ZoomRate 7.14 gives TW 3200.
            ' Errors are skipped, so a size beyond the cap leaves the old value.
            On Error Resume Next
            TW.Value = Math.Abs(StPosX - e.X) * ZoomRate
            On Error Resume Next
            TH.Value = Math.Abs(StPosY - e.Y) * ZoomRate
            g.Dispose() : mypen.Dispose()
            ' The marked copy replaces P's image; the next move disposes of it before drawing
            ' again.
            P.Image = bmp
        End If
    End Sub

    ''' <summary>
    ''' Switches to a fixed-size cut. Width and height default to 1920 × 1080 at offset (50, 50),
    ''' capped by the largest listed picture; a default above a cap raises a skipped error, and the
    ''' old value stays. TR and TB are disabled because the frame size now comes from TW and TH. The
    ''' caps are set again after the redraw.
    ''' </summary>
    Private Sub OpF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpF.CheckedChanged
        FrmS.Text = "裁剪参数(单位像素):"
        TW.Maximum = MaxWidth
        TH.Maximum = MaxHeight
        On Error Resume Next
        TW.Value = 1920
        On Error Resume Next
        TH.Value = 1080
        On Error Resume Next
        TL.Value = 50
        On Error Resume Next
        TT.Value = 50
        TR.Enabled = False
        TB.Enabled = False
        TW.Select()
        On Error Resume Next
        TL_ValueChanged(sender, e)
        TW.Maximum = MaxWidth
        TH.Maximum = MaxHeight
        TW.Enabled = True
        TH.Enabled = True
    End Sub

    ''' <summary>
    ''' Ends the drag, so the handlers react to later value changes again.
    ''' </summary>
    Private Sub P_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles P.MouseUp
        Draw = False
    End Sub

    ''' <summary>
    ''' Clamps the left margin, derives TW and TH from all four margins and redraws the frame on the
    ''' P2 copy. In fixed-size mode it hands over to TW_ValueChanged instead, and it does nothing
    ''' while dragging or loading. NoCh is raised meanwhile, so its own writes to TW and TH do not
    ''' trigger a second redraw.
    ''' </summary>
    Private Sub TL_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TL.ValueChanged
        If Draw = False And OpF.Checked And LoadMe = False Then
            TW_ValueChanged(sender, e)
            Exit Sub
        End If
        If Draw = False And OpF.Checked = False And LoadMe = False Then
            NoCh = True
            ' Keeps at least one unit between the left and right margins. In percent with right
            ' 30, a left of 75 becomes 69; in pixels the bound is the picture width, P.Width ×
            ' ZoomRate.
            If OPR.Checked Then
                On Error Resume Next
                If TL.Value >= 100 - TR.Value - 1 Then
                    TL.Value = 100 - TR.Value - 1
                End If
            Else
                On Error Resume Next
                If TL.Value >= P.Width * ZoomRate - TR.Value - 1 Then
                    TL.Value = P.Width * ZoomRate - TR.Value - 1
                End If
            End If
            Dim RW As Long, RH As Long, bmp As Bitmap, g As Graphics
            Dim mypen As Pen, bmp1 As Bitmap, PosX As Long, PosY As Long
            If OPA.Checked Then
                PosX = TL.Value / ZoomRate
                PosY = TT.Value / ZoomRate
            Else
                PosX = (P.Width * TL.Value) / 100
                PosY = (P.Height * TT.Value) / 100
            End If
            If OPA.Checked Then
                On Error Resume Next
                TW.Value = ((P.Width * (100 - TL.Value - TR.Value)) * ZoomRate)
                On Error Resume Next
                TH.Value = ((P.Height * (100 - TT.Value - TB.Value)) * ZoomRate)
            Else
                ' Percent mode: a 560-pixel preview with margins 5 and 5 gives 504 preview pixels,
                ' and 504 × 7.14 ≈ 3600, the width CmdDo_Click will cut.
                On Error Resume Next
                TW.Value = (((P.Width * (100 - TL.Value - TR.Value)) / 100) * ZoomRate)
                On Error Resume Next
                TH.Value = (((P.Height * (100 - TT.Value - TB.Value)) / 100) * ZoomRate)
            End If
            RW = TW.Value
            RH = TH.Value
            Dim RW0 As Long = RW / ZoomRate, RH0 As Long = RH / ZoomRate
            ' The redraw starts from the unmarked copy, so the old frame disappears.
            P.Image = P2.Image
            P.Refresh()
            bmp = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(bmp)
            mypen = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)
            bmp1 = P.Image
            ' Pixel margins are divided by ZoomRate for the preview: at 7.14, left 50 gives X 7,
            ' and with right 50 the frame width is 560 − 100 / 7.14 = 546.
            If OPA.Checked Then
                PosX = TL.Value / ZoomRate
                PosY = TT.Value / ZoomRate
                On Error Resume Next
                RW0 = P.Width - (TL.Value + TR.Value) / ZoomRate
                On Error Resume Next
                RH0 = P.Height - (TT.Value + TB.Value) / ZoomRate
                On Error Resume Next
                g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            Else
                ' Percent margins: left 5 on a 560-pixel preview gives X 28 and a width of 504.
                PosX = (P.Width * TL.Value) / 100
                PosY = (P.Height * TT.Value) / 100
                On Error Resume Next
                RW0 = (P.Width * (100 - TL.Value - TR.Value)) / 100
                On Error Resume Next
                RH0 = (P.Height * (100 - TT.Value - TB.Value)) / 100
                On Error Resume Next
                g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            End If
            System.Windows.Forms.Application.DoEvents()
            P.Image = bmp
            NoCh = False
        End If
    End Sub

    ''' <summary>
    ''' In fixed-size mode, keeps the frame inside the picture and redraws it at (TL, TT) with size
    ''' TW × TH, each divided by ZoomRate for the preview. It is skipped while dragging, while
    ''' loading, or while a margin handler has NoCh raised.
    ''' </summary>
    Private Sub TW_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TW.ValueChanged
        If Draw = False And LoadMe = False And NoCh = False And OpF.Checked Then
            Dim RW As Long, RH As Long, bmp As Bitmap, g As Graphics
            Dim mypen As Pen, bmp1 As Bitmap, PosX As Long, PosY As Long
            RW = TW.Value
            RH = TH.Value
            If OPA.Checked Or OpF.Checked Then
                PosX = TL.Value
                PosY = TT.Value
            ElseIf OPR.Checked Then
                PosX = (TL.Value * P.Width) / 100
                PosY = (TT.Value * P.Height) / 100
            End If
            ' A width reaching past the right edge is cut back to what remains: on a 4000-wide
            ' picture with TL 50, TW is capped at 3950. The height is capped the same way against
            ' TT.
            If TW.Value >= P.Width * ZoomRate - PosX Then TW.Value = P.Width * ZoomRate - PosX
            If TH.Value >= P.Height * ZoomRate - PosY Then TH.Value = P.Height * ZoomRate - PosY
            Dim RW0 As Long = RW / ZoomRate, RH0 As Long = RH / ZoomRate
            P.Image = P2.Image
            P.Refresh()
            bmp = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(bmp)
            mypen = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)
            bmp1 = P.Image
            PosX = TL.Value / ZoomRate
            PosY = TT.Value / ZoomRate
            ' At ZoomRate 7.14, a TW of 1920 becomes a frame 269 preview pixels wide.
            RW0 = TW.Value / ZoomRate : RH0 = TH.Value / ZoomRate
            On Error Resume Next
            g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            P.Image = bmp
        End If
    End Sub

    ''' <summary>
    ''' Runs the same steps as TW_ValueChanged when the height changes; both handlers clamp width
    ''' and height before redrawing.
    ''' </summary>
    Private Sub TH_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TH.ValueChanged
        If Draw = False And LoadMe = False And NoCh = False And OpF.Checked Then
            Dim RW As Long, RH As Long, bmp As Bitmap, g As Graphics
            Dim mypen As Pen, bmp1 As Bitmap, PosX As Long, PosY As Long
            RW = TW.Value
            RH = TH.Value
            If OPA.Checked Or OpF.Checked Then
                PosX = TL.Value
                PosY = TT.Value
            Else
                PosX = (P.Width * TL.Value) / 100
                PosY = (P.Height * TT.Value) / 100
            End If
            If TW.Value >= P.Width * ZoomRate - PosX Then TW.Value = P.Width * ZoomRate - PosX
            If TH.Value >= P.Height * ZoomRate - PosY Then TH.Value = P.Height * ZoomRate - PosY
            Dim RW0 As Long = RW / ZoomRate, RH0 As Long = RH / ZoomRate
            P.Image = P2.Image
            P.Refresh()
            bmp = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(bmp)
            mypen = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)
            bmp1 = P.Image
            PosX = TL.Value / ZoomRate
            PosY = TT.Value / ZoomRate
            RW0 = TW.Value / ZoomRate : RH0 = TH.Value / ZoomRate
            On Error Resume Next
            g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            P.Image = bmp
        End If
    End Sub

    ''' <summary>
    ''' Mirror of TL_ValueChanged for the right margin: it clamps it against the left one,
    ''' recomputes TW and TH, and redraws.
    ''' </summary>
    Private Sub TR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TR.ValueChanged
        If Draw = False And OpF.Checked And LoadMe = False Then
            TW_ValueChanged(sender, e)
            Exit Sub
        End If
        If Draw = False And OpF.Checked = False And LoadMe = False Then
            NoCh = True
            ' In percent with left 40, a right of 70 becomes 59, so at least 1% stays between the
            ' two margins.
            If OPR.Checked Then
                On Error Resume Next
                If TR.Value >= 100 - TL.Value - 1 Then
                    TR.Value = 100 - TL.Value - 1
                End If
            Else
                On Error Resume Next
                If TR.Value >= P.Width * ZoomRate - TL.Value - 1 Then
                    TR.Value = P.Width * ZoomRate - TL.Value - 1
                End If
            End If
            Dim RW As Long, RH As Long, bmp As Bitmap, g As Graphics
            Dim mypen As Pen, bmp1 As Bitmap, PosX As Long, PosY As Long
            If OPA.Checked Then
                PosX = TL.Value / ZoomRate
                PosY = TT.Value / ZoomRate
            Else
                PosX = (P.Width * TL.Value) / 100
                PosY = (P.Height * TT.Value) / 100
            End If
            If OPA.Checked Then
                On Error Resume Next
                TW.Value = ((P.Width * (100 - TL.Value - TR.Value)) * ZoomRate)
                On Error Resume Next
                TH.Value = ((P.Height * (100 - TT.Value - TB.Value)) * ZoomRate)
            Else
                On Error Resume Next
                TW.Value = (((P.Width * (100 - TL.Value - TR.Value)) / 100) * ZoomRate)
                On Error Resume Next
                TH.Value = (((P.Height * (100 - TT.Value - TB.Value)) / 100) * ZoomRate)
            End If
            RW = TW.Value
            RH = TH.Value
            Dim RW0 As Long = RW / ZoomRate, RH0 As Long = RH / ZoomRate
            P.Image = P2.Image
            P.Refresh()
            bmp = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(bmp)
            mypen = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)
            bmp1 = P.Image
            If OPA.Checked Then
                PosX = TL.Value / ZoomRate
                PosY = TT.Value / ZoomRate
                On Error Resume Next
                RW0 = P.Width - (TL.Value + TR.Value) / ZoomRate
                On Error Resume Next
                RH0 = P.Height - (TT.Value + TB.Value) / ZoomRate
                On Error Resume Next
                g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            Else
                PosX = (P.Width * TL.Value) / 100
                PosY = (P.Height * TT.Value) / 100
                On Error Resume Next
                RW0 = (P.Width * (100 - TL.Value - TR.Value)) / 100
                On Error Resume Next
                RH0 = (P.Height * (100 - TT.Value - TB.Value)) / 100
                On Error Resume Next
                g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            End If
            P.Image = bmp
            NoCh = False
        End If
    End Sub

    ''' <summary>
    ''' Same scheme for the top margin, which is clamped against the bottom one over the picture
    ''' height.
    ''' </summary>
    Private Sub TT_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TT.ValueChanged
        If Draw = False And OpF.Checked And LoadMe = False Then
            TW_ValueChanged(sender, e)
            Exit Sub
        End If
        If Draw = False And OpF.Checked = False And LoadMe = False Then
            NoCh = True
            ' In percent with bottom 20, a top of 85 becomes 79.
            If OPR.Checked Then
                On Error Resume Next
                If TT.Value >= 100 - TB.Value - 1 Then
                    TT.Value = 100 - TB.Value - 1
                End If
            Else
                On Error Resume Next
                If TT.Value >= P.Height * ZoomRate - TB.Value - 1 Then
                    TT.Value = P.Height * ZoomRate - TB.Value - 1
                End If
            End If
            Dim RW As Long, RH As Long, bmp As Bitmap, g As Graphics
            Dim mypen As Pen, bmp1 As Bitmap, PosX As Long, PosY As Long
            If OPA.Checked Then
                PosX = TL.Value / ZoomRate
                PosY = TT.Value / ZoomRate
            Else
                PosX = (P.Width * TL.Value) / 100
                PosY = (P.Height * TT.Value) / 100
            End If
            If OPA.Checked Then
                On Error Resume Next
                TW.Value = ((P.Width * (100 - TL.Value - TR.Value)) * ZoomRate)
                On Error Resume Next
                TH.Value = ((P.Height * (100 - TT.Value - TB.Value)) * ZoomRate)
            Else
                On Error Resume Next
                TW.Value = (((P.Width * (100 - TL.Value - TR.Value)) / 100) * ZoomRate)
                On Error Resume Next
                TH.Value = (((P.Height * (100 - TT.Value - TB.Value)) / 100) * ZoomRate)
            End If
            RW = TW.Value
            RH = TH.Value
            Dim RW0 As Long = RW / ZoomRate, RH0 As Long = RH / ZoomRate
            P.Image = P2.Image
            P.Refresh()
            bmp = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(bmp)
            mypen = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)
            bmp1 = P.Image
            If OPA.Checked Then
                PosX = TL.Value / ZoomRate
                PosY = TT.Value / ZoomRate
                On Error Resume Next
                RW0 = P.Width - (TL.Value + TR.Value) / ZoomRate
                On Error Resume Next
                RH0 = P.Height - (TT.Value + TB.Value) / ZoomRate
                On Error Resume Next
                g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            Else
                PosX = (P.Width * TL.Value) / 100
                PosY = (P.Height * TT.Value) / 100
                On Error Resume Next
                RW0 = (P.Width * (100 - TL.Value - TR.Value)) / 100
                On Error Resume Next
                RH0 = (P.Height * (100 - TT.Value - TB.Value)) / 100
                On Error Resume Next
                g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            End If
            P.Image = bmp
            NoCh = False
        End If
    End Sub

    ''' <summary>
    ''' Counterpart for the bottom margin, clamped against the top. Unlike the left, right and top
    ''' handlers it has no fixed-size branch, so in that mode a change to TB draws nothing.
    ''' </summary>
    Private Sub TB_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB.ValueChanged
        If Draw = False And OpF.Checked = False And LoadMe = False Then
            NoCh = True

            If OPR.Checked Then
                On Error Resume Next
                If TB.Value >= 100 - TT.Value - 1 Then
                    TB.Value = 100 - TT.Value - 1
                End If
            Else
                ' In pixels the bound is the picture height, P.Height × ZoomRate: 420 × 7.14 ≈
                ' 3000, so with top 100 the bottom stops at 2899.
                On Error Resume Next
                If TB.Value >= P.Height * ZoomRate - TT.Value - 1 Then
                    TB.Value = P.Height * ZoomRate - TT.Value - 1
                End If
            End If
            Dim RW As Long, RH As Long, bmp As Bitmap, g As Graphics
            Dim mypen As Pen, bmp1 As Bitmap, PosX As Long, PosY As Long
            If OPA.Checked Then
                PosX = TL.Value / ZoomRate
                PosY = TT.Value / ZoomRate
            Else
                PosX = (P.Width * TL.Value) / 100
                PosY = (P.Height * TT.Value) / 100
            End If
            If OPA.Checked Then
                On Error Resume Next
                TW.Value = ((P.Width * (100 - TL.Value - TR.Value)) * ZoomRate)
                On Error Resume Next
                TH.Value = ((P.Height * (100 - TT.Value - TB.Value)) * ZoomRate)
            Else
                On Error Resume Next
                TW.Value = (((P.Width * (100 - TL.Value - TR.Value)) / 100) * ZoomRate)
                On Error Resume Next
                TH.Value = (((P.Height * (100 - TT.Value - TB.Value)) / 100) * ZoomRate)
            End If
            RW = TW.Value
            RH = TH.Value
            Dim RW0 As Long = RW / ZoomRate, RH0 As Long = RH / ZoomRate
            P.Image = P2.Image
            P.Refresh()
            bmp = New Bitmap(P.Width, P.Height)
            g = Graphics.FromImage(bmp)
            mypen = New Pen(Color.Red)
            g.DrawImage(P.Image, 0, 0)
            bmp1 = P.Image
            If OPA.Checked Then
                PosX = TL.Value / ZoomRate
                PosY = TT.Value / ZoomRate
                On Error Resume Next
                RW0 = P.Width - (TL.Value + TR.Value) / ZoomRate
                On Error Resume Next
                RH0 = P.Height - (TT.Value + TB.Value) / ZoomRate
                On Error Resume Next
                g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            Else
                PosX = (P.Width * TL.Value) / 100
                PosY = (P.Height * TT.Value) / 100
                On Error Resume Next
                RW0 = (P.Width * (100 - TL.Value - TR.Value)) / 100
                On Error Resume Next
                RH0 = (P.Height * (100 - TT.Value - TB.Value)) / 100
                On Error Resume Next
                g.DrawRectangle(Pens.Red, PosX, PosY, RW0, RH0)
            End If
            P.Image = bmp
            NoCh = False
        End If
    End Sub

    Private Sub P_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P.Click

    End Sub

    Private Sub DG_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellContentClick

    End Sub

    ''' <summary>
    ''' Removes the selected row and its path from ExistFiles, so the file can be added again, and
    ''' lowers the count by one. Errors are skipped throughout; if removing the row fails, the whole
    ''' list is reset as in DG_CellMouseUp. MaxWidth and MaxHeight keep their values.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        On Error Resume Next
        Dim FR As String
        Dim FN As String
        ' The row index is kept as text and converted back when it is passed to RemoveAt.
        FR = DG.SelectedRows(0).Index
        FN = DG.SelectedRows(0).Cells(2).Value & DG.SelectedRows(0).Cells(0).Value & "." & DG.SelectedRows(0).Cells(1).Value
        On Error Resume Next
        DG.Rows.RemoveAt(FR)
        If Err.Number Then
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
            FrmS.Enabled = False
            Exit Sub
        Else
            ' Only the first match is removed, compared without regard to case.
            ExistFiles = Replace(ExistFiles, FN & vbCr, "", 1, 1, CompareMethod.Text)
            Fi -= 1
            SBFC.Text = Fi
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Lets CmdDo_Click move on from the picture it is waiting on.
    ''' </summary>
    Private Sub CmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNext.Click
        NextP = True
    End Sub

    ''' <summary>
    ''' Unchecking ChMan during a manual batch also releases the wait, and the remaining pictures
    ''' then run without pausing; checking it sets NextP False.
    ''' </summary>
    Private Sub ChMan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChMan.CheckedChanged
        NextP = Not ChMan.Checked
    End Sub

End Class
