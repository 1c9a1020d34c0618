' Runs the batch job behind CmdDo and loads a picture into the preview. For each row of the DG
' grid, CmdDo_Click loads the picture, scales it by ZoomR2, crops the rectangle set by TL, TT, TW
' and TH, and can draw a text watermark and centre the result on a mask picture. Each result goes
' either straight into the output folder or, for a video, into a numbered-frame folder. The frames
' then go to JpgToAvi.exe and may be converted by CutMedia.exe before the video is copied to LOut.
' NextP, InRun, Reg and the HighJPG registry value are the state the run shares with the rest of
' the form. DG_CellDoubleClick fits a picture into the P preview and sets ZoomRate for the crop
' controls.
Option Explicit On

Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works only when the grid has rows and LOut is not empty; otherwise it points the user at the
    ''' missing list or output. Every path, including those validation messages, ends in the shared
    ''' cleanup at the bottom that re-enables the controls.
    ''' </summary>
    Private Sub CmdDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDo.Click
        Dim ys As Integer

        Dim videoFile As String
        Dim al As String = ""

        Dim cutH As Long
        Dim cutW As Long
        Dim MsL As Long

        Dim MsT As Long
        Dim i As Long
        Dim i2 As Long

        Dim sr As String
        Dim sp As String = ""

        Dim ss As String

        Dim srcW As Long
        Dim srcH As Long
        Dim frameCount As Long

        Dim maskImg As Image

        ' The JpgToAvi setting must read exactly "1" or "0"; any other value beeps and End stops
        ' the whole application, not just this handler.
        Dim bs As String = GetSetting("PicsCut", "Default", "JpgToAvi", "")

        If Not bs = "1" And Not bs = "0" Then
            Beep()
            End
        Else
        End If

        ' Reg is set from the DV setting; Reg and VLD later decide how many rows one run may
        ' process.
        Dim rX As String = GetSetting("PicsCut", "Default", "DV", "")

        If rX = "1" Then
            Reg = True
        Else
            Reg = False
        End If

        ' HighJPG is cleared at the start and again after a successful run, so the polling loop
        ' below never sees a value left from an earlier run.
        SaveSetting("PicsCut", "Default", "HighJPG", "")

        If DG.Rows.Count > 0 And Not LOut.Text = "" Then

            ' Gives a chance to shrink the watermark label when it covers more than 40% of the
            ' preview in either direction. For example, with P 560 wide, an LS of 230 (more than
            ' 224) asks. Yes returns to the font size box before anything is disabled.
            If (LS.Width > P.Width * 0.4 Or LS.Height > P.Height * 0.4) And ChTxt.Checked = True Then
                Select Case MsgBox("字体大小是否过大？", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "消息")
                    Case MsgBoxResult.Yes
                        CmbFontSize.SelectAll()
                        Exit Sub

                    Case MsgBoxResult.No

                End Select
            End If

            If ChMask.Checked = True Then
                ' One mask bitmap is loaded from the path in PicMsk.Text and reused for every row.
                maskImg = New Bitmap(PicMsk.Text)
            End If

            ' Automatic mode disables the whole form and sets NextP so no frame waits. Manual mode
            ' disables every editing control but leaves CmdNext on and sets NextP False, so each
            ' frame waits for it.
            If Not Chman.Checked = True Then
                Me.Enabled = False
                NextP = True
            Else
                TW.Enabled = 0
                TH.Enabled = 0
                PlayDur.Enabled = 0
                CmbS.Enabled = 0
                GroupBox2.Enabled = 0
                CmdRead.Enabled = 0
                CmdAdd.Enabled = 0
                CmdOut.Enabled = 0
                CmdDo.Enabled = 0
                CmdMask.Enabled = 0
                CmdDelete.Enabled = 0
                CmdNext.Enabled = 1
                Frm3.Enabled = 0
                NextP = 0
                CmdOutDir.Enabled = 0
                CmdIn.Enabled = 0
            End If

            InRun = True

            LS.Visible = False

            If ChHighJPG.Checked = True Then
                Call TText_TextChanged(sender, e)
            End If

            ' The work folder sits at the root of AppPath's drive. For example, AppPath
            ' "D:\Tools\" gives "D:\JpgToAvi".
            sp = IO.Path.GetPathRoot(AppPath) + "JpgToAvi"

            ' Each On Error Resume Next statement also resets Err. That is why the statement is
            ' repeated before each save, so the Err.Number checks that follow see only that save's
            ' error. It also lets the delete pass when the folder does not exist.
            On Error Resume Next

            ' The whole previous work folder and its contents are removed before every run,
            ' cut-only included.
            Directory.Delete(sp, True)

            ' Only a video run needs the frame folder; a cut-only run writes straight into LOut.
            If Not ChCutOnly.Checked Then
                My.Computer.FileSystem.CreateDirectory(sp)
            End If


            For i = 0 To DG.Rows.Count - 1
                ' Percent of rows started. For example, 4 rows give 25 at i = 0 and 100 at i = 3.
                PB.Value = ((i + 1) * 100) / DG.Rows.Count

                If ChCutOnly.Checked Then
                    Me.Text = Me.Tag & "  裁剪中..." & (i + 1) & "/" & DG.Rows.Count
                    Application.DoEvents()
                Else
                    Me.Text = Me.Tag & "  预处理中..." & (i + 1) & "/" & DG.Rows.Count
                    Application.DoEvents()
                End If


                On Error Resume Next
                ' For i = 0, row -1 raises an error that Resume Next skips.
                DG.Rows(i - 1).Selected = False
                DG.Rows(i).Selected = True


                ' Path is folder (cell 2) + name (cell 0) + "." + extension (cell 1). For example,
                ' "C:\pics\" & "a" & "." & "jpg" gives "C:\pics\a.jpg", so cell 2 must end with a
                ' separator.
                sr = DG.Rows(i).Cells(2).Value & DG.Rows(i).Cells(0).Value & "." & DG.Rows(i).Cells(1).Value



                Dim tP As Bitmap = New Bitmap(sr)

                srcW = tP.Width

                srcH = tP.Height

                ' In manual mode the current row is shown and the preview refreshed, and the loop
                ' then idles until NextP turns True. The crop values are read only after that
                ' wait, so the user's changes for this frame apply.
                If Chman.Checked Then
                    '选中帧
                    On Error Resume Next
                    DG.Rows(i - 1).Selected = False
                    DG.Rows(i).Selected = True

                    Application.DoEvents()

                    '更新进度
                    UpdateMe(sr)
                    '调背景图
                    TW_ValueChanged(sender, e)

                    NextP = False

                    ' Busy-waits while pumping messages so the form stays responsive; the cleanup
                    ' also sets NextP True.
                    Do
                        Application.DoEvents()
                    Loop Until NextP = True
                End If

                ' Crop values are in the scaled picture's pixel space, not the original's.
                cutW = TW.Value
                cutH = TH.Value

                MsL = TL.Value

                MsT = TT.Value

                '背景图截取
                Dim myRect As Rectangle = New Rectangle(MsL, MsT, cutW, cutH)

                ' The source is resized by ZoomR2 before cropping. For example, 2000x1000 at
                ' ZoomR2 0.5 gives 1000x500, and the crop rectangle must fit inside that or Clone
                ' fails and nothing is saved for this row.
                Dim bK As Bitmap = New Bitmap(tP, CInt(srcW * ZoomR2), CInt(srcH * ZoomR2))

                Dim myP As Bitmap
                myP = bK.Clone(myRect, Imaging.PixelFormat.Format32bppArgb)
                '背景图截取

                If ChTxt.Checked Then
                    '文字水印开始

                    Dim T As Bitmap = New Bitmap(myP.Width, myP.Height)

                    ' The watermark is drawn on T, a copy of the crop, leaving myP itself
                    ' unchanged.
                    Dim t1 As Graphics = Graphics.FromImage(T)

                    t1.DrawImage(myP, 0, 0)


                    Dim gx As Long
                    Dim gy As Long

                    ' Index 0 puts the text bottom right, 1 top right, 2 bottom left, 3 top left,
                    ' 4 bottom centre and 5 top centre. Any other index leaves gx and gy at 0, the
                    ' top left corner. For example, a crop 400 wide with LS 100 wide puts case 4
                    ' at gx = 150.
                    Select Case CmbPosTxt.SelectedIndex
                        Case 0
                            gx = myP.Width - LS.Width
                            gy = myP.Height - LS.Height
                        Case 1
                            gx = myP.Width - LS.Width
                            gy = 0
                        Case 2
                            gx = 0
                            gy = myP.Height - LS.Height
                        Case 3
                            gx = 0
                            gy = 0
                        Case 4
                            gx = (myP.Width - LS.Width) / 2
                            gy = myP.Height - LS.Height
                        Case 5
                            gx = (myP.Width - LS.Width) / 2
                            gy = 0
                    End Select

                    ' The text colour comes from PC's back colour and the font from myFont.
                    Dim bx As Brush = New SolidBrush(PC.BackColor)

                    t1.DrawString(TText.Text, myFont, bx, gx, gy)

                    t1.Save()


                    If ChMask.Checked Then

                        ' The canvas takes the mask's size with the watermarked crop centred on
                        ' it. For example, a mask 800 wide and a crop 600 wide give offX 100; a
                        ' crop larger than the mask gives a negative offset and is clipped.
                        Dim mC As Bitmap = New Bitmap(maskImg.Width, maskImg.Height)

                        Dim offX, offY As Long

                        offX = Math.Round((maskImg.Width - myP.Width) / 2)

                        offY = Math.Round((maskImg.Height - myP.Height) / 2)

                        Dim DC As Graphics = Graphics.FromImage(mC)

                        DC.DrawImage(maskImg, 0, 0)

                        DC.DrawImage(T, offX, offY)

                        '保存
                        Do
                            ' A cut-only run keeps each picture's own name in LOut; HighJPG
                            ' switches both kinds of output from JPEG to BMP.
                            If ChCutOnly.Checked = True Then
                                If ChHighJPG.Checked = True Then
                                    sr = LOut.Text + IO.Path.DirectorySeparatorChar & DG.Rows(i).Cells(0).Value & ".bmp"
                                    On Error Resume Next
                                    mC.Save(sr, Drawing.Imaging.ImageFormat.Bmp)
                                Else
                                    sr = LOut.Text + IO.Path.DirectorySeparatorChar & DG.Rows(i).Cells(0).Value & ".jpg"
                                    On Error Resume Next
                                    mC.Save(sr, Drawing.Imaging.ImageFormat.Jpeg)
                                End If
                            Else
                                If ChHighJPG.Checked = True Then
                                    ' Video frames are named by the 1-based row position padded to
                                    ' nine digits, e.g. 000000001.bmp, matching frameCount, the frame count
                                    ' passed to JpgToAvi.exe.
                                    sr = sp + IO.Path.DirectorySeparatorChar + Format(i + 1, "000000000") + ".bmp"
                                    On Error Resume Next
                                    mC.Save(sr, Drawing.Imaging.ImageFormat.Bmp)
                                Else
                                    sr = sp + IO.Path.DirectorySeparatorChar + Format(i + 1, "000000000") + ".jpg"
                                    On Error Resume Next
                                    mC.Save(sr, Drawing.Imaging.ImageFormat.Jpeg)
                                End If
                            End If


                            ' Error 61 is "Disk full", which offers a retry. Any other error (a picture
                            ' not read or too small for the crop leaves nothing to save) is shown; a crop
                            ' goes on with the next picture, a video, which needs every frame, ends there.
                            If Err.Number = 61 Then
                                ' The first character of the path, the drive letter, begins the
                                ' message. Retry repeats the save; Cancel leaves the loop and the
                                ' run goes on with the next row.
                                Select Case MsgBox(Strings.Left(sr, 1) & "磁盘空间用完！请释放空间后重试保存！", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "消息")
                                    Case MsgBoxResult.Retry
                                    Case Else
                                        Exit Do
                                End Select
                            ElseIf Err.Number <> 0 Then
                                ' Jumping to the label leaves the rest of the loop, the video
                                ' build and the success message.
                                MsgBox("保存失败：" & sr & vbCrLf & Err.Description, MsgBoxStyle.Critical, "消息") : If ChCutOnly.Checked Then Exit Do Else GoTo 33
                            Else
                                Exit Do
                            End If
                        Loop

                        mC.Dispose()
                        mC = Nothing
                        DC.Dispose()
                        DC = Nothing

                    Else
                        '保存
                        Do
                            ' Same save and retry rules as the mask branch, applied to T without a
                            ' mask.
                            If ChCutOnly.Checked = True Then
                                If ChHighJPG.Checked = True Then
                                    sr = LOut.Text + IO.Path.DirectorySeparatorChar & DG.Rows(i).Cells(0).Value & ".bmp"
                                    On Error Resume Next
                                    T.Save(sr, Drawing.Imaging.ImageFormat.Bmp)
                                Else
                                    sr = LOut.Text + IO.Path.DirectorySeparatorChar & DG.Rows(i).Cells(0).Value & ".jpg"
                                    On Error Resume Next
                                    T.Save(sr, Drawing.Imaging.ImageFormat.Jpeg)
                                End If
                            Else
                                If ChHighJPG.Checked = True Then
                                    sr = sp + IO.Path.DirectorySeparatorChar + Format(i + 1, "000000000") + ".bmp"
                                    On Error Resume Next
                                    T.Save(sr, Drawing.Imaging.ImageFormat.Bmp)
                                Else
                                    sr = sp + IO.Path.DirectorySeparatorChar + Format(i + 1, "000000000") + ".jpg"
                                    On Error Resume Next
                                    T.Save(sr, Drawing.Imaging.ImageFormat.Jpeg)
                                End If
                            End If


                            If Err.Number = 61 Then
                                Select Case MsgBox(Strings.Left(sr, 1) & "磁盘空间用完！请释放空间后重试保存！", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "消息")
                                    Case MsgBoxResult.Retry
                                    Case Else
                                        Exit Do
                                End Select
                            ElseIf Err.Number <> 0 Then
                                MsgBox("保存失败：" & sr & vbCrLf & Err.Description, MsgBoxStyle.Critical, "消息") : If ChCutOnly.Checked Then Exit Do Else GoTo 33
                            Else
                                Exit Do
                            End If
                        Loop

                        T.Dispose()
                        T = Nothing
                        t1.Dispose()
                        t1 = Nothing


                    End If
                    T.Dispose()
                    T = Nothing
                    t1.Dispose()
                    t1 = Nothing
                    '文字水印结束

                ElseIf ChMask.Checked = True Then

                    ' Mask-only path: the crop without text is centred on the mask canvas the same
                    ' way.
                    Dim b0 As Bitmap = New Bitmap(maskImg.Width, maskImg.Height)

                    Dim offX, offY As Long

                    offX = Math.Round((maskImg.Width - myP.Width) / 2)

                    offY = Math.Round((maskImg.Height - myP.Height) / 2)

                    Dim d0 As Graphics = Graphics.FromImage(b0)

                    d0.DrawImage(maskImg, 0, 0)

                    d0.DrawImage(myP, offX, offY)

                    '保存
                    d0.Save()
                    ' This branch and the plain one always write JPEG, even when HighJPG is
                    ' checked.
                    If ChCutOnly.Checked = True Then
                        sr = LOut.Text + IO.Path.DirectorySeparatorChar & DG.Rows(i).Cells(0).Value & ".jpg"
                    Else
                        sr = sp + IO.Path.DirectorySeparatorChar + Format(i + 1, "000000000") + ".jpg"
                    End If

                    Do
                        ' Inside the loop, so each retry starts with Err reset.
                        On Error Resume Next
                        b0.Save(sr, Drawing.Imaging.ImageFormat.Jpeg)

                        If Err.Number = 61 Then
                            Select Case MsgBox(Strings.Left(sr, 1) & "磁盘空间用完！请释放空间后重试保存！", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "消息")
                                Case MsgBoxResult.Retry
                                Case Else
                                    Exit Do
                            End Select
                        ElseIf Err.Number <> 0 Then
                            MsgBox("保存失败：" & sr & vbCrLf & Err.Description, MsgBoxStyle.Critical, "消息") : If ChCutOnly.Checked Then Exit Do Else GoTo 33
                        Else
                            Exit Do
                        End If
                    Loop

                    b0.Dispose()
                    b0 = Nothing

                    d0.Dispose()
                    d0 = Nothing
                Else
                    '原始保存

                    '保存
                    If ChCutOnly.Checked = True Then
                        sr = LOut.Text + IO.Path.DirectorySeparatorChar & DG.Rows(i).Cells(0).Value & ".jpg"
                    Else
                        sr = sp + IO.Path.DirectorySeparatorChar + Format(i + 1, "000000000") + ".jpg"
                    End If


                    Do
                        On Error Resume Next
                        myP.Save(sr, Drawing.Imaging.ImageFormat.Jpeg)

                        If Err.Number = 61 Then
                            Select Case MsgBox(Strings.Left(sr, 1) & "磁盘空间用完！请释放空间后重试保存！", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "消息")
                                Case MsgBoxResult.Retry
                                Case Else
                                    Exit Do
                            End Select
                        ElseIf Err.Number <> 0 Then
                            MsgBox("保存失败：" & sr & vbCrLf & Err.Description, MsgBoxStyle.Critical, "消息") : If ChCutOnly.Checked Then Exit Do Else GoTo 33
                        Else
                            Exit Do
                        End If
                    Loop

                    bK.Dispose()
                    bK = Nothing

                    myP.Dispose()
                    myP = Nothing

                    tP.Dispose()
                    tP = Nothing

                End If

                bK.Dispose()
                bK = Nothing

                myP.Dispose()
                myP = Nothing

                tP.Dispose()
                tP = Nothing

                ' frameCount counts the frames actually written; it becomes the frame count for
                ' JpgToAvi.exe and the HighJPG total.
                frameCount += 1

                ' Without Reg the run is cut short after the row with index 11 (12 rows) when VLD
                ' is False, or after index 51 (52 rows) when VLD is True. With Reg True every row
                ' is processed.
                If Reg = False And VLD = False Then
                    If i > 10 Then
                        Exit For
                    End If
                End If

                If Reg = True Then
                Else
                    If VLD = True And i > 50 Then
                        Exit For
                    End If
                End If

            Next

            ' Publishes "count|folder", with "|ONLY" for a cut-only run, in the HighJPG value,
            ' then waits for it to be emptied.
            If ChHighJPG.Checked = True Then
                If ChCutOnly.Checked = True Then
                    SaveSetting("PicsCut", "Default", "HighJPG", frameCount & "|" & LOut.Text & "|ONLY")
                Else
                    SaveSetting("PicsCut", "Default", "HighJPG", frameCount & "|" & sp)
                End If

                Me.Text = Me.Tag & "  高清转换中..."

                ' Val reads the leading number of the setting as frames done. For example,
                ' "37|D:\JpgToAvi" gives 37, shown as 37/frameCount and about 37% of 100 frames on
                ' the bar.
                Do
                    Application.DoEvents()
                    ss = GetSetting("PicsCut", "Default", "HighJPG", "")
                    Me.Text = Me.Tag & "  高清转换中..." & Val(ss) & "/" & frameCount
                    On Error Resume Next
                    PB.Value = (Val(ss) * 100) / frameCount
                    Application.DoEvents()
                Loop Until GetSetting("PicsCut", "Default", "HighJPG", "") = ""

            End If


            ' Video path: frames become an AVI, which may be converted, and the result is copied
            ' to LOut, here a file name.
            If Not ChCutOnly.Checked = True Then
                Me.Text = Me.Tag & "  视频压制中..."

                Dim myPro As Process = New Process()

                '构建一个Startinfo

                Dim startInfo As ProcessStartInfo = New ProcessStartInfo("cmd.exe")

                Dim ComboJpgtoavi As String

                If ChMask.Checked = True Then
                    ' Arguments are the quoted exe path, the frame folder with a trailing
                    ' backslash, the frame count, 10 divided by PlayDur, the frame size and the
                    ' output AVI. The frame size is the mask's MsW and MsH when a mask is used,
                    ' otherwise TW and TH. For example, PlayDur 5 passes 2.
                    ComboJpgtoavi = """" & AppPath & "\JpgToAvi.exe"" " & sp & "\ " & frameCount & " " & (New Decimal(10) / PlayDur.Value) & " " & MsW & " " & MsH & " " & sp & "\Avi.avi"
                Else
                    ComboJpgtoavi = """" & AppPath & "\JpgToAvi.exe"" " & sp & "\ " & frameCount & " " & (New Decimal(10) / PlayDur.Value) & " " & TW.Value & " " & TH.Value & " " & sp & "\Avi.avi"
                End If

                videoFile = sp + "\Avi.avi"

                Application.DoEvents()

                startInfo.UseShellExecute = False

                startInfo.RedirectStandardOutput = True

                '不显示命令行窗口 

                startInfo.CreateNoWindow = True
                ' cmd /c with the whole command wrapped in quotes makes cmd strip only the outer
                ' pair, keeping the exe path quoted.
                startInfo.Arguments = "/c """ & ComboJpgtoavi & """"
                myPro.StartInfo = startInfo

                myPro.Start()
                ' The wait returns after two minutes at most; the loop below keeps polling
                ' HasExited after that.
                myPro.WaitForExit(120000) '最多等待两分钟


                Dim Drun As Long
                Dim estSecs As Long

                Dim waitSecs As Long

                ' One progress unit per 100 frames, as a Long. Example: frameCount 300 gives estSecs 3, so each
                ' second adds about 33.
                estSecs = frameCount / 100

                Do
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1000)
                    waitSecs += 1
                    PB.Value = (waitSecs * 100) / estSecs
                Loop Until myPro.HasExited

                PB.Value = 100

                myPro.Close()
                myPro = Nothing

                ' OPJpg checked copies the AVI as it is; unchecked converts it to the SaveType
                ' format first.
                If OPJpg.Checked = False Then

22:

                    Me.Text = Me.Tag & "  视频转换中..."

                    ' SaveType 1 to 4 selects MP4, WMV, ASF or FLV; videoFile follows so the copy below
                    ' takes the converted file.
                    Select Case SaveType
                        Case 1
                            ComboJpgtoavi = "CutMedia.exe -ss 00:00:00 -i " + sp + "\Avi.avi -f mp4 -acodec copy -vcodec mpeg4 -y -mbd 2 -cmp 2 -subcmp 2 -q:v 0 -y " + sp + "\Avi.mp4"
                            videoFile = sp + "\Avi.mp4"
                        Case 2
                            ComboJpgtoavi = "CutMedia.exe -ss 00:00:00 -i " + sp + "\Avi.avi -q:v 0 -y " + sp + "\Avi.wmv"
                            videoFile = sp + "\Avi.wmv"
                        Case 3
                            ComboJpgtoavi = "CutMedia.exe -ss 00:00:00 -i " + sp + "\Avi.avi -q:v 0 -y " + sp + "\Avi.asf"
                            videoFile = sp + "\Avi.asf"
                        Case 4
                            ComboJpgtoavi = "CutMedia.exe -ss 00:00:00 -i " + sp + "\Avi.avi -ab 56 -ar 44100 -b 200 -r 15  -q:v 0 -f flv -y " + sp + "\Avi.flv"
                            videoFile = sp + "\Avi.flv"
                    End Select

                    ' For example, 300 frames at PlayDur 2 give estSecs 10, so the starting
                    ' waitSecs 2 shows 20%.
                    estSecs = (frameCount * PlayDur.Value) / 60

                    waitSecs = 2

                    PB.Value = (waitSecs * 100) / estSecs

                    ' Shell waits at most 2000 ms. Completion is then judged by polling until no
                    ' process named CutMedia remains, which also counts any other instance
                    ' running.
                    Shell(ComboJpgtoavi, vbHide, True, 2000)


                    Do
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(1000)
                        waitSecs += 1
                        PB.Value = (waitSecs * 100) / estSecs
                    Loop Until Process.GetProcessesByName("CutMedia").Length = 0

                    PB.Value = 100

                    On Error Resume Next
                    ' The video is copied to the file named in LOut; an existing file there is
                    ' overwritten.
                    FileCopy(videoFile, LOut.Text)

                Else
                    On Error Resume Next
                    FileCopy(videoFile, LOut.Text)
                End If

                ' A video that cannot be copied is reported, and the work folder that holds it is
                ' kept.
                If Err.Number <> 0 Then MsgBox("视频保存失败：" & videoFile & " -> " & LOut.Text & vbCrLf & Err.Description, MsgBoxStyle.Critical, "消息") : GoTo 33
            End If


            MsgBox("处理完毕！", MsgBoxStyle.Information, "消息")

            InRun = False

            SaveSetting("PicsCut", "Default", "HighJPG", "")

            ' A cut-only run opens the output folder; a video run opens Explorer with the saved
            ' file selected.
            If ChCutOnly.Checked = True Then
                Shell("explorer.exe """ & LOut.Text & """", vbNormalFocus)
            Else
                Shell("explorer.exe /select,""" & LOut.Text & """", vbNormalFocus)
            End If

            ' The work folder is removed only after success; on failure it stays for inspection.
            Directory.Delete(sp, True)

            ' A video run that fails (a frame or the video not saved) ends here after its message,
            ' without the message of success.
33:
            ' Reached by both success and failure, this resets the progress bar, selection and
            ' title.
            PB.Value = 0

            On Error Resume Next
            DG.Rows(0).Selected = True
            On Error Resume Next
            DG.Rows(递归读取文件.Fi - 1).Selected = False

            Me.Text = Me.Tag
            Me.Enabled = True

        ElseIf DG.Rows.Count = 0 Then
            MsgBox("须先加载文件列表！", MsgBoxStyle.Information, "消息")
            CmdRead.Select()
        Else
            If ChCutOnly.Checked = True Then
                MsgBox("须先指定输出目录！", MsgBoxStyle.Information, "消息")
                CmdOutDir.Select()
            Else
                MsgBox("须先指定保存的文件名！", MsgBoxStyle.Information, "消息")
                CmdOut.Select()
                ' After pointing at the output button, calls its click handler directly so the
                ' file-name prompt opens at once.
                CmdOut_Click(sender, e)
            End If
        End If

        ' This cleanup runs on every path, including the validation messages. Error trapping
        ' covers maskImg never having been created.
        On Error Resume Next
        If ChMask.Checked = True Then
            maskImg.Dispose()
        End If

        ' Restores the watermark label hidden at the start and refreshes it against the current
        ' size.
        If ChTxt.Checked = True Then
            TW_ValueChanged(sender, e)
            LS.Visible = True
        End If
        TW.Enabled = True
        TH.Enabled = True
        PlayDur.Enabled = True
        CmbS.Enabled = True
        GroupBox2.Enabled = True
        CmdRead.Enabled = True
        CmdAdd.Enabled = True
        CmdOut.Enabled = 1
        CmdDo.Enabled = 1
        CmdMask.Enabled = 1
        CmdDelete.Enabled = 1

        CmdNext.Enabled = 0

        Frm3.Enabled = 1

        Me.Enabled = 1
        CmdOutDir.Enabled = 1
        CmdIn.Enabled = 1
        ' Manual mode is switched off, so the next run is automatic unless it is checked again.
        Chman.Checked = False

        NextP = True

        maskImg = Nothing

        InRun = False
    End Sub

    ''' <summary>
    ''' Shows the double-clicked picture in P, scaled to fit within 560 by 511, and records ZoomRate
    ''' as original width over preview width.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        Dim sr As String

        ' Header clicks report row -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub

        sr = DG.Rows(e.RowIndex).Cells(2).Value & DG.Rows(e.RowIndex).Cells(0).Value & "." & DG.Rows(e.RowIndex).Cells(1).Value

        ' Only the size is needed; disposing at once releases the file that Image.FromFile keeps
        ' locked.
        Dim tP As Image = Image.FromFile(sr)

        Dim imgW As Long
        Dim imgH As Long

        Dim fW As Long
        Dim fH As Long

        Dim tWH As Double

        imgW = tP.Width
        imgH = tP.Height

        tP.Dispose()
        tP = Nothing

        fW = imgW
        fH = imgH
        tWH = imgW / imgH

        ' Width is capped first, then height, keeping the aspect ratio. For example, 1600x1200
        ' gives 560x420. A 1000x2000 picture gives 560x1120 and then 511 high, with the width
        ' rounded to 256.
        If fW > 560 Then
            fW = 560
            fH = fW / tWH
        End If

        If fH > 511 Then
            fH = 511
            fW = fH * tWH
        End If

        ' For example, 1600 over 560 gives about 2.857.
        ZoomRate = imgW / fW

        P.Width = fW
        P.Height = fH


        P.Load(sr)

        Dim P0 As Image = Image.FromFile(sr)

        Dim P1 As Bitmap = New Bitmap(P0, P.Width, P.Height)

        ' A copy resized to the preview is written to Jpg.jpg under AppPath and overwritten on
        ' each double click; AppPath must end with a separator. P2 then shows this copy.
        P1.Save(AppPath + "Jpg.jpg", Drawing.Imaging.ImageFormat.Jpeg)
        P0.Dispose() : P1.Dispose()

        P2.Width = P.Width
        P2.Height = P.Height

        P2.Load(AppPath + "Jpg.jpg")

        ' Refreshes the crop view against the newly sized preview.
        Call TL_ValueChanged(sender, e)

    End Sub
End Class
