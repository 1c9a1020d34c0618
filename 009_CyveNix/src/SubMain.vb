' Loads one document per call with the Aspose.Words, Aspose.Pdf or Aspose.Slides libraries, then
' converts it, edits it in place or reads its page count and properties. Each conversion function
' returns a Long status: 0 on success, 1 when the save raised error 61, and 2 for other failures.
' Errors are caught with On Error Resume Next rather than exceptions, so every step runs and the
' code checks Err.Number, and sometimes whether the output file exists, afterwards. GetPdfDocInfos
' builds one tab-separated row per file and hands it to SaveTxt, which adds the header line when
' it creates the list file. Callers must set OutPath and DelTxt before the first GetPdfDocInfos of
' a run.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Aspose.Words
Imports Aspose.Words.Saving
''' <summary>
''' Run-wide state shared by every function here: FailNum and FailFiles collect load and save failures
''' and TC sums pages. Nothing in this module resets them between files.
''' </summary>
Module SubMain
    ''' <summary>
    ''' Holds one source path per failure, each ending in CrLf, in the order the failures happened.
    ''' </summary>
    Public FailFiles As String
    Public FailNum As Double
    ''' <summary>
    ''' When True, SaveTxt writes the failure-list title line before its text on every call, and the
    ''' column header is never written.
    ''' </summary>
    Public FailInfo As Boolean
    ''' <summary>
    ''' When False, DocToJpg stops after the page at index 6, so at most seven JPG files are written
    ''' per document.
    ''' </summary>
    Public VLD As Boolean
    Public WordObj As Object
    Public WordDoc As Object
    ''' <summary>
    ''' Prefix for the JPG names that DocToJpg builds, as Path\MyName_n.jpg.
    ''' </summary>
    Public MyName As String
    Public Page As Long
    Public Title As String
    Public Author As String
    Public Subject As String
    Public Keywords As String
    Public WordCount As Long
    ''' <summary>
    ''' Joined directly to the list file name with no separator added, so it must already end with a
    ''' path separator.
    ''' </summary>
    Public OutPath As String
    ''' <summary>
    ''' CreateDate and ModDate are overwritten by each GetPdfDocInfos call and go into that file's
    ''' row.
    ''' </summary>
    Public CreateDate As String
    Public ModDate As String
    ''' <summary>
    ''' False at the start of a run, so the next GetPdfDocInfos deletes any old list file once
    ''' before it appends; it then stays True.
    ''' </summary>
    Public DelTxt As Boolean
    Public TC As Long

    Sub main()
        ' Application.Run shows Form1 and runs its message loop until the form closes.
        Application.Run(Form1)

    End Sub

    ''' <summary>
    ''' Picks a loader by extension (PDF, anything containing "ppt", otherwise Aspose.Words), reads
    ''' pages, title, author, subject, keywords and word count, and appends one row to the list
    ''' file. Returns False after recording a load failure, True once the row is passed to SaveTxt.
    ''' </summary>
    Public Function GetPdfDocInfos(ByVal sFile As String) As Boolean

        '取pdf文件文档信息
        Dim fileSuffix As String
        Dim sdocx As Object
        Dim PPT As Object
        Dim PosStr As Long
        Dim Suffix As String
        Dim SPages As Long
        Dim FileSize As Long
        Dim DocInfo As String
        Dim STitle As String
        Dim SAuthor As String
        Dim sSubject As String
        Dim SKeywords As String
        Dim SWords As Long
        '取文件后缀名
        PosStr = InStrRev(sFile, ".")
        ' Takes the text after the last dot, lower-cased: "C:\a\Report.PDF" gives "pdf". With no
        ' dot InStrRev returns 0 and Mid starts at 1, so the whole path becomes the suffix and
        ' falls to the Word branch.
        Suffix = Mid(sFile, PosStr + 1).ToLower
        ' Converting the Double to Long rounds it, so 1536 bytes (1.5 KB) gives 2 and 2560 bytes
        ' (2.5 KB) gives 2 as well, by banker's rounding.
        FileSize = FileLen(sFile) / 1024
        ' Stored as a string in the current culture's date format.
        ModDate = FileDateTime(sFile)
        If (Suffix = "pdf") Then  '为PDF文件
            sdocx = New Aspose.Pdf.Document
            On Error Resume Next
            sdocx = New Aspose.Pdf.Document(sFile)
            ' Err.Number here reflects only the load, because the On Error statement just above
            ' cleared Err.
            If (Err.Number <> 0) Then
                FailNum = FailNum + 1
                FailFiles = FailFiles & sFile & vbCrLf
                Return False '转化失败
            End If
            ' These reads are late-bound through Object and run under Resume Next, so a property
            ' that raises is skipped and its variable keeps its earlier value.
            SPages = sdocx.Pages.Count
            STitle = sdocx.Info.Title
            SAuthor = sdocx.Info.Author
            sSubject = sdocx.Info.Subject
            SKeywords = sdocx.Info.Keywords
            SWords = sdocx.Info.Words
            '获取文件的创建时间
            CreateDate = Directory.GetCreationTime(sFile)

            TC = TC + SPages
        ElseIf InStr(Suffix, "ppt") Then  '为ppt文件
            ' Any suffix that contains "ppt", such as ppt, pptx or pptm, is handled here.
            PPT = New Aspose.Slides.Presentation
            On Error Resume Next
            PPT = New Aspose.Slides.Presentation(sFile)
            If (Err.Number <> 0) Then
                FailNum = FailNum + 1
                FailFiles = FailFiles & sFile & vbCrLf
                Return False '转化失败
            End If
            ' The slide count stands in as the page count for the row and for TC.
            SPages = PPT.Slides.count
            STitle = PPT.DocumentProperties.Title
            SAuthor = PPT.DocumentProperties.Author
            sSubject = PPT.DocumentProperties.Subject
            SKeywords = PPT.DocumentProperties.Keywords
            SWords = PPT.DocumentProperties.Words
            '获取文件的创建时间
            CreateDate = Directory.GetCreationTime(sFile)
            TC = TC + SPages
        Else '为office文件
            On Error Resume Next
            sdocx = New Aspose.Words.Document(sFile)
            ' This branch tests for Nothing rather than Err.Number: sdocx is a fresh local, so a
            ' constructor that throws leaves it unassigned.
            If (sdocx Is Nothing) Then
                FailNum = FailNum + 1
                FailFiles = FailFiles & sFile & vbCrLf
                Return False '转化失败
            End If
            Dim docBuilder As DocumentBuilder
            On Error Resume Next
            docBuilder = New DocumentBuilder(sdocx)
            ' PageCount comes from the library's page layout of the whole document, so it can take
            ' time on large files.
            SPages = docBuilder.Document.PageCount
            STitle = docBuilder.Document.BuiltInDocumentProperties.Title
            SAuthor = docBuilder.Document.BuiltInDocumentProperties.Author
            sSubject = docBuilder.Document.BuiltInDocumentProperties.Subject
            SKeywords = docBuilder.Document.BuiltInDocumentProperties.Keywords
            SWords = docBuilder.Document.BuiltInDocumentProperties.Words
            '获取文件的创建时间
            CreateDate = docBuilder.Document.BuiltInDocumentProperties.CreatedTime

            TC = TC + SPages '文件中累加总页数
        End If

        'sFile'C:\DocManager\工具箱.docx 
        'Suffix'word2007 
        'FileSize'12身份大小kb 
        'SPages'12页数 
        'SAuthor'作者 
        'STitle'工具箱标题 
        'sSubject'工具箱主题 
        'SKeywords'工具箱关键字 
        'SWords'2141字数
        'CreateDate'创建日期
        'ModDate'修改日期
        DocInfo = sFile & vbTab & Suffix & vbTab & CStr(FileSize) & vbTab & CStr(SPages) & vbTab & SAuthor & vbTab & STitle & vbTab & sSubject & vbTab & SKeywords & vbTab & CStr(SWords) & vbTab & CreateDate & vbTab & ModDate
        ' Runs once per run. Kill on a missing file raises an error that Resume Next skips, and
        ' the flag is set either way.
        If Not DelTxt Then
            On Error Resume Next
            Kill(OutPath & "文档信息统计列表.xls")
            DelTxt = True
        End If

        ' "GB2312" selects the system default encoding in SaveTxt. Because the file was just
        ' removed, the first row of a run also gets the header line when FailInfo is False.
        SaveTxt(OutPath & "文档信息统计列表.xls", DocInfo, "GB2312", True)
        Return True

    End Function
    ''' <summary>
    ''' Loads the PDF and calls Convert toward PDF/A-1a. Convert's first argument is the conversion
    ''' log path, and ConvertErrorAction.Delete drops objects that cannot be converted. Returns 2 on
    ''' either failure; otherwise it leaves without a Return, which yields Long's default 0.
    ''' </summary>
    Public Function PdfToDocs(ByVal sFile As String, ByVal DFile As String) As Long
        On Error Resume Next
        Dim pdf1 As Aspose.Pdf.Document = New Aspose.Pdf.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        pdf1.Convert(DFile, Aspose.Pdf.PdfFormat.PDF_A_1A, Aspose.Pdf.ConvertErrorAction.Delete)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
    End Function

    ''' <summary>
    ''' The page count comes back through the ByRef Pg argument, not the return value. Pg is set to
    ''' 0 first, so a failed load leaves it at 0: PageCount on the Nothing document raises, and the
    ''' error is skipped.
    ''' </summary>
    Public Function SavePages(ByVal sFile As String, ByRef Pg As Long) As Long
        '获取文档页数
        Pg = 0
        On Error Resume Next
        Dim docx1 As Aspose.Words.Document = New Aspose.Words.Document(sFile)
        On Error Resume Next
        Pg = docx1.PageCount
    End Function
    ''' <summary>
    ''' Returns 0 when the save raised no error and DFile exists. Returns 1 when the save raised
    ''' error 61. Returns 2 when the source cannot be loaded, or when the save failed otherwise. Each
    ''' failure is counted in FailNum and FailFiles.
    ''' </summary>
    Public Function DocToPdf(ByVal sFile As String, ByVal DFile As String) As Long
        On Error Resume Next
        Dim docx1 As Aspose.Words.Document = New Aspose.Words.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        Dim docBuilder As DocumentBuilder
        ' Each On Error statement clears Err, so the check below sees only an error from the save.
        On Error Resume Next
        docBuilder = New DocumentBuilder(docx1)
        On Error Resume Next
        docBuilder.Document.Save(DFile, Aspose.Words.SaveFormat.Pdf)
        ' The Dir test also requires DFile to exist after the save. VB's And evaluates both sides.
        If ((Err.Number = 0) And (Dir(DFile) <> "")) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            Return 2
        End If
    End Function
    '01-2删除页眉页脚[DelMode：0-删除页眉，2-删除全部页眉页脚，其他-删除页脚]


    Public Function RemoveHeadFoots(ByVal sFile As String, ByVal DFile As String, ByVal DelMode As Integer) As Long
        ' Loads sFile, removes headers, footers or both according to DelMode, and saves the result
        ' to DFile, in a format the library chooses from DFile's extension. The return codes match
        ' the other converters.
        Dim UT As Object, doc As Document
        Dim sect As Section
        Dim headFoot As HeaderFooter
        On Error Resume Next

        doc = New Aspose.Words.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If

        On Error Resume Next
        ' Removes document protection before editing; if that call raises, the error is skipped
        ' and the edits still run.
        doc.Unprotect() '解除文档保护
        If (DelMode <> 2) Then
            Dim hfNodes As NodeCollection = doc.GetChildNodes(NodeType.HeaderFooter, True)
            Select Case DelMode
                Case 0
                    For Each sect In doc.Sections
                        ' ToArray takes a snapshot, so Remove inside the loop does not change the
                        ' sequence being walked.
                        For Each headFoot In sect.HeadersFooters.ToArray()
                            If (headFoot.HeaderFooterType = HeaderFooterType.HeaderPrimary Or headFoot.HeaderFooterType = HeaderFooterType.HeaderFirst Or headFoot.HeaderFooterType = HeaderFooterType.HeaderEven) Then
                                headFoot.Remove()
                            End If
                            ' DoEvents lets the form repaint and handle input during long
                            ' documents.
                            Application.DoEvents()
                        Next
                    Next
                Case Else
                    For Each sect In doc.Sections
                        For Each headFoot In sect.HeadersFooters.ToArray()
                            If headFoot.HeaderFooterType = HeaderFooterType.FooterPrimary Or headFoot.HeaderFooterType = HeaderFooterType.FooterFirst Or headFoot.HeaderFooterType = HeaderFooterType.FooterEven Then
                                headFoot.Remove()
                            End If
                            Application.DoEvents()
                        Next headFoot
                    Next
            End Select
        Else
            '上面代码删除了Header和Footer。 然而，文档可能包含margin （边距）Headers/Footers，如大纲符， 这些头部和尾部在Word中，但Aspose.Words avaliables用户不，来访问它们：
            For Each sect In doc.Sections
                ' Clear drops every header and footer kind in the section: primary, first-page and
                ' even, for both headers and footers.
                sect.HeadersFooters.Clear()
            Next
        End If

        On Error Resume Next
        doc.Save(DFile)

        If ((Err.Number = 0) And (Dir(DFile) <> "")) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            Return 2
        End If
    End Function
    '02-1批量删除关键字【多行】到文末，返回值0-成功，1-失败，2-文档受密码保护
    Public Function DelToEnd(ByVal sFile As String, ByVal TDel As String, Optional ByVal Between As Boolean = False, Optional ByVal DelTo As String = "") As Long
        ' Edits sFile in place. It cuts text from the first non-blank line containing TDel, or
        ' with Between from TDel up to the first later line containing DelTo, and removes the
        ' paragraphs between. It saves as Docx or Doc by extension and returns 0, 1 or 2 like the
        ' converters.
        Dim UT As Object, doc As Document, Bg As Boolean, FirBreak As Boolean
        Dim TextsArr() As String, i As Long, P As Long, P1 As Long, DelStr As String, DelStr2 As String, StartIndex As Long
        Dim IsDocX As Boolean
        ' Only a name matched by Like "*.docx" is saved back as Docx. Every other extension is
        ' rewritten in the binary Doc format under the same name.
        If (sFile Like "*.docx") Then IsDocX = True
        On Error Resume Next
        doc = New Aspose.Words.Document(sFile)

        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        Dim builder As DocumentBuilder
        On Error Resume Next
        builder = New Aspose.Words.DocumentBuilder(doc)
        Dim DSTR As String, By As Long, uBy As Long
        DSTR = builder.Document.Range.Text
        ' Splitting the whole text on CR yields one entry per paragraph, so index i is used as the
        ' paragraph index for MoveToParagraph. For example, "A" CR "key tail" CR "B" CR gives four
        ' entries, the last one empty, so uBy is 3.
        TextsArr = DSTR.Split(vbCr)
        uBy = UBound(TextsArr)
        StartIndex = uBy
        For i = 0 To uBy
            If Bg = False Then '未发现关键字
                ' P is the 1-based position of TDel, or 0 when it is absent. Blank or
                ' whitespace-only lines are skipped even if they match.
                P = InStr(TextsArr(i), TDel) : If ((TextsArr(i).Trim <> "") And P) Then
                    ' DelStr runs from the keyword to the end of the line. For "abc KEY xyz" with
                    ' TDel "KEY", P is 5 and DelStr is "KEY xyz", leaving "abc " in the paragraph.
                    DelStr = Mid(TextsArr(i), P)
                    StartIndex = i '获取开始位置
                    Bg = True
                    builder.MoveToParagraph(i, 0)
                    ' Replace works only inside the current paragraph, ignores case and does not
                    ' require whole words.
                    builder.CurrentParagraph.Range.Replace(DelStr, "", False, False)

                    ' Without Between the search stops at the first hit, and the later loop
                    ' removes everything after it.
                    If Between = False Then Exit For '找到跳出循环
                End If
            Else
                P = InStr(TextsArr(i), DelTo)
                If ((TextsArr(i).Trim <> "") And P) Then
                    ' Cuts the leading part of the line up through DelTo, so the text after DelTo
                    ' stays in that paragraph.
                    DelStr2 = Left(TextsArr(i), P + Len(DelTo))
                    ' P1 marks the closing paragraph. It stays 0 when DelTo is never found, and
                    ' the removal loop reads 0 as no upper limit.
                    P1 = i
                    builder.MoveToParagraph(i, 0)
                    builder.CurrentParagraph.Range.Replace(DelStr2, "", False, False)
                    Exit For
                End If
            End If
            Application.DoEvents()
        Next

        ' Paragraphs with an index above StartIndex are removed, so the keyword's own paragraph
        ' stays with only its tail cut; with Between and DelTo found, only those below P1. With no
        ' hit, StartIndex stays at uBy, the last split index.
        By = 0
        ' By counts every paragraph node in document order, including nested ones, and is compared
        ' with the split-text indices above.
        For Each para As Node In doc.GetChildNodes(NodeType.Paragraph, True)
            If By > StartIndex And (P1 = 0 Or By < P1) Then
                para.Remove()
            End If
            By = By + 1
            Application.DoEvents()
        Next
        ' 保存
        If IsDocX Then
            On Error Resume Next
            ' Writes over the source file itself, so the edit cannot be undone from this function.
            builder.Document.Save(sFile, Aspose.Words.SaveFormat.Docx)
        Else
            On Error Resume Next
            builder.Document.Save(sFile, Aspose.Words.SaveFormat.Doc)

        End If
        If ((Err.Number = 0) And (Dir(sFile) <> "")) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            Return 2
        End If
    End Function
    '02-3文档段落首行缩进
    Public Function DocFirstIndex(ByVal sFile As String, Optional SoftToHardReturn As Boolean = False)
        On Error Resume Next
        ' Sets a first-line indent on every paragraph that is not centred and saves back over
        ' sFile. A load failure returns 2; a save failure is recorded, but execution still reaches
        ' the end of the function.
        Dim doc As New Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        Dim builder As New DocumentBuilder(doc)
        Dim paras = doc.GetChildNodes(NodeType.Paragraph, True)
        Dim paraCount As Integer = paras.Count
        Dim ParaText As String
        For Each para1 As Paragraph In paras
            ParaText = para1.Range.Text

            ' FirstLineIndent is in points, so each affected paragraph's first line moves in by 24
            ' pt.
            If (para1.ParagraphFormat.Alignment <> ParagraphAlignment.Center) Then para1.ParagraphFormat.FirstLineIndent = 24
        Next
        On Error Resume Next
        doc.Save(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
        End If

    End Function
    '批量文档批量替换
    Public Function BatDocsReplace(ByVal sFile As String, ByVal DFile As String, ByRef ReplaceOps() As String) As Long
        ' Loads sFile and saves it to DFile. Each ReplaceOps entry is split on tab characters into
        ' ReArr as the loop walks the array.
        On Error Resume Next
        Dim doc As Document = New Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        ' UBound is stored as text and converted back to a number when it is used as the loop
        ' limit.
        Dim UBops As String = UBound(ReplaceOps)
        Dim i As Long, ReArr() As String
        For i = 0 To UBops
            ReArr = Split(ReplaceOps(i), vbTab)

        Next
        On Error Resume Next
        doc.Save(DFile)
        If ((Err.Number = 0) And (Dir(DFile) <> "")) Then
            Return 0
        Else '不存在则转换格式不支持
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            If (Dir(DFile) = "") Then
            Else
                Return 2
            End If
        End If
    End Function
    '文档每页保存为JPG
    Public Function DocToJpg(ByVal sFile As String, ByVal Path As String) As Long

        ' Renders each page to its own JPG named Path\MyName_n.jpg, where n counts from 1, and
        ' shows progress in Form1's caption.
        Dim I1 As Long
        Dim PageCounts As Long, P2 As Long
        Dim docx1 As Aspose.Words.Document
        Dim builder As Aspose.Words.DocumentBuilder
        Dim JFile As String
        P2 = InStrRev(sFile, "\")
        Dim options As ImageSaveOptions = New ImageSaveOptions(SaveFormat.Jpeg)

        On Error Resume Next
        docx1 = New Aspose.Words.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        On Error Resume Next
        builder = New Aspose.Words.DocumentBuilder(docx1)
        PageCounts = docx1.PageCount
        For I1 = 0 To PageCounts - 1
            ' PageIndex picks the single page for the next save: index 2 is written as
            ' MyName_3.jpg.
            options.PageIndex = I1

            ' Shows, for example, "… 3/10" after Form1's Tag text while the third of ten pages is
            ' rendered.
            Form1.Text = Form1.Tag & "  正在转换第" & I1 + 1 & "/" & PageCounts & "页"
            JFile = Path & "\" & MyName & "_" & I1 + 1 & ".jpg"

            ' Clearing Err on each pass means the check after the loop reflects only the last
            ' page's save.
            On Error Resume Next
            builder.Document.Save(JFile, options)
            ' Checked after the save, so with VLD False pages at indices 0 to 6 are written before
            ' the loop exits.
            If Not VLD And I1 > 5 Then Exit For '判断是否测试版，测试版限制转换页数

        Next
        If ((Err.Number = 0)) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            Else
                Return 2
            End If

        End If
    End Function


    ''' <summary>
    ''' Saves every page into the TIFF file at DFile. Success is judged by Err.Number alone; unlike
    ''' DocToPdf, it does not check that DFile exists.
    ''' </summary>
    Public Function DocToTiff(ByVal sFile As String, ByVal DFile As String) As Long
        On Error Resume Next
        Dim docx1 As Aspose.Words.Document
        docx1 = New Aspose.Words.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        On Error Resume Next
        Dim builder As Aspose.Words.DocumentBuilder = New Aspose.Words.DocumentBuilder(docx1)
        On Error Resume Next
        builder.Document.Save(DFile, SaveFormat.Tiff)
        If ((Err.Number = 0)) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            Return 2
        End If
    End Function

    ''' <summary>
    ''' Type "doc", in any case, writes the binary Doc format; any other value writes Docx. The
    ''' default "doc" therefore produces Doc output.
    ''' </summary>
    Public Function Doc2Docx(ByVal sFile As String, ByVal DFile As String, Optional ByVal Type As String = "doc") As Long
        On Error Resume Next
        Dim docx1 As Aspose.Words.Document
        docx1 = New Aspose.Words.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        On Error Resume Next
        Dim builder As Aspose.Words.DocumentBuilder = New Aspose.Words.DocumentBuilder(docx1)
        If (LCase(Type) = "doc") Then
            On Error Resume Next
            builder.Document.Save(DFile, SaveFormat.Doc)

        Else
            On Error Resume Next
            builder.Document.Save(DFile, SaveFormat.Docx)
        End If

        If ((Err.Number = 0)) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            Return 2
        End If
    End Function
    ''' <summary>
    ''' Saves as MHTML, a single file with the images and other resources packed inside it.
    ''' </summary>
    Public Function DocToHtml(ByVal sFile As String, ByVal DFile As String) As Long
        On Error Resume Next
        Dim docx1 As Aspose.Words.Document
        docx1 = New Aspose.Words.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        On Error Resume Next
        Dim builder As Aspose.Words.DocumentBuilder = New Aspose.Words.DocumentBuilder(docx1)
        On Error Resume Next
        builder.Document.Save(DFile, SaveFormat.Mhtml)
        If ((Err.Number = 0)) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            Return 2
        End If
    End Function


    ''' <summary>
    ''' Same pattern as DocToTiff, with XPS as the output format.
    ''' </summary>
    Public Function DocToXps(ByVal sFile As String, ByVal DFile As String) As Long
        On Error Resume Next
        Dim docx1 As Aspose.Words.Document
        docx1 = New Aspose.Words.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        On Error Resume Next
        Dim builder As Aspose.Words.DocumentBuilder = New Aspose.Words.DocumentBuilder(docx1)
        On Error Resume Next
        builder.Document.Save(DFile, SaveFormat.Xps)
        If ((Err.Number = 0)) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            Return 2
        End If
    End Function
    ''' <summary>
    ''' Type "txt", in any case, writes plain text; any other value writes RTF.
    ''' </summary>
    Public Function DocToTxt(ByVal sFile As String, ByVal DFile As String, Optional ByVal Type As String = "txt") As Long
        On Error Resume Next
        Dim docx1 As Aspose.Words.Document
        docx1 = New Aspose.Words.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2   '转化失败
        End If

        On Error Resume Next
        Dim builder As Aspose.Words.DocumentBuilder = New Aspose.Words.DocumentBuilder(docx1)
        If (LCase(Type) = "txt") Then
            On Error Resume Next
            builder.Document.Save(DFile, SaveFormat.Text)
        Else
            On Error Resume Next
            builder.Document.Save(DFile, SaveFormat.Rtf)
        End If
        If ((Err.Number = 0)) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            Return 2
        End If
    End Function
    Public Function DocToSwf(ByVal sFile As String, ByVal DFile As String) As Long
    End Function

    ''' <summary>
    ''' Same load, save and status pattern as DocToXps, saving the document as SVG.
    ''' </summary>
    Public Function DocToSvg(ByVal sFile As String, ByVal DFile As String) As Long
        On Error Resume Next
        Dim docx1 As Aspose.Words.Document
        docx1 = New Aspose.Words.Document(sFile)
        If (Err.Number <> 0) Then
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            Return 2    '转化失败
        End If
        On Error Resume Next
        Dim builder As Aspose.Words.DocumentBuilder = New Aspose.Words.DocumentBuilder(docx1)
        On Error Resume Next
        builder.Document.Save(DFile, SaveFormat.Svg)
        If ((Err.Number = 0)) Then
            Return 0
        Else '不存在则转换格式不支持
            FailNum = FailNum + 1
            FailFiles = FailFiles & sFile & vbCrLf
            If (Err.Number = 61) Then
                Return 1   '转换格式不支持转换
            End If
            Return 2
        End If
    End Function
    ''' <summary>
    ''' With Append False, an existing file is deleted first and no header is written. With Append
    ''' True, the header is written only when the file does not yet exist and FailInfo is False.
    ''' </summary>
    Public Function SaveTxt(ByVal strFilePath As String, ByVal strText As String, Optional ByVal EncodingName As String = "Utf8", Optional ByVal Append As Boolean = True) As Boolean
        Dim FileStr As StreamWriter
        Dim sReadTitle As String
        Dim NeedTitle As Boolean

        '判断文件是否存在，不存在则创建，否则清空文件内容

        If Append = False Then  '为False则清空文件内容
            If Dir(strFilePath) <> "" Then File.Delete(strFilePath)
        Else
            If Dir(strFilePath) = "" And FailInfo = False Then NeedTitle = True
        End If
        ' "utf8" gives UTF-8, and "gb2312", "ansi" or "ascii" give the system default encoding,
        ' all compared in lower case. Any other name falls back to UTF-16 (Encoding.Unicode).
        If EncodingName.ToLower = "utf8" Then
            FileStr = New StreamWriter(strFilePath, Append, System.Text.Encoding.UTF8)
        ElseIf (EncodingName.ToLower = "gb2312") Or (EncodingName.ToLower = "ansi") Or (EncodingName.ToLower = "ascii") Then

            FileStr = New StreamWriter(strFilePath, Append, System.Text.Encoding.Default)
        Else

            FileStr = New StreamWriter(strFilePath, Append, System.Text.Encoding.Unicode)
        End If
        ' In failure-list mode the title is repeated before every line this call writes, because
        ' nothing checks whether the file already has it.
        If FailInfo Then
            sReadTitle = "处理失败的文件名列表："
            On Error Resume Next
            FileStr.WriteLine(sReadTitle)
        ElseIf NeedTitle Then
            sReadTitle = "文件名" & vbTab & "文件类型" & vbTab & "文件大小/kb" & vbTab & "文档页数" & vbTab & "文档作者" & vbTab & "文档标题" & vbTab & "文档主题" & vbTab & "文档关键词" & vbTab & "文档字数" & vbTab & "文档创建日期" & vbTab & "文档修改日期"

            On Error Resume Next
            FileStr.WriteLine(sReadTitle)
        End If
        On Error Resume Next
        FileStr.WriteLine(strText)
        ' Close flushes the buffered text to disk and releases the file, so the next call can open
        ' it again.
        FileStr.Close()
    End Function
    Public Function ReadTxt(ByVal strFilePath As String) As String
        Dim FileStr As StreamReader
        Dim A1 As String
        ' Reads with the system default encoding, the same one SaveTxt uses for "gb2312", trimming
        ' each line into A1.
        FileStr = New StreamReader(strFilePath, System.Text.Encoding.Default)
        ' Do … Loop While runs the body at least once, so ReadLine is called even on an empty
        ' file, where it returns Nothing.
        Do
            On Error Resume Next
            A1 = FileStr.ReadLine()
            A1 = Trim(A1)

        Loop While Not FileStr.EndOfStream
        FileStr.Close()
    End Function

    ''' <summary>
    ''' Builds a Regex from the two flags and walks every group of every match. It returns Nothing
    ''' when the pattern does not match.
    ''' </summary>
    Public Function SearchStr(ByVal StrForSearch As String, ByVal SearchPattern As String, Optional ByVal IgnoreCase As Boolean = True, Optional ByVal Multilines As Boolean = True, Optional ByVal Groups As Integer = 7) As String()
        'StrForSearch是要匹配的，SearchPattern是带匹配的正则式。如<title>(.*?)</title>，IgnoreCase是否忽略大小写，Multilines是是否多行
        Dim i As Integer, J As Integer
        Dim matches As MatchCollection
        Dim bools As Boolean
        Dim m As Integer, n As Integer

        Dim reg As Regex
        ' The flags map as follows: both on gives IgnoreCase with Multiline; IgnoreCase only gives
        ' IgnoreCase with Singleline, so "." also matches newlines; Multilines only gives
        ' Multiline; both off gives None.
        If (IgnoreCase = True And Multilines = True) Then
            reg = New Regex(SearchPattern, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
        ElseIf (IgnoreCase = True And Multilines = False) Then
            reg = New Regex(SearchPattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ElseIf (IgnoreCase = False And Multilines = True) Then
            reg = New Regex(SearchPattern, RegexOptions.Multiline)
        ElseIf (Multilines = True) Then
            reg = New Regex(SearchPattern, RegexOptions.Multiline)
        ElseIf (IgnoreCase = True) Then
            reg = New Regex(SearchPattern, RegexOptions.IgnoreCase)
        Else
            reg = New Regex(SearchPattern, RegexOptions.None)

        End If
        Dim value As String = ""
        bools = reg.IsMatch(StrForSearch)
        If (bools = False) Then Return Nothing

        ' Group 0 of each match is the whole match, and the numbered groups follow in pattern
        ' order.
        matches = reg.Matches(StrForSearch)
        For m = 0 To matches.Count - 1
            Dim groupcoll As GroupCollection = matches.Item(m).Groups
            For n = 0 To groupcoll.Count - 1

                value = ""
                ' Resume Next here keeps a failing group read from stopping the loop, and value
                ' stays "" for that group.
                On Error Resume Next
                value = groupcoll.Item(n).Value
                If value <> "" Then
                End If
            Next
            groupcoll = Nothing
        Next
        Return Nothing
    End Function

End Module
