' Runs as a one-shot command-line helper: on load it reads a single tab-separated command string,
' does one PDF job with Aspose.Pdf, and then ends the process. The first field is an input path
' and the second picks the job. "pages" stores the page count, "del" removes pages and saves a
' copy, and "merge" joins listed files and can turn the result into a TIFF. Any other value is an
' output path for turning every page into a JPEG, or the whole document into one TIFF. Results and
' progress go to registry settings under an application name taken from the command, and failures
' are shown in message boxes.
Imports Aspose.Pdf

Public Class Form1
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim UCommand As String
        Dim Us() As String
        Dim pdfPath As String
        Dim ipages As Integer, i As Integer
        Dim jimg As String
        Dim npages As Long, li As Long
        Dim ToTiff As Boolean

        Dim UConvert As New Aspose.Pdf.Facades.PdfConverter

        Dim up As String
        Dim UfileN As String
        Dim UpdfDoc As Aspose.Pdf.Document

        Dim UappName As String

        UCommand = Command()

        UappName = ""

        If UCommand = "" Then
            Beep()
            Exit Sub
        End If

        ' Us(0) is the input path in every mode, and Us(1) picks the mode or, in the default mode,
        ' the output path.
        Us = Split(UCommand, vbTab)
        pdfPath = Us(0)

        ' Us(2) names the registry application, and the count is stored under Default\GetPdfPages
        ' before the process ends.
        If Us(1) = "pages" Then
            UConvert.BindPdf(pdfPath)
            '获取pdf页数
            ipages = UConvert.PageCount
            UappName = Us(2)
            SaveSetting(UappName, "Default", "GetPdfPages", CStr(ipages))
            End
        End If

        If Us(1) = "del" Then
            UpdfDoc = New Aspose.Pdf.Document(pdfPath)

            '要保存的文件
            UfileN = Us(2)
            up = Us(3)

            ' The codes are "1" for the first page, "0" for the last, "m" for the middle, "-1" for
            ' odd pages, "-2" for even pages, "h" for the first n, "e" for the last n, one "-" for
            ' a range, and anything else for a single page.
            If up = "1" Then
                UpdfDoc.Pages.Delete(1)
            ElseIf up = "0" Then
                ipages = UpdfDoc.Pages.Count
                UpdfDoc.Pages.Delete(ipages)

            ElseIf up = "m" Then
                '删除中间页
                ipages = ((UpdfDoc.Pages.Count + 1) \ 2)
                ' For 5 pages, (5+1)\2 = 3; for 4 pages it gives 2. The result is 0 only for an
                ' empty document.
                If ipages = 0 Then ipages = 1
                UpdfDoc.Pages.Delete(ipages)

            ElseIf up = "-1" Then
                '删除奇数页
                ipages = UpdfDoc.Pages.Count
                ' Pages are deleted from the highest index downward so lower page numbers stay
                ' valid. With 6 pages this removes 5, 3, 1; with 7 pages it removes 7, 5, 3, 1.
                If ipages Mod 2 = 0 Then
                    For i = ipages - 1 To 1 Step -2
                        UpdfDoc.Pages.Delete(i)
                    Next

                Else
                    For i = ipages To 1 Step -2
                        UpdfDoc.Pages.Delete(i)
                    Next
                End If

            ElseIf up = "-2" Then
                '删除偶数页
                ipages = UpdfDoc.Pages.Count
                ' With 6 pages this removes 6, 4, 2; with 7 pages it also removes 6, 4, 2.
                If ipages Mod 2 = 0 Then
                    For i = ipages To 2 Step -2
                        UpdfDoc.Pages.Delete(i)
                    Next

                Else
                    For i = ipages - 1 To 2 Step -2
                        UpdfDoc.Pages.Delete(i)
                    Next

                End If

            ElseIf InStr(up, "h") Then
                'n  删除前n页
                npages = Val(up)
                ' Val reads the leading digits, so "3h" removes pages 3, 2, 1. Deletions that
                ' raise an error are skipped.
                For li = npages To 1 Step -1
                    On Error Resume Next
                    UpdfDoc.Pages.Delete(li)
                Next

            ElseIf InStr(up, "e") Then
                'n-end 删除后n页
                npages = Val(up)

                ipages = UpdfDoc.Pages.Count
                ' With 10 pages, "2e" loops from 10 down to 9.
                For li = ipages To ipages - npages + 1 Step -1
                    On Error Resume Next
                    UpdfDoc.Pages.Delete(li)
                Next

            ElseIf InStr(up, "-") <> 0 And InStr(up, "-") = InStrRev(up, "-") Then
                '删除范围内的页
                Dim rangepages() As String
                Dim rangestart, rangeend As Long
                Dim FromEnd As Boolean

                ' Us(4) tells whether the range numbers count back from the last page.
                FromEnd = CBool(Us(4))
                rangepages = Split(up, "-")
                ipages = UpdfDoc.Pages.Count
                ' A 0 at either end of the range means the last page.
                If rangepages(0) = 0 Then rangepages(0) = ipages
                If rangepages(1) = 0 Then rangepages(1) = ipages


                ' The bounds are ordered so that rangestart <= rangeend, whichever way they were
                ' written.
                If Val(rangepages(0)) > Val(rangepages(1)) Then
                    rangestart = Val(rangepages(1))
                    rangeend = Val(rangepages(0))
                Else
                    rangestart = Val(rangepages(0))
                    rangeend = Val(rangepages(1))
                End If

                If FromEnd = True Then
                    ' Counting from the end, "2-3" on 10 pages loops from 10-2+1 = 9 down to
                    ' 10-3+1 = 8.
                    For li = ipages - rangestart + 1 To ipages - rangeend + 1 Step -1
                        On Error Resume Next
                        UpdfDoc.Pages.Delete(li)
                    Next
                Else
                    ' Counting from the start, "2-4" removes 4, 3, 2, highest first.
                    For li = rangeend To rangestart Step -1
                        On Error Resume Next
                        UpdfDoc.Pages.Delete(li)
                    Next
                End If

            ElseIf InStr(up, "-") = 0 Then
                '删除单页
                Dim FromEnd As Boolean

                FromEnd = CBool(Us(4))

                ipages = UpdfDoc.Pages.Count
                If FromEnd Then
                    On Error Resume Next
                    ' The page code is converted from text to a number here. With 10 pages, "2"
                    ' from the end removes page 9.
                    UpdfDoc.Pages.Delete(ipages - up + 1)
                Else
                    On Error Resume Next
                    UpdfDoc.Pages.Delete(up)
                End If
            End If

