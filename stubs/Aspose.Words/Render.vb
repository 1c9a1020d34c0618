' STAND-IN for the layout and rendering engine of the Aspose.Words library (see Document.vb). It lays
' the body's text out plainly: lines of at most 90 columns (a Chinese character takes two), 44 lines
' a page, a new page at each page break, the section's header above and its footer below. Each page is
' written as a text-only PDF (PDFsharp), a picture drawn with System.Drawing (jpeg one page a call,
' tiff all pages one under another), SVG or XPS text, and a binary Word 97 .doc as a compound file
' holding the text alone. No fonts, styles, tables or pictures of the document are rendered. The html,
' mhtml and rtf writers beside them export the text with its alignment, indent, bold, italic, underline.
Imports System.Drawing
Imports System.IO.Compression
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace Aspose.Words

    ''' <summary>
    ''' Save builds the page list once with Pages, which feeds each body paragraph's text through
    ''' AddLines, and then hands it to one writer. The PDF, picture, SVG and XPS writers place every
    ''' page through PageLines. The PDF and XPS writers also split each line with Runs to choose the
    ''' Latin or the Wide font. Html, Mhtml and Rtf work from the paragraphs directly and do no
    ''' paging.
    ''' </summary>
    Friend Module Render
        Private Const Columns As Integer = 90, LinesAPage As Integer = 44
        Private Const PageWidth As Single = 595, PageHeight As Single = 842, Margin As Single = 50, LineHeight As Single = 16, FontSize As Single = 11

        Friend Function Hex(ByVal c As Color) As String
            Return String.Format("{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
        End Function

        Private Function IsWide(ByVal c As Char) As Boolean
            Return AscW(c) >= &H2E80
        End Function

        ''' <summary>The body's lines, page by page.</summary>
        Friend Function Pages(ByVal doc As Document) As List(Of List(Of String))
            Dim result As New List(Of List(Of String)) From {New List(Of String)}
            For Each para As W.Paragraph In doc.BodyParagraphs()
                If para.ParagraphProperties?.PageBreakBefore IsNot Nothing AndAlso result.Last().Count > 0 Then result.Add(New List(Of String))
                Dim text As New System.Text.StringBuilder
                For Each el As OpenXmlElement In para.Descendants()
                    Dim br As W.Break = TryCast(el, W.Break)
                    If TypeOf el Is W.Text Then
                        text.Append(DirectCast(el, W.Text).Text)
                    ElseIf br IsNot Nothing AndAlso br.Type IsNot Nothing AndAlso br.Type.Value = W.BreakValues.Page Then
                        If text.Length > 0 Then AddLines(result, text.ToString())
                        text.Clear()
                        result.Add(New List(Of String))
                    End If
                Next
                AddLines(result, text.ToString())
            Next
            Return result
        End Function

        Private Sub AddLines(ByVal result As List(Of List(Of String)), ByVal text As String)
            Do
                Dim width As Integer = 0, n As Integer = 0
                ' A line is cut at the 90th column even inside a word, whereas Aspose.Words wraps
                ' at word boundaries using measured font widths.
                Do While n < text.Length AndAlso width + If(IsWide(text(n)), 2, 1) <= Columns
                    width += If(IsWide(text(n)), 2, 1)
                    n += 1
                Loop
                If result.Last().Count = LinesAPage Then result.Add(New List(Of String))
                result.Last().Add(text.Substring(0, n))
                text = text.Substring(n)
            Loop While text <> ""
        End Sub

        ''' <summary>The text of the first section's primary header (or footer).</summary>
        Private Function HeadFootText(ByVal doc As Document, ByVal type As HeaderFooterType) As String
            ' Every page gets only the first section's primary header or footer, whereas
            ' Aspose.Words gives each section its own and also honours first-page and even-page
            ' headers.
            Dim headFoot As HeaderFooter = doc.Sections(0).HeadersFooters.FirstOrDefault(Function(h) h.HeaderFooterType = type)
            If headFoot Is Nothing Then Return ""
            Return String.Join(" ", headFoot.Paragraphs.Select(Function(p) Document.TextOf(p.Element)))
        End Function

        ''' <summary>Each page's lines with their top positions in points: header, body, footer.</summary>
        Private Function PageLines(ByVal doc As Document, ByVal lines As List(Of String)) As List(Of KeyValuePair(Of Single, String))
            Dim result As New List(Of KeyValuePair(Of Single, String))
            result.Add(New KeyValuePair(Of Single, String)(28, HeadFootText(doc, HeaderFooterType.HeaderPrimary)))
            For i As Integer = 0 To lines.Count - 1
                result.Add(New KeyValuePair(Of Single, String)(70 + i * LineHeight, lines(i)))
            Next
            result.Add(New KeyValuePair(Of Single, String)(PageHeight - 36, HeadFootText(doc, HeaderFooterType.FooterPrimary)))
            Return result
        End Function

        Friend Sub Save(ByVal doc As Document, ByVal fileName As String, ByVal format As SaveFormat, ByVal pageIndex As Integer)
            Dim all As List(Of List(Of String)) = Pages(doc)
            Select Case format
                Case SaveFormat.Pdf
                    SavePdf(doc, all, fileName)
                Case SaveFormat.Jpeg
                    If pageIndex < 0 Or pageIndex >= all.Count Then Throw New ArgumentOutOfRangeException(NameOf(pageIndex))
                    SavePicture(doc, {all(pageIndex)}.ToList(), fileName, Imaging.ImageFormat.Jpeg)
                Case SaveFormat.Tiff
                    ' Aspose.Words writes a multi-page TIFF with one frame per page; here all
                    ' pages form a single tall frame.
                    SavePicture(doc, all, fileName, Imaging.ImageFormat.Tiff)
                Case SaveFormat.Svg
                    File.WriteAllText(fileName, Svg(doc, all), New System.Text.UTF8Encoding(False))
                Case SaveFormat.Xps
                    SaveXps(doc, all, fileName)
                Case SaveFormat.Doc
                    File.WriteAllBytes(fileName, BinaryDoc(doc))
                Case Else
                    Throw New NotSupportedException(format.ToString())
            End Select
        End Sub

        Private Sub SavePicture(ByVal doc As Document, ByVal pages As List(Of List(Of String)), ByVal fileName As String, ByVal format As Imaging.ImageFormat)
            Using picture As New Bitmap(794, 1123 * pages.Count, Imaging.PixelFormat.Format24bppRgb)
                picture.SetResolution(96, 96)
                Using g As Graphics = Graphics.FromImage(picture), font As New Drawing.Font(FontFamily.GenericSansSerif, FontSize, GraphicsUnit.Pixel)
                    g.Clear(Color.White)
                    g.ScaleTransform(96 / 72, 96 / 72)
                    g.TextRenderingHint = Text.TextRenderingHint.AntiAlias
                    For p As Integer = 0 To pages.Count - 1
                        For Each line As KeyValuePair(Of Single, String) In PageLines(doc, pages(p))
                            g.DrawString(line.Value, font, Brushes.Black, Margin, p * PageHeight + line.Key)
                        Next
                        If p > 0 Then g.DrawLine(Pens.Gray, 0, p * PageHeight, PageWidth, p * PageHeight)
                    Next
                End Using
                ' Through a stream: a path written with "\" then works under MONO_IOMAP, as System.IO takes it.
                Using file As New FileStream(fileName, FileMode.Create)
                    picture.Save(file, format)
                End Using
            End Using
        End Sub

        Private Sub SavePdf(ByVal doc As Document, ByVal pages As List(Of List(Of String)), ByVal fileName As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New PdfFonts()
            Dim props As BuiltInDocumentProperties = doc.BuiltInDocumentProperties
            Using pdf As New PdfDocument()
                pdf.Info.Title = If(props.Title, "")
                pdf.Info.Author = If(props.Author, "")
                Dim latin As New XFont("Latin", FontSize), wide As New XFont("Wide", FontSize)
                For Each lines As List(Of String) In pages
                    Dim page As PdfPage = pdf.AddPage()
                    page.Size = PdfSharp.PageSize.A4
                    Using g As XGraphics = XGraphics.FromPdfPage(page)
                        For Each line As KeyValuePair(Of Single, String) In PageLines(doc, lines)
                            Dim x As Double = Margin
                            For Each run As String In Runs(line.Value)
                                Dim font As XFont = If(IsWide(run(0)), wide, latin)
                                g.DrawString(run, font, XBrushes.Black, x, line.Key, XStringFormats.TopLeft)
                                x += g.MeasureString(run, font).Width
                            Next
                        Next
                    End Using
                Next
                pdf.Save(fileName)
            End Using
        End Sub

        ''' <summary>The line cut where it turns between wide (Chinese) and other characters.</summary>
        Private Function Runs(ByVal line As String) As List(Of String)
            Dim result As New List(Of String)
            For Each c As Char In line
                If result.Count > 0 AndAlso IsWide(result.Last()(0)) = IsWide(c) Then result(result.Count - 1) &= c Else result.Add(c)
            Next
            Return result
        End Function

        ''' <summary>A font file for wide or other characters: Debian's, else Windows' own.</summary>
        Friend Function FontFile(ByVal wide As Boolean) As String
            Dim windows As String = Path.Combine(If(Environment.GetEnvironmentVariable("windir"), ""), "Fonts")
            Dim found As String() = If(wide, {"/usr/share/fonts/truetype/droid/DroidSansFallbackFull.ttf", Path.Combine(windows, "simhei.ttf")},
                                             {"/usr/share/fonts/truetype/dejavu/DejaVuSansMono.ttf", Path.Combine(windows, "cour.ttf")})
            ' When neither file exists, First throws InvalidOperationException, whereas
            ' Aspose.Words substitutes another font and continues.
            Return found.First(AddressOf File.Exists)
        End Function

        Private Class PdfFonts
            Implements IFontResolver

            Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Return New FontResolverInfo(If(familyName = "Wide", "Wide", "Latin"))
            End Function

            Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
                Return File.ReadAllBytes(FontFile(faceName = "Wide"))
            End Function
        End Class

        Private Function Esc(ByVal text As String) As String
            Return System.Security.SecurityElement.Escape(If(text, ""))
        End Function

        Private Function Svg(ByVal doc As Document, ByVal pages As List(Of List(Of String))) As String
            Dim sb As New System.Text.StringBuilder
            sb.AppendFormat("<svg xmlns=""http://www.w3.org/2000/svg"" width=""{0}pt"" height=""{1}pt"" viewBox=""0 0 {0} {1}"">", PageWidth, PageHeight * pages.Count).AppendLine()
            For p As Integer = 0 To pages.Count - 1
                sb.AppendFormat("<rect x=""0"" y=""{0}"" width=""{1}"" height=""{2}"" fill=""white"" stroke=""gray""/>", p * PageHeight, PageWidth, PageHeight).AppendLine()
                For Each line As KeyValuePair(Of Single, String) In PageLines(doc, pages(p))
                    If line.Value <> "" Then sb.AppendFormat("<text x=""{0}"" y=""{1}"" font-family=""sans-serif"" font-size=""{2}"">{3}</text>", Margin, p * PageHeight + line.Key + FontSize, FontSize, Esc(line.Value)).AppendLine()
                Next
            Next
            Return sb.Append("</svg>").ToString()
        End Function

        ''' <summary>An XPS package: one fixed page a page, each line as Glyphs in the embedded fonts.</summary>
        Private Sub SaveXps(ByVal doc As Document, ByVal pages As List(Of List(Of String)), ByVal fileName As String)
            Const Xps As String = "http://schemas.microsoft.com/xps/2005/06"
            Dim em As Single = FontSize * 96 / 72
            If File.Exists(fileName) Then File.Delete(fileName)
            Using zip As ZipArchive = ZipFile.Open(fileName, ZipArchiveMode.Create)
                Dim put As Action(Of String, String) = Sub(name As String, text As String)
                          Using w As New StreamWriter(zip.CreateEntry(name).Open(), New System.Text.UTF8Encoding(False))
                              w.Write(text)
                          End Using
                      End Sub
                put("[Content_Types].xml", "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""fdseq"" ContentType=""application/vnd.ms-package.xps-fixeddocumentsequence+xml""/><Default Extension=""fdoc"" ContentType=""application/vnd.ms-package.xps-fixeddocument+xml""/><Default Extension=""fpage"" ContentType=""application/vnd.ms-package.xps-fixedpage+xml""/><Default Extension=""ttf"" ContentType=""application/vnd.ms-opentype""/></Types>")
                put("_rels/.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""R1"" Type=""http://schemas.microsoft.com/xps/2005/06/fixedrepresentation"" Target=""/FixedDocSeq.fdseq""/></Relationships>")
                put("FixedDocSeq.fdseq", "<FixedDocumentSequence xmlns=""" & Xps & """><DocumentReference Source=""/Documents/1/FixedDoc.fdoc""/></FixedDocumentSequence>")
                Dim fdoc As New System.Text.StringBuilder("<FixedDocument xmlns=""" & Xps & """>")
                For p As Integer = 1 To pages.Count
                    fdoc.AppendFormat("<PageContent Source=""Pages/{0}.fpage""/>", p)
                    Dim page As New System.Text.StringBuilder
                    page.AppendFormat("<FixedPage xmlns=""{0}"" Width=""{1}"" Height=""{2}"" xml:lang=""und"">", Xps, PageWidth * 96 / 72, PageHeight * 96 / 72)
                    For Each line As KeyValuePair(Of Single, String) In PageLines(doc, pages(p - 1))
                        Dim x As Single = Margin * 96 / 72
                        For Each run As String In Runs(line.Value)
                            ' Each glyph advances a fixed 60 or 100 percent of the em, not by the
                            ' font's real widths as Aspose.Words measures them.
                            Dim advance As Integer = If(IsWide(run(0)), 100, 60)
                            page.AppendFormat("<Glyphs FontUri=""/Resources/{0}.ttf"" FontRenderingEmSize=""{1}"" OriginX=""{2}"" OriginY=""{3}"" Indices=""{4}"" UnicodeString=""{5}{6}"" Fill=""#FF000000""/>",
                                If(advance = 100, "Wide", "Latin"), em, x, (line.Key + FontSize) * 96 / 72, String.Join(";", Enumerable.Repeat("," & advance, run.Length)), If(run.StartsWith("{"), "{}", ""), Esc(run))
                            x += run.Length * advance * em / 100
                        Next
                    Next
                    put("Documents/1/Pages/" & p & ".fpage", page.Append("</FixedPage>").ToString())
                    put("Documents/1/Pages/_rels/" & p & ".fpage.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""F1"" Type=""http://schemas.microsoft.com/xps/2005/06/required-resource"" Target=""/Resources/Latin.ttf""/><Relationship Id=""F2"" Type=""http://schemas.microsoft.com/xps/2005/06/required-resource"" Target=""/Resources/Wide.ttf""/></Relationships>")
                Next
                put("Documents/1/FixedDoc.fdoc", fdoc.Append("</FixedDocument>").ToString())
                zip.CreateEntryFromFile(FontFile(False), "Resources/Latin.ttf")
                zip.CreateEntryFromFile(FontFile(True), "Resources/Wide.ttf")
            End Using
        End Sub

        ''' <summary>A Word 97 binary document: a compound file whose WordDocument stream holds the
        ''' FIB and the text (UTF-16) and whose 1Table stream holds the piece table; no formatting.</summary>
        Private Function BinaryDoc(ByVal doc As Document) As Byte()
            Dim text As String = String.Concat(doc.BodyParagraphs().Select(Function(p) Document.TextOf(p) & vbCr))
            If text = "" Then text = vbCr
            Dim word(Math.Max(4096, 2048 + text.Length * 2) - 1) As Byte
            Dim fib As New BinaryWriter(New MemoryStream(word))
            fib.Write(CUShort(&HA5EC)) : fib.Write(CUShort(&HC1)) : fib.Write(CUShort(0)) : fib.Write(CUShort(&H409)) : fib.Write(CUShort(0))
            fib.Write(CUShort(&H1200)) ' fWhichTblStm (1Table), fExtChar
            fib.Write(CUShort(&HBF))
            fib.Seek(32, SeekOrigin.Begin) : fib.Write(CUShort(14))
            fib.Seek(62, SeekOrigin.Begin) : fib.Write(CUShort(22)) : fib.Write(word.Length)
            fib.Seek(76, SeekOrigin.Begin) : fib.Write(text.Length) ' ccpText
            fib.Seek(152, SeekOrigin.Begin) : fib.Write(CUShort(&H5D))
            fib.Seek(154 + 33 * 8, SeekOrigin.Begin) : fib.Write(0) : fib.Write(21) ' fcClx, lcbClx
            System.Text.Encoding.Unicode.GetBytes(text, 0, text.Length, word, 2048)
            Dim table(4095) As Byte
            Dim clx As New BinaryWriter(New MemoryStream(table))
            clx.Write(CByte(2)) : clx.Write(16) : clx.Write(0) : clx.Write(text.Length) ' Pcdt, its CPs
            clx.Write(CUShort(0)) : clx.Write(2048) : clx.Write(CUShort(0)) ' one piece at 2048, not compressed
            Return CompoundFile(word, table)
        End Function

        ''' <summary>A compound file (version 3, 512-byte sectors) of the streams WordDocument and 1Table.</summary>
        Private Function CompoundFile(ByVal word As Byte(), ByVal table As Byte()) As Byte()
            Dim wordSectors As Integer = (word.Length + 511) \ 512, tableSectors As Integer = (table.Length + 511) \ 512
            Dim fat As Integer = 1
            Do While fat * 128 < fat + 1 + wordSectors + tableSectors
                fat += 1
            Loop
            Dim out As New MemoryStream, w As New BinaryWriter(out)
            w.Write(&HE11AB1A1E011CFD0UL) : w.Write(New Byte(15) {})
            w.Write(CUShort(&H3E)) : w.Write(CUShort(3)) : w.Write(CUShort(&HFFFE)) : w.Write(CUShort(9)) : w.Write(CUShort(6)) : w.Write(New Byte(5) {})
            w.Write(0) : w.Write(fat) : w.Write(fat) : w.Write(0) : w.Write(4096) : w.Write(-2) : w.Write(0) : w.Write(-2) : w.Write(0)
            For i As Integer = 0 To 108
                w.Write(If(i < fat, i, -1))
            Next
            ' FAT: its own sectors, the directory's, then each stream's chain.
            Dim entries As New List(Of Integer)(Enumerable.Repeat(-3, fat)) From {-2}
            For Each count As Integer In {wordSectors, tableSectors}
                For i As Integer = 1 To count
                    entries.Add(If(i = count, -2, entries.Count + 1))
                Next
            Next
            entries.AddRange(Enumerable.Repeat(-1, fat * 128 - entries.Count))
            entries.ForEach(Sub(e) w.Write(e))
            Dim entry = Sub(name As String, type As Byte, color As Byte, left As Integer, child As Integer, start As Integer, size As Integer)
                            Dim nameBytes(63) As Byte
                            System.Text.Encoding.Unicode.GetBytes(name, 0, name.Length, nameBytes, 0)
                            w.Write(nameBytes) : w.Write(CUShort(If(name = "", 0, name.Length * 2 + 2))) : w.Write(type) : w.Write(color)
                            w.Write(left) : w.Write(-1) : w.Write(child) : w.Write(New Byte(35) {}) : w.Write(start) : w.Write(size) : w.Write(0)
                        End Sub
            entry("Root Entry", 5, 1, -1, 1, -2, 0)
            entry("WordDocument", 2, 1, 2, -1, fat + 1, word.Length)
            entry("1Table", 2, 0, -1, -1, fat + 1 + wordSectors, table.Length)
            entry("", 0, 0, -1, -1, 0, 0)
            w.Write(word) : w.Write(New Byte(wordSectors * 512 - word.Length - 1) {})
            w.Write(table) : w.Write(New Byte(tableSectors * 512 - table.Length - 1) {})
            Return out.ToArray()
        End Function

        ''' <summary>The runs of a paragraph as HTML, with bold, italic and underline.</summary>
        Private Function ParaHtml(ByVal para As W.Paragraph) As String
            ' Only alignment, first-line indent, bold, italic and underline reach the HTML,
            ' whereas Aspose.Words also exports fonts, sizes, colours, tables and images.
            Dim style As String = ""
            Dim jc As ParagraphAlignment = New ParagraphFormat(para).Alignment
            If jc <> ParagraphAlignment.Left Then style &= "text-align:" & jc.ToString().ToLower() & ";"
            Dim ind As W.Indentation = para.ParagraphProperties?.Indentation
            If ind?.FirstLine IsNot Nothing Then style &= "text-indent:" & CInt(ind.FirstLine.Value) / 20 & "pt;"
            Dim sb As New System.Text.StringBuilder(If(style = "", "<p>", "<p style=""" & style & """>"))
            For Each run As W.Run In para.Descendants(Of W.Run)()
                Dim s As String = Esc(Document.TextOf(run))
                Dim rPr As W.RunProperties = run.RunProperties
                If rPr?.Bold IsNot Nothing Then s = "<b>" & s & "</b>"
                If rPr?.Italic IsNot Nothing Then s = "<i>" & s & "</i>"
                If rPr?.Underline IsNot Nothing Then s = "<u>" & s & "</u>"
                sb.Append(s)
            Next
            Return sb.Append("</p>").ToString()
        End Function

        Private Function HeadFootHtml(ByVal doc As Document, ByVal type As HeaderFooterType) As String
            Dim headFoot As HeaderFooter = doc.Sections(0).HeadersFooters.FirstOrDefault(Function(h) h.HeaderFooterType = type)
            If headFoot Is Nothing Then Return ""
            Return "<div class=""" & type.ToString() & """>" & String.Concat(headFoot.Paragraphs.Select(Function(p) ParaHtml(p.Element))) & "</div>"
        End Function

        Friend Function Html(ByVal doc As Document) As String
            Dim sb As New System.Text.StringBuilder
            sb.Append("<!DOCTYPE html>").AppendLine().Append("<html><head><meta charset=""utf-8""><title>").Append(Esc(doc.BuiltInDocumentProperties.Title)).AppendLine("</title></head><body>")
            sb.AppendLine(HeadFootHtml(doc, HeaderFooterType.HeaderPrimary))
            For Each para As W.Paragraph In doc.BodyParagraphs()
                sb.AppendLine(ParaHtml(para))
            Next
            sb.AppendLine(HeadFootHtml(doc, HeaderFooterType.FooterPrimary))
            Return sb.AppendLine("</body></html>").ToString()
        End Function

        ''' <summary>A web archive (MIME) holding the HTML page.</summary>
        Friend Function Mhtml(ByVal doc As Document) As String
            Const Boundary As String = "----=_NextPart_Document"
            ' The archive holds a single HTML part, whereas Aspose.Words adds images and other
            ' resources as further MIME parts.
            Return "MIME-Version: 1.0" & vbCrLf & "Content-Type: multipart/related; type=""text/html""; boundary=""" & Boundary & """" & vbCrLf & vbCrLf &
                "--" & Boundary & vbCrLf & "Content-Type: text/html; charset=""utf-8""" & vbCrLf & "Content-Transfer-Encoding: 8bit" & vbCrLf &
                "Content-Location: document.html" & vbCrLf & vbCrLf & Html(doc) & vbCrLf & "--" & Boundary & "--" & vbCrLf
        End Function

        Friend Function Rtf(ByVal doc As Document) As String
            ' Each body paragraph is written as bare text ending in \par, with no header, footer,
            ' alignment or character formatting, whereas the RTF from Aspose.Words keeps
            ' formatting.
            Dim sb As New System.Text.StringBuilder("{\rtf1\ansi\uc0\deff0{\fonttbl{\f0 Arial;}}" & vbCrLf)
            For Each para As W.Paragraph In doc.BodyParagraphs()
                For Each c As Char In Document.TextOf(para)
                    If c = "\" Or c = "{" Or c = "}" Then
                        sb.Append("\"c).Append(c)
                    ElseIf AscW(c) > 127 Then
                        sb.Append("\u").Append(CShort(If(AscW(c) > 32767, AscW(c) - 65536, AscW(c)))).Append(" "c)
                    Else
                        sb.Append(c)
                    End If
                Next
                sb.Append("\par").Append(vbCrLf)
            Next
            Return sb.Append("}").ToString()
        End Function
    End Module

End Namespace
