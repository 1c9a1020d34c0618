' REPLACEMENT for the Aspose.Words library (paid, not to be had here), holding only what 009 CyveNix
' calls. A Word 2007 document (.docx, a zip package, whatever the file's name says) is opened, read,
' edited and saved as docx, text, rtf, html and mhtml for real through DocumentFormat.OpenXml; a file
' that is no such package (an old binary .doc) fails to open, as a broken file does. Page count and
' saving as pdf, jpeg, tiff, svg, xps or binary doc are a renderer's work: Render.vb stands in for it.
Namespace Aspose.Words

    Public Enum SaveFormat
        Doc
        Docx
        Rtf
        Text
        Mhtml
        Pdf
        Xps
        Svg
        Tiff
        Jpeg
    End Enum

    Public Enum NodeType
        HeaderFooter
        Paragraph
    End Enum

    Public Enum HeaderFooterType
        HeaderEven
        HeaderPrimary
        FooterEven
        FooterPrimary
        HeaderFirst
        FooterFirst
    End Enum

    Public Enum ParagraphAlignment
        Left
        Center
        Right
    End Enum

    Public Enum Underline
        None
        [Single]
    End Enum

    Public Enum LineStyle
        None
        [Single]
    End Enum

    Public Class ConvertUtil
        Public Shared Function InchToPoint(ByVal inches As Double) As Double
            Return inches * 72
        End Function
    End Class

    ''' <summary>A Word 2007 document, held in memory from its file until it is saved.</summary>
    Public Class Document
        Friend ReadOnly Package As WordprocessingDocument
        Private ReadOnly Data As New MemoryStream

        Public Sub New(ByVal fileName As String)
            Dim bytes As Byte() = File.ReadAllBytes(fileName)
            Data.Write(bytes, 0, bytes.Length)
            Package = WordprocessingDocument.Open(Data, True)
            If Package.MainDocumentPart?.Document?.Body Is Nothing Then Throw New InvalidDataException(fileName & " holds no Word document.")
        End Sub

        Friend ReadOnly Property Body As W.Body
            Get
                Return Package.MainDocumentPart.Document.Body
            End Get
        End Property

        ''' <summary>The body's paragraphs in order; headers and footers are not among them.</summary>
        Friend Function BodyParagraphs() As List(Of W.Paragraph)
            Return Body.Descendants(Of W.Paragraph)().ToList()
        End Function

        Friend Shared Function TextOf(ByVal para As OpenXmlElement) As String
            Return String.Concat(para.Descendants(Of W.Text)().Select(Function(t) t.Text))
        End Function

        ''' <summary>One section for each sectPr of the body (Word's last one is the body's own).</summary>
        Public ReadOnly Property Sections As List(Of Section)
            Get
                Dim found As List(Of W.SectionProperties) = Body.Descendants(Of W.SectionProperties)().ToList()
                ' Reading Sections adds a sectPr to a body that has none, so even a read can
                ' change the document. Each read also builds a new list of new Section objects.
                ' Aspose's Sections is a live collection of the document's sections, and reading
                ' it changes nothing.
                If found.Count = 0 Then found.Add(Body.AppendChild(New W.SectionProperties()))
                Return found.Select(Function(s) New Section(Me, s)).ToList()
            End Get
        End Property

        ''' <summary>The body's text, each paragraph ended by a carriage return.</summary>
        Public ReadOnly Property Range As Range
            Get
                Return New Range(BodyParagraphs())
            End Get
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return Render.Pages(Me).Count
            End Get
        End Property

        Public ReadOnly Property BuiltInDocumentProperties As BuiltInDocumentProperties
            Get
                Return New BuiltInDocumentProperties(Package)
            End Get
        End Property

        ''' <summary>The body's paragraphs, or every section's headers and footers.</summary>
        Public Function GetChildNodes(ByVal type As NodeType, ByVal isDeep As Boolean) As NodeCollection
            ' isDeep is ignored here, and Paragraph gives only the body's paragraphs. In Aspose, a
            ' deep search from the document also reaches the paragraphs of headers and footers. A
            ' shallow search there finds no paragraphs, because the document's direct children are
            ' its sections.
            Dim nodes As New List(Of Node)
            If type = NodeType.Paragraph Then
                nodes.AddRange(BodyParagraphs().Select(Function(p) New Paragraph(p)))
            Else
                For Each sect As Section In Sections
                    nodes.AddRange(sect.HeadersFooters)
                Next
            End If
            Return New NodeCollection(nodes)
        End Function

        ''' <summary>Lifts the protection written in the document's settings.</summary>
        Public Sub Unprotect()
            Dim settings As W.Settings = Package.MainDocumentPart.DocumentSettingsPart?.Settings
            If settings Is Nothing Then Return
            For Each protection As W.DocumentProtection In settings.Elements(Of W.DocumentProtection)().ToList()
                protection.Remove()
            Next
        End Sub

        ''' <summary>Saves in the format that the file name's extension tells (docx for any other).</summary>
        Public Sub Save(ByVal fileName As String)
            Select Case Path.GetExtension(fileName).ToLower()
                Case ".doc", ".dot" : Save(fileName, SaveFormat.Doc)
                Case ".txt" : Save(fileName, SaveFormat.Text)
                Case ".rtf" : Save(fileName, SaveFormat.Rtf)
                Case ".htm", ".html" : File.WriteAllText(fileName, Render.Html(Me), New Text.UTF8Encoding(True))
                Case ".mht", ".mhtml" : Save(fileName, SaveFormat.Mhtml)
                Case ".pdf" : Save(fileName, SaveFormat.Pdf)
                Case ".xps" : Save(fileName, SaveFormat.Xps)
                Case ".svg" : Save(fileName, SaveFormat.Svg)
                Case ".tif", ".tiff" : Save(fileName, SaveFormat.Tiff)
                Case ".jpg", ".jpeg" : Save(fileName, SaveFormat.Jpeg)
                Case Else : Save(fileName, SaveFormat.Docx)
            End Select
        End Sub

        Public Sub Save(ByVal fileName As String, ByVal format As SaveFormat)
            Select Case format
                Case SaveFormat.Docx
                    Package.Save()
                    File.WriteAllBytes(fileName, Data.ToArray())
                Case SaveFormat.Text
                    Dim lines As IEnumerable(Of String) = BodyParagraphs().Select(Function(p) TextOf(p) & vbCrLf)
                    File.WriteAllText(fileName, String.Concat(lines), New Text.UTF8Encoding(True))
                Case SaveFormat.Rtf
                    File.WriteAllText(fileName, Render.Rtf(Me), Text.Encoding.ASCII)
                Case SaveFormat.Mhtml
                    File.WriteAllText(fileName, Render.Mhtml(Me), New Text.UTF8Encoding(False))
                Case Else
                    Render.Save(Me, fileName, format, 0)
            End Select
        End Sub

        ''' <summary>Saves one page (PageIndex) as a picture.</summary>
        Public Sub Save(ByVal fileName As String, ByVal options As Saving.ImageSaveOptions)
            Render.Save(Me, fileName, options.Format, options.PageIndex)
        End Sub
    End Class

    Public Class BuiltInDocumentProperties
        Public ReadOnly Property Title As String
        Public ReadOnly Property Author As String
        Public ReadOnly Property Subject As String
        Public ReadOnly Property Keywords As String
        Public ReadOnly Property Words As Integer
        Public ReadOnly Property CreatedTime As Date

        ''' <summary>The package's core properties, and the word count its application wrote.</summary>
        Friend Sub New(ByVal package As WordprocessingDocument)
            Dim core As IPackageProperties = package.PackageProperties
            Title = core.Title
            Author = core.Creator
            Subject = core.Subject
            Keywords = core.Keywords
            CreatedTime = If(core.Created, Date.MinValue)
            Integer.TryParse(package.ExtendedFilePropertiesPart?.Properties?.Words?.Text, Words)
        End Sub
    End Class

    Public MustInherit Class Node
        Public MustOverride Sub Remove()
    End Class

    ''' <summary>A list of nodes taken at one time, so a loop may remove the node it stands on.</summary>
    Public Class NodeCollection
        Implements IEnumerable(Of Node)
        Private ReadOnly Nodes As List(Of Node)

        Friend Sub New(ByVal nodes As List(Of Node))
            Me.Nodes = nodes
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Nodes.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Node) Implements IEnumerable(Of Node).GetEnumerator
            Return Nodes.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Section
        Private ReadOnly Doc As Document
        Friend ReadOnly Props As W.SectionProperties

        Friend Sub New(ByVal doc As Document, ByVal props As W.SectionProperties)
            Me.Doc = doc
            Me.Props = props
        End Sub

        Public ReadOnly Property HeadersFooters As HeaderFooterCollection
            Get
                Return New HeaderFooterCollection(Doc, Props)
            End Get
        End Property
    End Class

    ''' <summary>A section's headers and footers: its headerReference and footerReference elements.</summary>
    Public Class HeaderFooterCollection
        Implements IEnumerable(Of HeaderFooter)
        Private ReadOnly Doc As Document
        Private ReadOnly Props As W.SectionProperties

        Friend Sub New(ByVal doc As Document, ByVal props As W.SectionProperties)
            Me.Doc = doc
            Me.Props = props
        End Sub

        Public Sub Clear()
            For Each headFoot As HeaderFooter In Me
                headFoot.Remove()
            Next
        End Sub

        ''' <summary>A new empty header or footer of that type in this section.</summary>
        Friend Function Add(ByVal type As HeaderFooterType) As HeaderFooter
            Dim main As MainDocumentPart = Doc.Package.MainDocumentPart
            Dim reference As W.HeaderFooterReferenceType
            If type = HeaderFooterType.HeaderPrimary Or type = HeaderFooterType.HeaderFirst Or type = HeaderFooterType.HeaderEven Then
                Dim part As HeaderPart = main.AddNewPart(Of HeaderPart)()
                part.Header = New W.Header(New W.Paragraph())
                reference = New W.HeaderReference With {.Id = main.GetIdOfPart(part)}
            Else
                Dim part As FooterPart = main.AddNewPart(Of FooterPart)()
                part.Footer = New W.Footer(New W.Paragraph())
                reference = New W.FooterReference With {.Id = main.GetIdOfPart(part)}
            End If
            If type = HeaderFooterType.HeaderFirst Or type = HeaderFooterType.FooterFirst Then
                reference.Type = W.HeaderFooterValues.First
            ElseIf type = HeaderFooterType.HeaderEven Or type = HeaderFooterType.FooterEven Then
                reference.Type = W.HeaderFooterValues.Even
            Else
                reference.Type = W.HeaderFooterValues.Default
            End If
            Props.PrependChild(reference)
            Return New HeaderFooter(Doc, reference)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of HeaderFooter) Implements IEnumerable(Of HeaderFooter).GetEnumerator
            Return Props.Elements(Of W.HeaderFooterReferenceType)().Select(Function(r) New HeaderFooter(Doc, r)).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class HeaderFooter
        Inherits Node
        Private ReadOnly Doc As Document
        Private ReadOnly Reference As W.HeaderFooterReferenceType

        Friend Sub New(ByVal doc As Document, ByVal reference As W.HeaderFooterReferenceType)
            Me.Doc = doc
            Me.Reference = reference
        End Sub

        Public ReadOnly Property HeaderFooterType As HeaderFooterType
            Get
                Dim header As Boolean = TypeOf Reference Is W.HeaderReference
                Dim kind As W.HeaderFooterValues = If(Reference.Type Is Nothing, W.HeaderFooterValues.Default, Reference.Type.Value)
                If kind = W.HeaderFooterValues.First Then Return If(header, HeaderFooterType.HeaderFirst, HeaderFooterType.FooterFirst)
                If kind = W.HeaderFooterValues.Even Then Return If(header, HeaderFooterType.HeaderEven, HeaderFooterType.FooterEven)
                Return If(header, HeaderFooterType.HeaderPrimary, HeaderFooterType.FooterPrimary)
            End Get
        End Property

        ''' <summary>The w:hdr or w:ftr element of the part that the reference names.</summary>
        Friend ReadOnly Property Root As OpenXmlCompositeElement
            Get
                Dim part As OpenXmlPart = Doc.Package.MainDocumentPart.GetPartById(Reference.Id.Value)
                If TypeOf part Is HeaderPart Then Return DirectCast(part, HeaderPart).Header
                Return DirectCast(part, FooterPart).Footer
            End Get
        End Property

        Public ReadOnly Property Paragraphs As List(Of Paragraph)
            Get
                Return Root.Descendants(Of W.Paragraph)().Select(Function(p) New Paragraph(p)).ToList()
            End Get
        End Property

        ''' <summary>Drops the reference, and the part too when no other reference names it.</summary>
        Public Overrides Sub Remove()
            Dim id As String = Reference.Id.Value
            Reference.Remove()
            If Not Doc.Body.Descendants(Of W.HeaderFooterReferenceType)().Any(Function(r) r.Id.Value = id) Then
                Doc.Package.MainDocumentPart.DeletePart(id)
            End If
        End Sub
    End Class

    Public Class Paragraph
        Inherits Node
        Friend ReadOnly Element As W.Paragraph

        Friend Sub New(ByVal element As W.Paragraph)
            Me.Element = element
        End Sub

        Public ReadOnly Property Range As Range
            Get
                Return New Range({Element})
            End Get
        End Property

        Public ReadOnly Property ParagraphFormat As ParagraphFormat
            Get
                Return New ParagraphFormat(Element)
            End Get
        End Property

        Public Overrides Sub Remove()
            Element.Remove()
        End Sub
    End Class

    Public Class Range
        Private ReadOnly Paragraphs As IList(Of W.Paragraph)

        Friend Sub New(ByVal paragraphs As IList(Of W.Paragraph))
            Me.Paragraphs = paragraphs
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return String.Concat(Paragraphs.Select(Function(p) Document.TextOf(p) & vbCr))
            End Get
        End Property

        ''' <summary>Replaces each occurrence within a paragraph, even across runs; returns the count.</summary>
        Public Function Replace(ByVal pattern As String, ByVal replacement As String, ByVal isMatchCase As Boolean, ByVal isWholeWord As Boolean) As Integer
            Dim count As Integer = 0
            If pattern = "" Then Return 0
            For Each para As W.Paragraph In Paragraphs
                Dim texts As List(Of W.Text) = para.Descendants(Of W.Text)().ToList()
                Dim start As Integer = 0
                Do
                    Dim whole As String = String.Concat(texts.Select(Function(t) t.Text))
                    Dim at As Integer = whole.IndexOf(pattern, start, If(isMatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
                    If at < 0 Then Exit Do
                    If isWholeWord AndAlso (IsWordChar(whole, at - 1) OrElse IsWordChar(whole, at + pattern.Length)) Then
                        start = at + 1
                        Continue Do
                    End If
                    ' Cuts the match out of every text it spans; the first one takes the replacement.
                    Dim offset As Integer = 0, left As Integer = pattern.Length, placed As Boolean = False
                    For Each t As W.Text In texts
                        Dim s As String = t.Text
                        If left > 0 AndAlso at < offset + s.Length Then
                            Dim from As Integer = Math.Max(at - offset, 0)
                            Dim n As Integer = Math.Min(s.Length - from, left)
                            t.Text = s.Substring(0, from) & If(placed, "", replacement) & s.Substring(from + n)
                            t.Space = SpaceProcessingModeValues.Preserve
                            placed = True
                            left -= n
                        End If
                        offset += s.Length
                    Next
                    start = at + replacement.Length
                    count += 1
                Loop
            Next
            Return count
        End Function

        Private Shared Function IsWordChar(ByVal s As String, ByVal i As Integer) As Boolean
            Return i >= 0 AndAlso i < s.Length AndAlso Char.IsLetterOrDigit(s(i))
        End Function
    End Class

    Public Class ParagraphFormat
        Private ReadOnly Element As W.Paragraph

        Friend Sub New(ByVal element As W.Paragraph)
            Me.Element = element
        End Sub

        Friend Function Props() As W.ParagraphProperties
            If Element.ParagraphProperties Is Nothing Then Element.ParagraphProperties = New W.ParagraphProperties()
            Return Element.ParagraphProperties
        End Function

        Public Property Alignment As ParagraphAlignment
            Get
                Dim jc As W.Justification = Element.ParagraphProperties?.Justification
                If jc Is Nothing OrElse jc.Val Is Nothing Then Return ParagraphAlignment.Left
                If jc.Val.Value = W.JustificationValues.Center Then Return ParagraphAlignment.Center
                If jc.Val.Value = W.JustificationValues.Right Or jc.Val.Value = W.JustificationValues.End Then Return ParagraphAlignment.Right
                ' A justified or distributed paragraph reads as Left in this stub. Aspose's
                ' ParagraphAlignment has its own Justify and Distributed values.
                Return ParagraphAlignment.Left
            End Get
            Set(ByVal value As ParagraphAlignment)
                Dim jc As W.JustificationValues = W.JustificationValues.Left
                If value = ParagraphAlignment.Center Then jc = W.JustificationValues.Center
                If value = ParagraphAlignment.Right Then jc = W.JustificationValues.Right
                Props().Justification = New W.Justification With {.Val = jc}
            End Set
        End Property

        ''' <summary>In points; any indent given in characters or as a hanging indent gives way.</summary>
        Public WriteOnly Property FirstLineIndent As Double
            Set(ByVal value As Double)
                Dim ind As W.Indentation = Props().Indentation
                If ind Is Nothing Then
                    ind = New W.Indentation()
                    Props().Indentation = ind
                End If
                ' Points become twips at 20 each, so 18 pt writes 360. A negative value goes into
                ' firstLine as it is. Aspose takes a negative FirstLineIndent as a hanging indent.
                ind.FirstLine = CStr(CInt(value * 20))
                ind.FirstLineChars = Nothing
                ind.Hanging = Nothing
                ind.HangingChars = Nothing
            End Set
        End Property

        Public ReadOnly Property Borders As BorderCollection
            Get
                Return New BorderCollection(Me)
            End Get
        End Property
    End Class

    Public Class BorderCollection
        Public ReadOnly Property Bottom As Border

        Friend Sub New(ByVal format As ParagraphFormat)
            Bottom = New Border(format)
        End Sub
    End Class

    ''' <summary>A paragraph's bottom border.</summary>
    Public Class Border
        Private ReadOnly Format As ParagraphFormat

        Friend Sub New(ByVal format As ParagraphFormat)
            Me.Format = format
        End Sub

        Private Function Element() As W.BottomBorder
            Dim pPr As W.ParagraphProperties = Format.Props()
            If pPr.ParagraphBorders Is Nothing Then pPr.ParagraphBorders = New W.ParagraphBorders()
            If pPr.ParagraphBorders.BottomBorder Is Nothing Then pPr.ParagraphBorders.BottomBorder = New W.BottomBorder With {.Val = W.BorderValues.Nil}
            Return pPr.ParagraphBorders.BottomBorder
        End Function

        Public WriteOnly Property Color As Drawing.Color
            Set(ByVal value As Drawing.Color)
                Element().Color = Render.Hex(value)
            End Set
        End Property

        Public WriteOnly Property LineStyle As LineStyle
            Set(ByVal value As LineStyle)
                If value = Global.Aspose.Words.LineStyle.None Then
                    Dim pBdr As W.ParagraphBorders = Format.Props().ParagraphBorders
                    If pBdr Is Nothing Then Return
                    pBdr.BottomBorder = Nothing
                    If Not pBdr.HasChildren Then pBdr.Remove()
                Else
                    Dim bottom As W.BottomBorder = Element()
                    bottom.Val = W.BorderValues.Single
                    bottom.Size = 4UI
                    bottom.Space = 1UI
                End If
            End Set
        End Property
    End Class

    ''' <summary>The character format that the builder gives the text it writes.</summary>
    Public Class Font
        Public Property Name As String
        Public Property Size As Double
        Public Property Bold As Boolean
        Public Property Italic As Boolean
        Public Property Underline As Underline
        Public Property StrikeThrough As Boolean
        Public Property Color As Drawing.Color
        Public Property Scaling As Integer = 100

        Friend Function RunProperties() As W.RunProperties
            Dim rPr As New W.RunProperties()
            If Not String.IsNullOrEmpty(Name) Then rPr.RunFonts = New W.RunFonts With {.Ascii = Name, .HighAnsi = Name, .EastAsia = Name, .ComplexScript = Name}
            If Bold Then rPr.Bold = New W.Bold()
            If Italic Then rPr.Italic = New W.Italic()
            If StrikeThrough Then rPr.Strike = New W.Strike()
            If Not Color.IsEmpty Then rPr.Color = New W.Color With {.Val = Render.Hex(Color)}
            If Scaling <> 100 Then rPr.CharacterScale = New W.CharacterScale With {.Val = Scaling}
            ' Sizes go in half-points, so 10.5 pt writes 21. A Size of 0 writes no size, so the
            ' text keeps the size it inherits. Aspose's builder Font instead starts out holding
            ' the formatting at the cursor.
            If Size > 0 Then rPr.FontSize = New W.FontSize With {.Val = CStr(CInt(Size * 2))}
            If Underline = Underline.Single Then rPr.Underline = New W.Underline With {.Val = W.UnderlineValues.Single}
            Return rPr
        End Function
    End Class

    ''' <summary>The first-page and odd/even settings of the builder's section.</summary>
    Public Class PageSetup
        Private ReadOnly Doc As Document
        Private ReadOnly Props As W.SectionProperties

        Friend Sub New(ByVal doc As Document, ByVal props As W.SectionProperties)
            Me.Doc = doc
            Me.Props = props
        End Sub

        Public WriteOnly Property DifferentFirstPageHeaderFooter As Boolean
            Set(ByVal value As Boolean)
                For Each old As W.TitlePage In Props.Elements(Of W.TitlePage)().ToList()
                    old.Remove()
                Next
                If value Then InsertInOrder(Props, New W.TitlePage(), "textDirection", "bidi", "rtlGutter", "docGrid", "printerSettings", "sectPrChange")
            End Set
        End Property

        ''' <summary>Word keeps this one in the document's settings, for every section.</summary>
        Public WriteOnly Property OddAndEvenPagesHeaderFooter As Boolean
            Set(ByVal value As Boolean)
                Dim part As DocumentSettingsPart = Doc.Package.MainDocumentPart.DocumentSettingsPart
                If part Is Nothing Then
                    part = Doc.Package.MainDocumentPart.AddNewPart(Of DocumentSettingsPart)()
                    part.Settings = New W.Settings()
                End If
                For Each old As W.EvenAndOddHeaders In part.Settings.Elements(Of W.EvenAndOddHeaders)().ToList()
                    old.Remove()
                Next
                If value Then InsertInOrder(part.Settings, New W.EvenAndOddHeaders(), "bookFoldRevPrinting", "bookFoldPrinting", "bookFoldPrintingSheets",
                    "drawingGridHorizontalSpacing", "drawingGridVerticalSpacing", "displayHorizontalDrawingGridEvery", "displayVerticalDrawingGridEvery",
                    "doNotUseMarginsForDrawingGridOrigin", "drawingGridHorizontalOrigin", "drawingGridVerticalOrigin", "doNotShadeFormData",
                    "noPunctuationKerning", "characterSpacingControl", "printTwoOnOne", "strictFirstAndLastChars", "noLineBreaksAfter",
                    "noLineBreaksBefore", "savePreviewPicture", "doNotValidateAgainstSchema", "saveInvalidXml", "ignoreMixedContent",
                    "alwaysShowPlaceholderText", "doNotDemarcateInvalidXml", "saveXmlDataOnly", "useXSLTWhenSaving", "saveThroughXslt",
                    "showXMLTags", "alwaysMergeEmptyNamespace", "updateFields", "hdrShapeDefaults", "footnotePr", "endnotePr", "compat",
                    "docVars", "rsids", "mathPr", "attachedSchema", "themeFontLang", "clrSchemeMapping", "doNotIncludeSubdocsInStats",
                    "doNotAutoCompressPictures", "forceUpgrade", "captions", "readModeInkLockDown", "smartTagType", "schemaLibrary",
                    "shapeDefaults", "doNotEmbedSmartTags", "decimalSymbol", "listSeparator")
            End Set
        End Property

        ''' <summary>Puts the element before the first child that the schema places after it.</summary>
        Private Shared Sub InsertInOrder(ByVal parent As OpenXmlElement, ByVal element As OpenXmlElement, ParamArray later() As String)
            Dim after As OpenXmlElement = parent.ChildElements.FirstOrDefault(Function(c) later.Contains(c.LocalName))
            If after Is Nothing Then parent.AppendChild(element) Else parent.InsertBefore(element, after)
        End Sub
    End Class

    ''' <summary>Writes into the document where it stands: first in the body, then in a header or footer.</summary>
    Public Class DocumentBuilder
        Public ReadOnly Property Document As Document
        Public ReadOnly Property Font As New Font
        Private Current As W.Paragraph
        Private ReadOnly CurrentSection As Section

        Public Sub New(ByVal doc As Document)
            Document = doc
            CurrentSection = doc.Sections(0)
        End Sub

        Private Function Here() As W.Paragraph
            If Current Is Nothing Then
                Current = Document.BodyParagraphs().FirstOrDefault()
                If Current Is Nothing Then Current = Document.Body.InsertAt(New W.Paragraph(), 0)
            End If
            Return Current
        End Function

        Public WriteOnly Property Bold As Boolean
            Set(ByVal value As Boolean)
                Font.Bold = value
            End Set
        End Property

        Public WriteOnly Property Italic As Boolean
            Set(ByVal value As Boolean)
                Font.Italic = value
            End Set
        End Property

        Public WriteOnly Property Underline As Underline
            Set(ByVal value As Underline)
                Font.Underline = value
            End Set
        End Property

        Public ReadOnly Property ParagraphFormat As ParagraphFormat
            Get
                Return New ParagraphFormat(Here())
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(Document, CurrentSection.Props)
            End Get
        End Property

        Public ReadOnly Property CurrentParagraph As Paragraph
            Get
                Return New Paragraph(Here())
            End Get
        End Property

        ''' <summary>Moves into the section's header or footer of that type, adding it when missing.</summary>
        Public Sub MoveToHeaderFooter(ByVal type As HeaderFooterType)
            Dim headFoot As HeaderFooter = CurrentSection.HeadersFooters.FirstOrDefault(Function(h) h.HeaderFooterType = type)
            If headFoot Is Nothing Then headFoot = CurrentSection.HeadersFooters.Add(type)
            Dim root As OpenXmlCompositeElement = headFoot.Root
            ' The builder lands on the header's or footer's first paragraph. Write then appends at
            ' that paragraph's end. Aspose moves the cursor to the start of the header or footer,
            ' so its Write puts text before anything already there.
            Current = root.Elements(Of W.Paragraph)().FirstOrDefault()
            If Current Is Nothing Then Current = root.AppendChild(New W.Paragraph())
        End Sub

        ''' <summary>Moves to the body's paragraph of that index.</summary>
        Public Sub MoveToParagraph(ByVal paragraphIndex As Integer, ByVal characterIndex As Integer)
            ' characterIndex is ignored, and Write here always appends at the paragraph's end.
            ' Aspose takes 0 as the paragraph's start and -1 as its end. A paragraphIndex outside
            ' the body's paragraph list throws from the list indexer.
            Current = Document.BodyParagraphs()(paragraphIndex)
        End Sub

        Public Sub Write(ByVal text As String)
            ' Adds one run at the end of the current paragraph, formatted by the builder's Font as
            ' it stands at this call. Aspose inserts at the cursor. A new Aspose builder's cursor
            ' starts at the beginning of the document, so its first Write lands before the first
            ' paragraph's text, not after it.
            Here().AppendChild(New W.Run(Font.RunProperties(), New W.Text(text) With {.Space = SpaceProcessingModeValues.Preserve}))
        End Sub
    End Class

End Namespace

Namespace Aspose.Words.Saving

    Public Class ImageSaveOptions
        Friend ReadOnly Format As SaveFormat
        Public Property PageIndex As Integer

        Public Sub New(ByVal saveFormat As SaveFormat)
            Format = saveFormat
        End Sub
    End Class

End Namespace