Retry:
            On Error Resume Next
            UpdfDoc.Save(UfileN)
            ' Error 61 is "disk full"; Retry saves again. Any other error is shown.
            If Err.Number = 61 Then
                ' The message names the drive by the first character of the output path.
                Select Case MsgBox(Strings.Left(UfileN, 1) & "磁盘空间不足,请释放空间后重试保存！", vbRetryCancel, "消息")
                    Case vbRetry
                        GoTo Retry
                End Select
            ElseIf Err.Number <> 0 Then
                MsgBox(UfileN & " 保存失败：" & Err.Description, vbCritical, "消息")
            End If
            End
        End If

        '2016-01-04 合并pdf文档,tiff格式
        If Us(1) = "merge" Then
            Dim filemerge As New Aspose.Pdf.Facades.PdfFileEditor
            Dim files As New List(Of String)
            Dim ts As String

            ' In merge mode the first field is a text file with one path per line, read in the
            ' system default encoding. Blank lines and paths that Dir cannot find are skipped.
            Dim sr As New System.IO.StreamReader(pdfPath, System.Text.Encoding.Default)

            Do
                On Error Resume Next
                ts = sr.ReadLine
                ts = Trim(ts)
                If Dir(ts) <> "" And ts <> "" Then files.Add(ts)
                Application.DoEvents()
            Loop Until sr.EndOfStream

            sr.Close()
            sr.Dispose()
            jimg = Us(2)
            UfileN = Us(3)

            ToTiff = CBool(Us(4))
            Dim upfileresult As Boolean
            ' The merged file is Us(2)\Us(3).pdf. When Us(4) is true it becomes a TIFF and the PDF
            ' is deleted once the TIFF is written.
            upfileresult = filemerge.Concatenate(files.ToArray, jimg & "\" & UfileN & ".pdf")
            If Not upfileresult Then MsgBox(jimg & "\" & UfileN & ".pdf 保存失败", vbCritical, "消息")
            If upfileresult And ToTiff Then
                UConvert.BindPdf(jimg & "\" & UfileN & ".pdf")
                On Error Resume Next
                UConvert.SaveAsTIFF(jimg & "\" & UfileN & ".tiff", 0)
                UConvert.Close()
                ' On a TIFF failure the process ends before the merged PDF would be deleted, so
                ' the PDF is left in place.
                If Err.Number <> 0 Then
                    MsgBox(jimg & "\" & UfileN & ".tiff 保存失败：" & Err.Description, vbCritical, "消息")
                    End
                End If
                On Error Resume Next
                Kill(jimg & "\" & UfileN & ".pdf")
            End If

            End
        End If

        '打开pdf文档
        UConvert.BindPdf(pdfPath)
        '获取pdf页数
        ipages = UConvert.PageCount

        '设置要保存的文件夹
        jimg = Us(1)
        ' Us(2) is the prefix for JPEG file names, Us(3) the registry application name and Us(4)
        ' the TIFF flag.
        UfileN = Us(2)
        UappName = Us(3)

        ToTiff = CBool(Us(4))

        ' The folder is created even in the TIFF and single-page cases, which write next to it and
        ' then remove it with RmDir.
        If Dir(jimg, vbDirectory) = "" Then
            MkDir(jimg)
        End If

        If ToTiff Then
            On Error Resume Next
            UConvert.SaveAsTIFF(jimg & ".tiff", 0)
            If Err.Number <> 0 Then MsgBox(jimg & ".tiff 保存失败：" & Err.Description, vbCritical, "消息")
            RmDir(jimg)
        Else
            UConvert.DoConvert()
            Dim im As Integer
            Dim jdt As String

            im = 0
            Do While UConvert.HasNextImage()
                im = im + 1
                ' Progress such as "3/12" is written to Default\Pdf2Jpg before each image is
                ' saved.
                jdt = im & "/" & ipages

                SaveSetting(UappName, "Default", "Pdf2Jpg", jdt)
Resave:
                ' A one-page document becomes jimg.jpeg beside the folder rather than inside it.
                If ipages = 1 Then
                    UConvert.GetNextImage(jimg & ".jpeg")
                    RmDir(jimg)
                Else
                    On Error Resume Next
                    ' Numbers are padded to four digits, so prefix "a" and image 7 give
                    ' a_0007.jpeg.
                    UConvert.GetNextImage(jimg & "\" & UfileN & "_" & Format(im, "0000") & ".jpeg")
                End If

                ' On a full disk, Retry jumps back to Resave to write the same image again, and
                ' Cancel stops the loop.
                If Err.Number = 61 Then
                    Select Case MsgBox(Strings.Left(jimg, 1) & "盘空间不足，请释放磁盘空间之后重试保存！", vbRetryCancel + vbCritical, "消息")
                        Case vbRetry
                            GoTo Resave
                        Case Else
                            Exit Do
                    End Select
                ElseIf Err.Number <> 0 Then
                    MsgBox(jimg & "\" & UfileN & "_" & Format(im, "0000") & ".jpeg 保存失败：" & Err.Description, vbCritical, "消息")
                End If
                My.Application.DoEvents()
            Loop
            UConvert.Close()
        End If
        ' The progress value is emptied once the conversion finishes or is cancelled.
        SaveSetting(UappName, "Default", "Pdf2Jpg", "")
        End

    End Sub
End Class
