' 009 CyveNix: the batch Word document tool, driven through its real form. Each test makes its .docx
' documents, lists them (as BCmdAdd does), sets the job's controls and the output folder (as BOutDir
' does), clicks BCmdDo and answers every message box with its No (or only) button, keeping its text.
' The run is unregistered: FilesBatRename/DocOver is never "True".
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Drives CyveNix.Form1 end to end against real files, then checks what lands on disk and what the
''' message boxes said. MakeDoc and Docs build the input packages with the Open XML SDK. RunJob, or
''' a test's own set-up, sets controls and clicks a button, and Read, PdfSharp, System.Drawing,
''' XDocument or ZipArchive inspect the output afterwards. Every click that can open a modal box is
''' preceded by a started 100 ms timer, because the click returns only after each box it opens has
''' been closed. The failure list at the root of BinDir's drive is shared by all runs: one test
''' deletes it first, and another checks that each run leaves only its own failures in it.
''' </summary>
Public Class CyveNixTests

    ''' <summary>
    ''' Searches the whole control tree and takes the first match, so a missing name throws on the
    ''' empty array and a control of another type fails the cast; either way a renamed control fails
    ''' the test at once.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>A Word 2007 document: title, author, a header and footer when given, one paragraph
    ''' a text, and a page break after each when asked.</summary>
    Private Shared Function MakeDoc(ByVal path As String, ByVal header As String, ByVal footer As String, ByVal texts As String(), Optional ByVal breaks As Boolean = False) As String
        Using d As WordprocessingDocument = WordprocessingDocument.Create(path, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            Dim main As MainDocumentPart = d.AddMainDocumentPart()
            ' Each string becomes one paragraph with a single run, so Read's paragraph texts line
            ' up one for one with the texts passed in.
            Dim body As New W.Body(texts.Select(Function(t) New W.Paragraph(New W.Run(New W.Text(t)))))
            ' The break goes at the end of every run, the last paragraph included. With texts 1,
            ' 2, 3 the last break opens an empty fourth page, which is why the statistics test
            ' expects 1 + 1 + 4 = 6 pages.
            If breaks Then body.Descendants(Of W.Run)().ToList().ForEach(Sub(r) r.AppendChild(New W.Break With {.Type = W.BreakValues.Page}))
            ' The section properties hold the header and footer references and are appended after
            ' all paragraphs, as the last child of the body.
            Dim sect As New W.SectionProperties()
            If header IsNot Nothing Then
                ' Each part gets its own relationship id from the main part, and the reference
                ' placed in the section properties points at that id.
                Dim part As HeaderPart = main.AddNewPart(Of HeaderPart)()
                part.Header = New W.Header(New W.Paragraph(New W.Run(New W.Text(header))))
                ' Only a Default reference is made, so a generated document has at most one header
                ' part and one footer part, e.g. Read gives {"页脚甲"} for the footer.
                sect.AppendChild(New W.HeaderReference With {.Type = W.HeaderFooterValues.Default, .Id = main.GetIdOfPart(part)})
            End If
            If footer IsNot Nothing Then
                Dim part As FooterPart = main.AddNewPart(Of FooterPart)()
                part.Footer = New W.Footer(New W.Paragraph(New W.Run(New W.Text(footer))))
                sect.AppendChild(New W.FooterReference With {.Type = W.HeaderFooterValues.Default, .Id = main.GetIdOfPart(part)})
            End If
            body.AppendChild(sect)
            main.Document = New W.Document(body)
            ' The title carries the file name, e.g. 报告.docx gets 标题 报告, which the PDF and
            ' statistics tests compare against. The creator is the same for every document.
            d.PackageProperties.Title = "标题 " & IO.Path.GetFileNameWithoutExtension(path)
            d.PackageProperties.Creator = "张三 Smith"
        End Using
        ' The package is complete on disk only once the Using block has disposed it, so the path
        ' is handed back after End Using.
        Return path
    End Function

    ''' <summary>The usual documents: Chinese and Latin text, a header and a footer.</summary>
    Private Shared Function Docs(ByVal folder As String) As String()
        ' 报告 has three paragraphs and holds the marker 从这里删除. latin has four and holds the
        ' START/STOP pair. The array keeps this order, so files(0) is 报告 and files(1) is latin.
        Return {MakeDoc(IO.Path.Combine(folder, "报告.docx"), "页眉甲", "页脚甲", {"第一段 中文内容", "第二段 从这里删除 到结尾", "第三段 尾部"}),
                MakeDoc(IO.Path.Combine(folder, "latin.docx"), "Header B", "Footer B", {"Alpha one.", "Beta START middle", "Gamma STOP tail", "Delta last."})}
    End Function

    ''' <summary>Body paragraphs and header/footer texts of a .docx, read back.</summary>
    Private Shared Function Read(ByVal path As String, Optional ByVal part As String = "body") As String()
        ' Opened read-only, so reading back never changes the file under test.
        Using d As WordprocessingDocument = WordprocessingDocument.Open(path, False)
            Dim main As MainDocumentPart = d.MainDocumentPart
            ' Empty paragraphs are kept and order is preserved, so Length counts paragraphs, not
            ' text.
            If part = "body" Then Return main.Document.Body.Elements(Of W.Paragraph)().Select(Function(p) p.InnerText).ToArray()
            ' Parts whose text is empty are dropped, so a document whose headers were blanked but
            ' not removed also reads as having none.
            If part = "header" Then Return main.HeaderParts.Select(Function(h) h.Header.InnerText).Where(Function(t) t <> "").ToArray()
            ' Any part name other than body or header reads the footers.
            Return main.FooterParts.Select(Function(h) h.Footer.InnerText).Where(Function(t) t <> "").ToArray()
        End Using
    End Function

    ''' <summary>Runs the job (its radio button) on the files into outDir; returns the message boxes' texts.</summary>
    Private Shared Function RunJob(ByVal job As String, ByVal files As String(), ByVal outDir As String, Optional ByVal setUp As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        ' Tick is raised on the UI thread, so the timer fires only while a message loop runs,
        ' which during the click means while one of its modal boxes is open.
        Using f As New CyveNix.Form1(), t As New Timer With {.Interval = 100}
            ' Show creates the controls' handles and raises Load before any control is set.
            f.Show()
            Ctl(Of RadioButton)(f, job).Checked = True
            Ctl(Of ListBox)(f, "ListBox1").Items.AddRange(files)
            ' The jobs take this label as their output folder; like the text BOutDir leaves, it
            ' ends in a backslash.
            Ctl(Of Label)(f, "LDir").Text = WinPath(outDir) & "\"
            ' setUp runs after the list and folder are set and before the click, so it can add
            ' options such as ChOver or ChSituSave.
            If setUp IsNot Nothing Then setUp(f)
            Dim go As Button = Ctl(Of Button)(f, "BCmdDo")
            ' Enabled whenever at least one file is listed, as BCmdAdd would; with no files the
            ' button keeps its current state.
            go.Enabled = files.Length > 0 Or go.Enabled
            ' Every tick appends to the same list, so messages holds the boxes' texts in the order
            ' they appeared.
            AddHandler t.Tick, Sub() AnswerBoxes(messages)
            ' Started before the click because PerformClick does not return until the job and all
            ' its boxes are done.
            t.Start()
            go.PerformClick()
            ' Checked while the form is still alive; a disabled button here means the job left the
            ' form busy.
            Assert.True(go.Enabled, "the run ended before the form was enabled again")
        End Using
        Return messages
    End Function

    ''' <summary>Answers every open message box with No (an OK box closes the same way).</summary>
    Private Shared Sub AnswerBoxes(ByVal messages As List(Of String))
        ' The modal forms are copied to a list first, because closing a box changes
        ' Application.OpenForms.
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(fm) fm.Modal).ToList()
            ' The text is read by reflection from every private string field, caption and body
            ' alike, so tests search the joined text with Contains rather than compare it whole.
            Dim texts = box.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(box)))
            messages.Add(String.Join("|", texts))
            box.DialogResult = DialogResult.No
        Next
    End Sub

    <Fact>
    Public Sub ReadsAFolderWithItsSubfolders()
        Dim folder As String = NewFolder()
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "sub"))
        Docs(folder)
        ' The subfolder document is found only because ChSub is ticked; skip.png checks that files
        ' of another type stay off the list.
        MakeDoc(IO.Path.Combine(folder, "sub", "c.docx"), Nothing, Nothing, {"c"})
        IO.File.WriteAllText(IO.Path.Combine(folder, "skip.png"), "x")
        Dim messages As New List(Of String)
        Using f As New CyveNix.Form1(), t As New Timer With {.Interval = 100}
            f.Show()
            Ctl(Of Label)(f, "LIn").Text = folder
            Ctl(Of CheckBox)(f, "ChSub").Checked = True
            AddHandler t.Tick, Sub() AnswerBoxes(messages)
            t.Start()
            Ctl(Of Button)(f, "BCmdRead").PerformClick()
            ' Names only, sorted, so the check depends neither on the order the folder is read in
            ' nor on the full paths.
            Dim listed As String() = Ctl(Of ListBox)(f, "ListBox1").Items.Cast(Of String)().Select(Function(s) IO.Path.GetFileName(s)).OrderBy(Function(s) s).ToArray()
            Assert.Equal({"c.docx", "latin.docx", "报告.docx"}, listed)
            ' A read that lists files also enables BCmdDo.
            Assert.True(Ctl(Of Button)(f, "BCmdDo").Enabled)
        End Using
        ' The closing box of the read is caught by AnswerBoxes like any other.
        Assert.Contains("文件读取完毕", String.Join("", messages))
    End Sub

    <Fact>
    Public Sub ToTxtThroughWordForTextFilesAndListsTheFailures()
        Dim folder As String = NewFolder(), out As String = NewFolder()
        Dim note As String = IO.Path.Combine(folder, "note.txt"), broken As String = IO.Path.Combine(folder, "broken.docx")
        IO.File.WriteAllText(note, "纯文本 line one" & vbCrLf & "line two")
        ' A .docx that is not a zip package cannot be opened, so it has to end up in the failure
        ' list.
        IO.File.WriteAllText(broken, "no zip")
        ' Deleting the list first makes failed(0) this run's first failure.
        Dim failList As String = IO.Path.GetPathRoot(BinDir) & "失败的文档.txt"
        IO.File.Delete(failList)
        ' Four files: two good documents, the text file and the broken one. Only the broken one
        ' fails, hence 成功处理3个，共有1个文件处理失败.
        Dim messages = RunJob("RBDocToTxt", Docs(folder).Concat({note, broken}).ToArray(), out)
        ' Each body paragraph becomes one line ending in CRLF, the last one included.
        Assert.Equal("第一段 中文内容" & vbCrLf & "第二段 从这里删除 到结尾" & vbCrLf & "第三段 尾部" & vbCrLf, IO.File.ReadAllText(IO.Path.Combine(out, "报告.txt")))
        Assert.Contains("Gamma STOP tail", IO.File.ReadAllText(IO.Path.Combine(out, "latin.txt")))
        Assert.Equal("纯文本 line one" & vbCrLf & "line two" & vbCrLf, IO.File.ReadAllText(IO.Path.Combine(out, "note.txt")))
        Assert.False(IO.File.Exists(IO.Path.Combine(out, "broken.txt")))
        ' The run must leave no Tmp.doc behind in the output folder.
        Assert.False(IO.File.Exists(IO.Path.Combine(out, "Tmp.doc")))
        Assert.Contains("成功处理3个，共有1个文件处理失败", String.Join("", messages))
        Dim failed As String() = IO.File.ReadAllLines(failList)
        Assert.Equal(broken, failed(0))
    End Sub

    <Fact>
    Public Sub AtMostTenFilesARunUnregistered()
        Dim folder As String = NewFolder(), out As String = NewFolder()
        ' Twelve documents, d1 to d12, are listed; an unregistered run handles only ten of them.
        Dim files = Enumerable.Range(1, 12).Select(Function(i) MakeDoc(IO.Path.Combine(folder, "d" & i & ".docx"), Nothing, Nothing, {"text " & i})).ToArray()
        Dim messages = RunJob("RBDocToTxt", files, out)
        Assert.Equal(10, IO.Directory.GetFiles(out).Length)
        Assert.False(IO.File.Exists(IO.Path.Combine(out, "d11.txt")))
        Assert.Contains("成功处理10个", String.Join("", messages))
    End Sub

    <Fact>
    Public Sub SavesBesideTheSourceUnderItsNameLessTheLastExtension()
        Dim folder As String = NewFolder()
        ' The name has two dots. Only .docx is cut, so the result is v1.2 报告.txt, not v1.txt.
        Dim doc As String = MakeDoc(IO.Path.Combine(folder, "v1.2 报告.docx"), Nothing, Nothing, {"版本"})
        ' With ChSituSave ticked the text file goes next to the source, whatever output folder is
        ' given.
        RunJob("RBDocToTxt", {doc}, NewFolder(), Sub(f) Ctl(Of CheckBox)(f, "ChSituSave").Checked = True)
        Assert.Equal("版本" & vbCrLf, IO.File.ReadAllText(IO.Path.Combine(folder, "v1.2 报告.txt")))
    End Sub

    <Fact>
    Public Sub ToPdf()
        Dim out As String = NewFolder()
        RunJob("RBDocToPdf", Docs(NewFolder()), out)
        Using pdf = PdfSharp.Pdf.IO.PdfReader.Open(IO.Path.Combine(out, "报告.pdf"), PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            ' 报告 is three short paragraphs, so it fits on one page.
            Assert.Equal(1, pdf.PageCount)
            ' The PDF keeps the Word title that MakeDoc set.
            Assert.Equal("标题 报告", pdf.Info.Title)
        End Using
        Assert.True(IO.File.Exists(IO.Path.Combine(out, "latin.pdf")))
    End Sub

    <Fact>
    Public Sub ToJpgOnePictureAPageAtMostSevenUnregistered()
        Dim folder As String = NewFolder(), out As String = NewFolder()
        ' Nine paragraphs, each followed by a page break, so the document has more than seven
        ' pages.
        Dim doc As String = MakeDoc(IO.Path.Combine(folder, "long.docx"), Nothing, Nothing, Enumerable.Range(1, 9).Select(Function(i) "Page " & i).ToArray(), True)
        RunJob("RBDocToJpg", {doc}, out)
        ' Pictures go into a subfolder named after the document, one per page, named
        ' name_page.jpg.
        Dim pictures As String() = IO.Directory.GetFiles(IO.Path.Combine(out, "long")).Select(Function(p) IO.Path.GetFileName(p)).OrderBy(Function(p) p).ToArray()
        ' The string sort works only because pages stop at 7; long_10 would sort before long_2.
        Assert.Equal(Enumerable.Range(1, 7).Select(Function(i) "long_" & i & ".jpg").ToArray(), pictures)
        Using picture As Image = Image.FromFile(IO.Path.Combine(out, "long", "long_1.jpg"))
            ' RawFormat checks the encoded format, not just the extension.
            Assert.Equal(Imaging.ImageFormat.Jpeg, picture.RawFormat)
        End Using
    End Sub

    <Fact>
    Public Sub ToTiff()
        Dim out As String = NewFolder()
        RunJob("RBDocToTiff", Docs(NewFolder()), out)
        ' The TIFF is a single file named after the document, not a folder of pages.
        Using picture As Image = Image.FromFile(IO.Path.Combine(out, "报告.tiff"))
            Assert.Equal(Imaging.ImageFormat.Tiff, picture.RawFormat)
        End Using
    End Sub

    <Fact>
    Public Sub ToHtml()
        Dim out As String = NewFolder()
        RunJob("RBDocToHtml", Docs(NewFolder()), out)
        Dim page As String = IO.File.ReadAllText(IO.Path.Combine(out, "报告.html"))
        ' The .html output starts with MIME headers, yet each body paragraph still appears as a
        ' plain p element.
        Assert.StartsWith("MIME-Version: 1.0", page)
        Assert.Contains("<p>第二段 从这里删除 到结尾</p>", page)
    End Sub

    <Fact>
    Public Sub ToSvg()
        Dim out As String = NewFolder()
        RunJob("RBDocToSvg", Docs(NewFolder()), out)
        Dim svg = XDocument.Load(IO.Path.Combine(out, "报告.svg"))
        ' Contains on the sequence needs one direct child of the root whose whole text equals the
        ' paragraph.
        Assert.Contains("第三段 尾部", svg.Root.Elements().Select(Function(e) e.Value))
    End Sub

    <Fact>
    Public Sub ToXps()
        Dim out As String = NewFolder()
        RunJob("RBDocToXps", Docs(NewFolder()), out)
        ' The .xps output is a zip package, and the first fixed page of the first document holds
        ' the text.
        Using zip As New IO.Compression.ZipArchive(IO.File.OpenRead(IO.Path.Combine(out, "latin.xps")))
            Dim page As String = New IO.StreamReader(zip.GetEntry("Documents/1/Pages/1.fpage").Open()).ReadToEnd()
            ' The text sits in a UnicodeString attribute, so the whole first paragraph must come
            ' out as one string.
            Assert.Contains("UnicodeString=""Alpha one.""", page)
        End Using
    End Sub

    <Fact>
    Public Sub DocAndDocxTurnIntoEachOther()
        Dim folder As String = NewFolder(), out As String = NewFolder()
        Dim docx As String = MakeDoc(IO.Path.Combine(folder, "new.docx"), Nothing, Nothing, {"新 text"})
        ' old.doc is an Open XML package despite its extension, so the job must choose its
        ' direction by extension: .docx becomes .doc and .doc becomes .docx.
        Dim doc As String = MakeDoc(IO.Path.Combine(folder, "old.doc"), Nothing, Nothing, {"旧 text"})
        RunJob("RBDocDocx", {docx, doc}, out)
        Assert.Equal({"旧 text"}, Read(IO.Path.Combine(out, "old.docx")))
        Dim binary As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(out, "new.doc"))
        Assert.Equal({&HD0, &HCF, &H11, &HE0}, binary.Take(4).Select(Function(b) CInt(b)))
        ' The binary file stores the text as UTF-16 with the paragraph ended by a carriage return,
        ' so decoding the whole file as Unicode finds it.
        Assert.Contains("新 text" & vbCr, Text.Encoding.Unicode.GetString(binary))
    End Sub

    <Fact>
    Public Sub DeleteHeadersKeepsTheFooters()
        Dim out As String = NewFolder()
        RunJob("RDelHeaders", Docs(NewFolder()), out)
        Dim result As String = IO.Path.Combine(out, "报告.docx")
        ' Only headers go: no header text remains, the footer is unchanged and all three body
        ' paragraphs stay.
        Assert.Empty(Read(result, "header"))
        Assert.Equal({"页脚甲"}, Read(result, "footer"))
        Assert.Equal(3, Read(result).Length)
    End Sub

    <Fact>
    Public Sub DeleteHeadersAndFootersInPlace()
        Dim files As String() = Docs(NewFolder())
        RunJob("RDelHFs", files, NewFolder(), Sub(f) Ctl(Of CheckBox)(f, "ChOver").Checked = True)
        ' files(1) is latin.docx, read at its own path because ChOver writes over the listed
        ' files.
        Assert.Empty(Read(files(1), "header"))
        Assert.Empty(Read(files(1), "footer"))
    End Sub

    <Fact>
    Public Sub AddsHeadersAndFootersWithTheirSettings()
        Dim out As String = NewFolder()
        RunJob("RAddHFs", Docs(NewFolder()), out, Sub(f)
                                                      Ctl(Of TextBox)(f, "THeader").Text = "新页眉"
                                                      Ctl(Of TextBox)(f, "TFooter").Text = "New footer"
                                                      ' ChNoFirst gives the first page its own header,
                                                      ' which shows up as a single TitlePage element in
                                                      ' the body.
                                                      Ctl(Of CheckBox)(f, "ChNoFirst").Checked = True
                                                  End Sub)
        Using d As WordprocessingDocument = WordprocessingDocument.Open(IO.Path.Combine(out, "报告.docx"), False)
            Dim headers = d.MainDocumentPart.HeaderParts.Select(Function(h) h.Header).ToList()
            ' Three header parts, each with exactly 新页眉 as its text, so the old 页眉甲 is gone from
            ' every part.
            Assert.Equal(3, headers.Count)
            Assert.All(headers, Sub(h) Assert.Equal("新页眉", h.InnerText))
            Dim first As W.Paragraph = headers(0).Elements(Of W.Paragraph)().First()
            ' Headers are centred with a single bottom border on the first paragraph; footers are
            ' right-aligned.
            Assert.Equal(W.JustificationValues.Center, first.ParagraphProperties.Justification.Val.Value)
            Assert.Equal(W.BorderValues.Single, first.ParagraphProperties.ParagraphBorders.BottomBorder.Val.Value)
            Dim footers = d.MainDocumentPart.FooterParts.Select(Function(h) h.Footer).ToList()
            Assert.All(footers, Sub(h) Assert.Equal("New footer", h.InnerText))
            Assert.Equal(W.JustificationValues.Right, footers(0).Descendants(Of W.Justification)().First().Val.Value)
            Assert.Single(d.MainDocumentPart.Document.Body.Descendants(Of W.TitlePage)())
            ' The body is untouched: still three paragraphs.
            Assert.Equal(3, d.MainDocumentPart.Document.Body.Elements(Of W.Paragraph)().Count())
        End Using
    End Sub

    <Fact>
    Public Sub AddHeadersLeavesTheFootersAsTheyWere()
        Dim out As String = NewFolder()
        RunJob("RAddHeaders", Docs(NewFolder()), out, Sub(f) Ctl(Of TextBox)(f, "THeader").Text = "H2")
        ' latin ends up with three header parts reading H2, while its one footer part still reads
        ' Footer B.
        Assert.Equal({"H2", "H2", "H2"}, Read(IO.Path.Combine(out, "latin.docx"), "header"))
        Assert.Equal({"Footer B"}, Read(IO.Path.Combine(out, "latin.docx"), "footer"))
    End Sub

    <Fact>
    Public Sub DeletesFromATextToTheEnd()
        Dim files As String() = Docs(NewFolder())
        ' No ChOver here, yet the checks read the source paths, so this job changes the listed
        ' files themselves.
        RunJob("RDelToEnd", files, NewFolder(), Sub(f) Ctl(Of TextBox)(f, "TDel").Text = "从这里删除")
        ' The cut starts at the marker itself: 第二段 从这里删除 到结尾 keeps 第二段 with its trailing space,
        ' and 第三段 尾部 is removed. latin has no marker, so its four paragraphs stay.
        Assert.Equal({"第一段 中文内容", "第二段 "}, Read(files(0)))
        Assert.Equal(4, Read(files(1)).Length)
    End Sub

    <Fact>
    Public Sub DeletesBetweenTwoTexts()
        Dim files As String() = Docs(NewFolder())
        RunJob("RDelToEnd", files, NewFolder(), Sub(f)
                                                    Ctl(Of TextBox)(f, "TDel").Text = "START"
                                                    Ctl(Of CheckBox)(f, "ChDelTo").Checked = True
                                                    Ctl(Of TextBox)(f, "TDelTo").Text = "STOP"
                                                End Sub)
        ' Everything from START through STOP goes, across paragraphs: Beta START middle keeps
        ' Beta, Gamma STOP tail keeps tail without its leading space, and the paragraphs outside
        ' stay.
        Assert.Equal({"Alpha one.", "Beta ", "tail", "Delta last."}, Read(files(1)))
    End Sub

    <Fact>
    Public Sub IndentsTheFirstLineOfEachParagraph()
        Dim files As String() = Docs(NewFolder())
        RunJob("RFirstIndex", files, NewFolder())
        Using d As WordprocessingDocument = WordprocessingDocument.Open(files(0), False)
            Dim indents = d.MainDocumentPart.Document.Body.Elements(Of W.Paragraph)().Select(Function(p) p.ParagraphProperties.Indentation.FirstLine.Value)
            ' FirstLine is in twentieths of a point, so 480 is 24 pt; every paragraph gets it, and
            ' it is stored as a string.
            Assert.Equal({"480", "480", "480"}, indents)
        End Using
    End Sub

    <Fact>
    Public Sub ListsTheDocumentsInformationWithThePageTotal()
        Dim folder As String = NewFolder(), out As String = NewFolder()
        ' The third document has texts 1, 2, 3 with breaks, four pages in all.
        Dim files As String() = Docs(folder).Concat({MakeDoc(IO.Path.Combine(folder, "long.docx"), Nothing, Nothing, {"1", "2", "3"}, True)}).ToArray()
        Dim messages = RunJob("RBSavePages", files, out)
        Dim rows As String() = IO.File.ReadAllLines(IO.Path.Combine(out, "文档信息统计列表.xls"))
        ' A header row plus one row for each of the three documents.
        Assert.Equal(4, rows.Length)
        Assert.StartsWith("文件名" & vbTab & "文件类型", rows(0))
        Dim row As String() = rows(1).Split(vbTab)
        ' Columns 0, 1 and 3 to 5 are compared and column 2 is skipped: path, extension without
        ' its dot, page count 1, author and title.
        Assert.Equal({files(0), "docx", "1", "张三 Smith", "标题 报告"}, row.Take(2).Concat(row.Skip(3).Take(3)))
        ' The total is 1 + 1 + 4 = 6 pages.
        Assert.Contains("统计完毕！列表文档共6页", String.Join("", messages))
    End Sub

    <Fact>
    Public Sub ACancelledOutputFolderKeepsTheOneShownBefore()
        ' The tick handler reads answer on every tick, so changing it between clicks picks the
        ' button for the next dialog.
        Dim out As String = NewFolder(), answer As String = "Cancel"
        Using f As New CyveNix.Form1(), t As New Timer With {.Interval = 100}
            f.Show()
            Dim dir As Label = Ctl(Of Label)(f, "LDir"), shown As String = dir.Text
            AddHandler t.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(fm) fm.Modal).ToList()
                                       box.Controls.OfType(Of Button)().First(Function(b) b.Text = answer).PerformClick()
                                   Next
                               End Sub
            t.Start()
            Ctl(Of Button)(f, "BOutDir").PerformClick()
            ' The label starts on a folder at the root of BinDir's drive, and Cancel must leave it
            ' as it was.
            Assert.Equal(IO.Path.GetPathRoot(BinDir) & "文档转换输出\", shown)
            Assert.Equal(shown, dir.Text)
            ' FD is a non-public property reached by reflection; setting SelectedPath late-bound
            ' chooses what the next dialog returns.
            GetType(CyveNix.Form1).GetProperty("FD", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f).SelectedPath = out
            answer = "OK"
            Ctl(Of Button)(f, "BOutDir").PerformClick()
            ' After OK the label is the chosen path plus a separator.
            Assert.Equal(out & IO.Path.DirectorySeparatorChar, dir.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CountsWhatCannotBeOpenedOrSavedAsFailed()
        Dim folder As String = NewFolder(), files As String() = Docs(folder)
        ' The output folder is gone, so no job can save its result.
        For Each job As String In {"RBDocToPdf", "RDelHeaders", "RAddHeaders", "RBDocToTxt"}
            ' The gone folder never exists, so both documents fail to save in each of the four
            ' jobs: 0 succeeded and 2 failed.
            Assert.Contains("成功处理0个，共有2个文件处理失败", String.Join("", RunJob(job, files, IO.Path.Combine(folder, "gone"))))
        Next
        ' A broken document, and a listed page that Word cannot open because it is gone.
        Dim broken As String = IO.Path.Combine(folder, "broken.docx"), lost As String = IO.Path.Combine(folder, "lost.html")
        Dim failList As String = IO.Path.GetPathRoot(BinDir) & "失败的文档.txt"
        IO.File.WriteAllText(broken, "no zip")
        ' files(0) succeeds, while broken and lost fail: 1 and 2.
        Assert.Contains("成功处理1个，共有2个文件处理失败", String.Join("", RunJob("RAddHeaders", {files(0), broken, lost}, NewFolder())))
        Assert.Contains(lost, IO.File.ReadAllLines(failList))
        ' This run fails only on broken, so lost from the run before must no longer be in the
        ' file.
        Assert.Contains("成功处理0个，共有1个文件处理失败", String.Join("", RunJob("RFirstIndex", {broken}, NewFolder())))
        ' The failure list holds this run's failures alone.
        Assert.Equal({broken}, IO.File.ReadAllLines(failList).Where(Function(l) l <> ""))
    End Sub

    <Fact>
    Public Sub ListsNoRowForAPdfOrPresentationThatCannotBeOpened()
        Dim folder As String = NewFolder(), out As String = NewFolder()
        Dim pdf As String = IO.Path.Combine(folder, "broken.pdf"), pptx As String = IO.Path.Combine(folder, "broken.pptx")
        IO.File.WriteAllText(pdf, "no pdf")
        IO.File.WriteAllText(pptx, "no zip")
        RunJob("RBSavePages", {Docs(folder)(0), pdf, pptx}, out)
        ' Only the good document gets a row, giving two lines in all; the unreadable PDF and
        ' presentation add nothing.
        Assert.Equal(2, IO.File.ReadAllLines(IO.Path.Combine(out, "文档信息统计列表.xls")).Length)
    End Sub

    <Fact>
    Public Sub RenamesAFileWithoutAnExtensionToo()
        Dim folder As String = NewFolder(), plain As String = IO.Path.Combine(folder, "notes2")
        IO.File.WriteAllText(plain, "x")
        RunJob("RRename", {Docs(folder)(1), plain}, NewFolder())
        ' The rename drops the last character of the name before the extension: latin.docx becomes
        ' lati.docx and notes2, which has no extension, becomes notes. 报告.docx was not listed and
        ' keeps its name.
        Assert.Equal({"lati.docx", "notes", "报告.docx"}, IO.Directory.GetFiles(folder).Select(Function(p) IO.Path.GetFileName(p)).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub AddsHeadersInPlaceToAPageThatWentThroughWord()
        Dim page As String = IO.Path.Combine(NewFolder(), "page.html")
        IO.File.WriteAllText(page, "<html><body><p>Body text</p></body></html>")
        ' With ChOver the header is written back into the page itself, and its body text must
        ' survive the trip through Word.
        RunJob("RAddHeaders", {page}, NewFolder(), Sub(f)
                                                       Ctl(Of TextBox)(f, "THeader").Text = "Head 60"
                                                       Ctl(Of CheckBox)(f, "ChOver").Checked = True
                                                   End Sub)
        Dim text As String = IO.File.ReadAllText(page)
        Assert.Contains("Head 60", text)
        Assert.Contains("Body text", text)
    End Sub

    <Fact>
    Public Sub TheListHoldsWhatWasChosen()
        Dim folder As String = NewFolder(), doc As String = Docs(folder)(0), pick As String = Nothing
        IO.File.WriteAllText(IO.Path.Combine(folder, "b.pdf"), "x")
        Using f As New CyveNix.Form1(), t As New Timer With {.Interval = 100}
            f.Show()
            Dim list As ListBox = Ctl(Of ListBox)(f, "ListBox1")
            AddHandler t.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(fm) fm.Modal).ToList()
                                       ' Breadth-first walk: all grows as each control's children
                                       ' are appended, and the loop stops when the index reaches
                                       ' the count, so nested controls of the dialog are found.
                                       Dim all As New List(Of Control) From {box}
                                       For i As Integer = 0 To Integer.MaxValue
                                           If i = all.Count Then Exit For
                                           all.AddRange(all(i).Controls.Cast(Of Control)())
                                       Next
                                       Dim buttons = all.OfType(Of Button)()
                                       ' A box with no Cancel button is taken for a message box
                                       ' and answered No. One with Cancel is the open dialog,
                                       ' cancelled while pick is Nothing.
                                       If Not buttons.Any(Function(b) b.Text = "Cancel") Then
                                           box.DialogResult = DialogResult.No
                                       ElseIf pick Is Nothing Then
                                           buttons.First(Function(b) b.Text = "Cancel").PerformClick()
                                       Else
                                           ' The editable combo box takes the path; Open is
                                           ' matched with the access-key ampersand removed.
                                           all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = pick
                                           buttons.First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                       End If
                                   Next
                               End Sub
            t.Start()
            ' Statistics mode reads a folder's PDFs too, on the first read.
            Ctl(Of RadioButton)(f, "RBSavePages").Checked = True
            Ctl(Of Label)(f, "LIn").Text = folder
            Ctl(Of Button)(f, "BCmdRead").PerformClick()
            ' b.pdf is only text with a .pdf name, yet the read lists it on its extension alone.
            Assert.Equal({"b.pdf", "latin.docx", "报告.docx"}, list.Items.Cast(Of String)().Select(Function(p) IO.Path.GetFileName(p)).OrderBy(Function(n) n))
            ' A double click with no row selected deletes nothing.
            list.SelectedIndex = -1
            ' OnDoubleClick is protected, so it is invoked by reflection to raise DoubleClick
            ' without a mouse.
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(list, {EventArgs.Empty})
            Assert.Equal(3, list.Items.Count)
            ' A file added, then a cancelled add: the file is listed once more, not twice.
            pick = doc
            Ctl(Of Button)(f, "BCmdAdd").PerformClick()
            pick = Nothing
            Ctl(Of Button)(f, "BCmdAdd").PerformClick()
            ' The open dialog returns 报告.docx, already listed, and it is added again as a fourth
            ' row. The cancelled add leaves the count at 4, and the new row is at index 3.
            Assert.Equal(4, list.Items.Count)
            Assert.Equal(doc, list.Items(3))
        End Using
    End Sub

End Class
