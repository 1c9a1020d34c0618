''' <summary>
''' Lists picture files of a folder, or of its whole subtree, as grid rows of name, extension,
''' folder, width, height and size in kilobytes. A file is kept only if its lowercase extension
''' pattern appears in the dialog filter, its path is not yet in ExistFiles, and it loads as an
''' image. Module state holds the listed paths, their count and the largest width and height, and it
''' accumulates across calls.
''' </summary>
Module 递归读取文件

    Public Sub SearchFile(ByVal folder As String, ByRef DG As System.Windows.Forms.DataGridView, Optional ByVal fileName As String = "", Optional ByVal subDir As Boolean = False)
        Dim allfile() As String = IO.Directory.GetFiles(folder)
        Dim t As String
        Dim gx, n As Long

        Dim allfold() As String
        Dim tt As Image
        Dim tem As String

        Dim fileCount As Long
        Dim Row As Long

        fileCount = allfile.Length
        Row = Form1.DG.Rows.Count
        If allfile.Length > 0 Then
            ' All files from one GetFiles call share a folder, so the first file's path up to its
            ' last separator serves as the folder for every row.
            n = InStrRev(allfile(0), IO.Path.DirectorySeparatorChar)
            t = Microsoft.VisualBasic.Left(allfile(0), n)
        End If
        For gx = 0 To allfile.GetUpperBound(0)
            If allfile(gx) = "" Then Exit For
            tem = ""
            n = InStrRev(allfile(gx), ".")
            ' Running On Error again on each pass clears Err, so one file's failure does not fail
            ' the next file's test.
            On Error Resume Next
            tem = "*" & Microsoft.VisualBasic.Mid(allfile(gx), n).ToLower
            ' True is -1, so the product is nonzero only when the pattern is found and no error
            ' occurred.
            If InStr(Form1.FDg.Filter, tem.ToLower) * (Err.Number = 0) Then
                ' Each stored path ends with a carriage return, so files added by earlier calls
                ' are skipped.
                If InStr(ExistFiles, allfile(gx) & vbCr) = 0 Then
                    ' A file that cannot be read as a picture is neither listed nor counted.
                    tt = Image.FromFile(allfile(gx))
                    If Err.Number <> 0 Then GoTo 111
                    Fi += 1
                    ' For example, the third of eight files sets 300/8 = 37.5.
                    Form1.PB.Value = ((gx + 1) * 100) / (allfile.GetUpperBound(0) + 1)
                    Form1.Text = Form1.Tag & "  正在载入文件中..." & gx + 1 & "/" & fileCount
                    Form1.SBFC.Text = Fi

                    n = InStrRev(allfile(gx), IO.Path.DirectorySeparatorChar)
                    Dim c As String
                    c = Microsoft.VisualBasic.Mid(allfile(gx), n + 1)


                    n = InStrRev(c, ".")
                    tem = Mid(c, n + 1)
                    ' Splitting at the last dot turns "photo.v2.jpg" into name "photo.v2" and
                    ' extension "jpg".
                    c = Microsoft.VisualBasic.Left(c, n - 1)
                    DG.Rows.Add()
                    If MaxHeight < tt.Height Then MaxHeight = tt.Height
                    If MaxWidth < tt.Width Then MaxWidth = tt.Width
                    DG.Rows(DG.Rows.Count - 1).Cells(0).Value = c
                    DG.Rows(DG.Rows.Count - 1).Cells(1).Value = tem
                    DG.Rows(DG.Rows.Count - 1).Cells(2).Value = t
                    DG.Rows(DG.Rows.Count - 1).Cells(3).Value = tt.Width
                    DG.Rows(DG.Rows.Count - 1).Cells(4).Value = tt.Height
                    ' Math.Round rounds halves to even, so 1536 and 2560 bytes both give 2.
                    DG.Rows(DG.Rows.Count - 1).Cells(5).Value = System.Math.Round(FileLen(allfile(gx)) / 1024, 0)
                    ' Disposing releases the lock Image.FromFile keeps on the file.
                    tt.Dispose()
                    tt = Nothing
                    ExistFiles = ExistFiles & allfile(gx) & vbCr
                End If
            End If
111:
            Application.DoEvents()

        Next gx

        If subDir = False Then Exit Sub

        allfold = IO.Directory.GetDirectories(folder)

        For n = 0 To allfold.GetUpperBound(0)
            Call SearchFile(allfold(n), DG, , subDir)
            Application.DoEvents()
        Next n

    End Sub
    Public MaxWidth, MaxHeight As Long

    Public ExistFiles As String
    Public Fi As Double
End Module
