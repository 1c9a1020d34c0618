' Batch-processes the files listed in ListBox1 with one operation picked by option buttons. Header
' and footer insertion is done here with Aspose.Words, renaming is done inline, and the other
' operations are handed to routines such as DocToPdf, DelToEnd or GetPdfDocInfos. Files reach the
' list from a file picker or from a recursive folder scan that filters by extension, and Fi tracks
' how many are listed. BCmdDo_Click walks the list, splits each path into folder, base name and
' extension, and passes extensions outside the doc/pdf/xls/pp/po family through a hidden Word
' instance into a shared Tmp.doc before dispatching. Failures accumulate in FailNum and FailFiles,
' which AddHeadFoots also updates, and a summary follows the run. BStop_Click sets Abort, and the
' loop reads it between files because Application.DoEvents lets the click be handled during the
' run.
Imports System.IO
Imports Aspose.Words
Imports System.ComponentModel
Imports System.Drawing.Text
Imports Aspose.Words.Drawing
Imports CyveNix.SubMain
Imports System.Runtime.InteropServices

Public Class Form1
    ''' <summary>
    ''' Set to True only by BStop_Click after the user confirms, and reset to False at the start of
    ''' each BCmdDo_Click run. The loop tests it before each file, so the file in progress when Stop
    ''' is pressed still finishes.
    ''' </summary>
    Private Abort As Boolean '终止可能要执行的代码
    Private Declare Function MakeSureDirectoryPathExists Lib "imagehlp.dll " (ByVal DirPath As String) As Long
    Private Declare Function PathFileExists Lib "shlwapi" Alias "PathFileExistsA" (ByVal pszPath As String) As Long
    ''' <summary>
    ''' Fi rises with every file added by BCmdAdd_Click or SearchFile and falls by one on a
    ''' double-click removal. It returns to zero only when the list is cleared by right-click. Fir
    ''' is how many list entries one run processes: it is taken from the list count and capped at 10
    ''' unless VLD is True.
    ''' </summary>
    Dim Fi As Long, Fir As Long
    ''' <summary>
    ''' Stores the chosen folder with one separator in LDir and derives OutPath by adding a
    ''' backslash. For a pick of C:\Out, LDir becomes C:\Out\ and OutPath becomes C:\Out\\. On a
    ''' cancelled dialog LDir keeps its old text and OutPath is rebuilt from it.
    ''' </summary>
    Private Sub BOutDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOutDir.Click
        FD.ShowNewFolderButton = True
        On Error Resume Next
        If FD.ShowDialog() = DialogResult.OK Then LDir.Text = FD.SelectedPath & Path.DirectorySeparatorChar
        OutPath = LDir.Text & "\"
    End Sub

    ''' <summary>
    ''' Copies Index.htm and then Index.html onto Over.txt, with both paths built from
    ''' Application.ExecutablePath. Each copy has its own error skip, so a missing source for one
    ''' stops neither the other copy nor the closing of the form.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        FileCopy(Application.ExecutablePath & "\Index.htm", Application.ExecutablePath & "\Over.txt")
        On Error Resume Next
        FileCopy(Application.ExecutablePath & "\Index.html", Application.ExecutablePath & "\Over.txt")

    End Sub


    ''' <summary>
    ''' Adds header and/or footer text to one document and saves it to OutFile. When document is
    ''' Nothing, sFile is loaded and a builder is made for it. A caller that passes a document must
    ''' also pass its builder, because the builder is created only in the loading branch. Existing
    ''' stories of the kind being added are removed, the text is written into the six header and
    ''' footer stories of the builder's current section, first paragraphs are aligned and bordered,
    ''' and the result is saved.
    ''' </summary>
    Private Function AddHeadFoots(ByVal sFile As String, Optional OutFile As String = "", Optional ByRef document As Document = Nothing, Optional ByRef builder As DocumentBuilder = Nothing)
        ''''''先分别取各值避免临时变化
        Dim DefFont As Aspose.Words.Font
        Dim FontShape As Integer '字符形态
        ' FontShape follows CmbFontShape: 0 is regular, 1 bold, 2 italic, and any other index bold
        ' italic.
        FontShape = CmbFontShape.SelectedIndex
        Dim HPos, FPos As Integer '页眉页脚位置
        ' HPos and FPos choose paragraph alignment later: 0 is left, 1 centre, and anything else
        ' right. Form1_Load starts them at 1 for headers and 2 for footers.
        HPos = CmbPosH.SelectedIndex
        FPos = CmbPosF.SelectedIndex
        Dim SHeader As String = THeader.Text '页眉
        Dim SFooter As String = TFooter.Text '页脚

        If document Is Nothing Then
            '创建文档对象，载入文档文件
            On Error Resume Next
            document = New Document(sFile)
            ' A load failure is counted and returns False. Every other path falls through without an
            ' explicit return value.
            If Err.Number <> 0 Then FailNum = FailNum + 1 : FailFiles = FailFiles & sFile & vbCrLf : Return False
            builder = New DocumentBuilder(document)
            '设置页眉页脚内容
        End If
        On Error Resume Next
        ' Unprotect lifts editing protection before any header or footer is changed. From the On
        ' Error Resume Next above onward, any failing statement is skipped silently. A header
        ' paragraph that cannot be reached is therefore left unformatted instead of stopping the
        ' method.
        document.Unprotect()
        '删除所有页眉页脚
        If RAddHeaders.Checked Then
            For Each sec As Section In document.Sections
                ' ToArray takes a copy, so Remove can be called on nodes without changing the
                ' collection being enumerated. In header-only mode the three header kinds are
                ' removed and footers stay as they were.
                For Each HeaderFooter As HeaderFooter In sec.HeadersFooters.ToArray()
                    If HeaderFooter.HeaderFooterType = HeaderFooterType.HeaderPrimary Or HeaderFooter.HeaderFooterType = HeaderFooterType.HeaderFirst Or HeaderFooter.HeaderFooterType = HeaderFooterType.HeaderEven Then
                        HeaderFooter.Remove()
                    End If
                Next
            Next
        ElseIf RAddFooters.Checked Then
            For Each sec As Section In document.Sections
                ' Footer-only mode mirrors the header branch: the three footer kinds are removed
                ' and headers are kept.
                For Each HeaderFooter As HeaderFooter In sec.HeadersFooters.ToArray()
                    If HeaderFooter.HeaderFooterType = HeaderFooterType.FooterPrimary Or HeaderFooter.HeaderFooterType = HeaderFooterType.FooterFirst Or HeaderFooter.HeaderFooterType = HeaderFooterType.FooterEven Then
                        HeaderFooter.Remove()
                    End If
                Next
            Next
        Else
            For Each sec As Section In document.Sections
                ' When both kinds are being added, every header and footer of every section is
                ' cleared. DoEvents keeps the form responsive on documents with many sections.
                sec.HeadersFooters.Clear()
                Application.DoEvents()
            Next
        End If

        Dim ScaleW As Integer '间距缩进
        ' Font.Scaling is a percentage of normal character width, so 33 draws the text at a third
        ' of its width. It is applied only while ChCompSpace is checked; otherwise the builder's
        ' own scaling is left as it is.
        ScaleW = 33

        If ChCompSpace.Checked Then builder.Font.Scaling = ScaleW
        ' NFontsize.Value is in points: dividing by 72 gives inches and InchToPoint converts back.
        ' For example, 10.5 becomes about 0.1458 inch and returns as 10.5 points.
        builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))
        ' Sets the formatting on the builder in the body. Each of the six header and footer blocks
        ' below repeats the full set, so a formatting change has to be made in all seven places to
        ' stay consistent.
        If FontShape = 0 Then   '常规
            builder.Bold = False
            builder.Italic = False
            builder.Underline = Underline.None
            builder.Font.StrikeThrough = False
        ElseIf FontShape = 1 Then
            builder.Bold = True
            builder.Italic = False
            builder.Underline = Underline.None
            DefFont.StrikeThrough = False
        ElseIf FontShape = 2 Then
            builder.Bold = False
            builder.Italic = True
            builder.Underline = Underline.None
            builder.Font.StrikeThrough = False
        Else
            builder.Bold = True
            builder.Italic = True
            builder.Underline = Underline.None
            builder.Font.StrikeThrough = False
        End If
        ' The shape branches always clear underline and strikethrough, so these two checkboxes
        ' alone decide whether text is underlined or struck through.
        If ChU.Checked Then
            builder.Underline = Underline.Single
        Else
            builder.Underline = Underline.None
        End If
        If ChDel.Checked Then
            builder.Font.StrikeThrough = True
        Else
            builder.Font.StrikeThrough = False
        End If
        ' Starts without a bottom border; header rules are added afterwards on the written
        ' paragraphs in the styling pass.
        builder.ParagraphFormat.Borders.Bottom.LineStyle = LineStyle.None
        ' The swatch's BackColor holds the text colour chosen in LColor_Click.
        builder.Font.Color = LColor.BackColor
        builder.Font.Name = CmbFontname.Text
        DefFont = builder.Font
        ' Both page-setup flags apply to the builder's current section. When
        ' DifferentFirstPageHeaderFooter is True, the HeaderFirst and FooterFirst text is used on
        ' page one; when it is False, those stories are still written but page one uses the
        ' primary ones.
        If ChNoFirst.Checked Then
            builder.PageSetup.DifferentFirstPageHeaderFooter = True
        Else
            builder.PageSetup.DifferentFirstPageHeaderFooter = False
        End If
        ' When OddAndEvenPagesHeaderFooter is True, even pages use HeaderEven and FooterEven and
        ' odd pages use the primary stories.
        If ChNoSame.Checked Then
            builder.PageSetup.OddAndEvenPagesHeaderFooter = True
        Else
            builder.PageSetup.OddAndEvenPagesHeaderFooter = False
        End If

        '增加页眉页脚内容
        Dim AddMode As Integer '增加页眉1，增加页脚2，全增加0
        If RAddHeaders.Checked Then
            AddMode = 1
        ElseIf RAddFooters.Checked Then
            AddMode = 2
        Else
            AddMode = 0
        End If
        ' MoveToHeaderFooter places the cursor in that story of the current section and creates
        ' the story if it does not exist. All six moves run whatever AddMode is, so a story
        ' skipped for writing can still be created empty.
        builder.MoveToHeaderFooter(HeaderFooterType.HeaderFirst)
        builder.Font.Color = LColor.BackColor
        ' AddMode is 1 for headers only, 2 for footers only and 0 for both. Headers are written
        ' unless AddMode is 2, and footers are written unless AddMode is 1.
        If AddMode <> 2 Then
            ' Re-applies size, font, scaling and shape inside this story before writing; the same
            ' block follows each of the other five moves.
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))
            builder.Font.Name = CmbFontname.Text
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))
            If ChCompSpace.Checked Then builder.Font.Scaling = ScaleW
            If FontShape = 0 Then   '常规
                builder.Font.Bold = False
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 1 Then
                builder.Font.Bold = True
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 2 Then
                builder.Font.Bold = False
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            Else
                builder.Font.Bold = True
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            End If
            If ChU.Checked Then
                builder.Font.Underline = Underline.Single
            Else
                builder.Font.Underline = Underline.None
            End If
            If ChDel.Checked Then
                builder.Font.StrikeThrough = True
            Else
                builder.Font.StrikeThrough = False
            End If
            ' Write appends SHeader at the cursor. THeader_Validating replaces blank text with a
            ' default, so an empty header is written only if that check never ran.
            builder.Write(SHeader)
        End If
        ' Primary header, used on pages not covered by the first-page or even-page stories. The
        ' same SHeader goes into all three header kinds.
        builder.MoveToHeaderFooter(HeaderFooterType.HeaderPrimary)
        builder.Font.Color = LColor.BackColor

        If AddMode <> 2 Then
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))
            builder.Font.Name = CmbFontname.Text
            If ChCompSpace.Checked Then builder.Font.Scaling = ScaleW
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))

            If FontShape = 0 Then   '常规
                builder.Font.Bold = False
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 1 Then
                builder.Font.Bold = True
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 2 Then
                builder.Font.Bold = False
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            Else
                builder.Font.Bold = True
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            End If
            If ChU.Checked Then
                builder.Font.Underline = Underline.Single
            Else
                builder.Font.Underline = Underline.None
            End If
            If ChDel.Checked Then
                builder.Font.StrikeThrough = True
            Else
                builder.Font.StrikeThrough = False
            End If
            builder.Write(SHeader)
        End If
        ' Even-page header, shown only when OddAndEvenPagesHeaderFooter was set above.
        builder.MoveToHeaderFooter(HeaderFooterType.HeaderEven)
        If AddMode <> 2 Then
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))
            builder.Font.Name = CmbFontname.Text
            If ChCompSpace.Checked Then builder.Font.Scaling = ScaleW
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))

            If FontShape = 0 Then   '常规
                builder.Font.Bold = False
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 1 Then
                builder.Font.Bold = True
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 2 Then
                builder.Font.Bold = False
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            Else
                builder.Font.Bold = True
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            End If

            If ChU.Checked Then builder.Font.Underline = Underline.Single Else builder.Font.Underline = Underline.None
            If ChDel.Checked Then builder.Font.StrikeThrough = True Else builder.Font.StrikeThrough = False
            builder.Write(SHeader)
        End If

        ' Footers follow the same pattern with SFooter and are skipped only when AddMode is 1.
        builder.MoveToHeaderFooter(HeaderFooterType.FooterFirst)
        builder.Font.Color = LColor.BackColor
        If AddMode <> 1 Then
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))
            builder.Font.Name = CmbFontname.Text
            If ChCompSpace.Checked Then builder.Font.Scaling = ScaleW
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))

            If FontShape = 0 Then   '常规
                builder.Font.Bold = False
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 1 Then
                builder.Font.Bold = True
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 2 Then
                builder.Font.Bold = False
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            Else
                builder.Font.Bold = True
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            End If

            If ChU.Checked Then
                builder.Font.Underline = Underline.Single
            Else
                builder.Font.Underline = Underline.None
            End If
            If ChDel.Checked Then
                builder.Font.StrikeThrough = True
            Else
                builder.Font.StrikeThrough = False
            End If
            builder.Write(SFooter)
        End If
        ' Primary footer, used on pages that the first-page and even-page footers do not cover.
        builder.MoveToHeaderFooter(HeaderFooterType.FooterPrimary)
        builder.Font.Color = LColor.BackColor
        If AddMode <> 1 Then
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))

            builder.Font.Name = CmbFontname.Text
            If ChCompSpace.Checked Then builder.Font.Scaling = ScaleW
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))

            If FontShape = 0 Then   '常规
                builder.Font.Bold = False
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 1 Then
                builder.Font.Bold = True
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 2 Then
                builder.Font.Bold = False
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            Else
                builder.Font.Bold = True
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            End If
            If ChU.Checked Then
                builder.Font.Underline = Underline.Single
            Else
                builder.Font.Underline = Underline.None
            End If
            If ChDel.Checked Then
                builder.Font.StrikeThrough = True
            Else
                builder.Font.StrikeThrough = False
            End If
            builder.Write(SFooter)
        End If
        ' Even-page footer, effective only when odd and even pages differ.
        builder.MoveToHeaderFooter(HeaderFooterType.FooterEven)
        If AddMode <> 1 Then
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))
            builder.Font.Name = CmbFontname.Text
            If ChCompSpace.Checked Then builder.Font.Scaling = ScaleW
            builder.Font.Size = ConvertUtil.InchToPoint(Convert.ToDouble(NFontsize.Value / 72))

            If FontShape = 0 Then   '常规
                builder.Font.Bold = False
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 1 Then
                builder.Font.Bold = True
                builder.Font.Italic = False
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            ElseIf FontShape = 2 Then
                builder.Font.Bold = False
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            Else
                builder.Font.Bold = True
                builder.Font.Italic = True
                builder.Font.Underline = Underline.None
                builder.Font.StrikeThrough = False
            End If
            If ChU.Checked Then
                builder.Font.Underline = Underline.Single
            Else
                builder.Font.Underline = Underline.None
            End If
            If ChDel.Checked Then
                builder.Font.StrikeThrough = True
            Else
                builder.Font.StrikeThrough = False
            End If
            builder.Write(SFooter)
        End If
        ' Styling pass over every section of the document, touching only the first paragraph of
        ' each header or footer. A story with no paragraph makes Paragraphs(0) fail, and the
        ' active error skip passes over it.
        If RAddHeaders.Checked Then
            For Each sec As Section In document.Sections
                For Each HeaderFooter As HeaderFooter In sec.HeadersFooters
                    If HeaderFooter.HeaderFooterType = HeaderFooterType.HeaderPrimary Or HeaderFooter.HeaderFooterType = HeaderFooterType.HeaderFirst Or HeaderFooter.HeaderFooterType = HeaderFooterType.HeaderEven Then
                        ' Headers get a single black rule under their first paragraph, replacing
                        ' the LineStyle.None that the builder gave them while writing.
                        HeaderFooter.Paragraphs(0).ParagraphFormat.Borders.Bottom.Color = Color.Black
                        HeaderFooter.Paragraphs(0).ParagraphFormat.Borders.Bottom.LineStyle = LineStyle.Single
                        ' For example, the default HPos of 1 centres the header.
                        If HPos = 0 Then
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Left
                        ElseIf HPos = 1 Then
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Center
                        Else
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Right
                        End If
                    End If
                Next
            Next
        ElseIf RAddFooters.Checked Then
            For Each sec As Section In document.Sections
                For Each HeaderFooter As HeaderFooter In sec.HeadersFooters
                    If HeaderFooter.HeaderFooterType = HeaderFooterType.FooterPrimary Or HeaderFooter.HeaderFooterType = HeaderFooterType.FooterFirst Or HeaderFooter.HeaderFooterType = HeaderFooterType.FooterEven Then
                        ' Footers get alignment only and no rule; the default FPos of 2 aligns
                        ' them right.
                        If FPos = 0 Then
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Left
                        ElseIf FPos = 1 Then
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Center
                        Else
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Right
                        End If
                    End If
                Next
            Next
        Else
            ' Both-mode runs the header pass and then the footer pass, so headers get a rule and
            ' each kind gets its own alignment.
            For Each sec As Section In document.Sections
                For Each HeaderFooter As HeaderFooter In sec.HeadersFooters
                    If HeaderFooter.HeaderFooterType = HeaderFooterType.HeaderPrimary Or HeaderFooter.HeaderFooterType = HeaderFooterType.HeaderFirst Or HeaderFooter.HeaderFooterType = HeaderFooterType.HeaderEven Then
                        HeaderFooter.Paragraphs(0).ParagraphFormat.Borders.Bottom.Color = Color.Black
                        HeaderFooter.Paragraphs(0).ParagraphFormat.Borders.Bottom.LineStyle = LineStyle.Single

                        If HPos = 0 Then
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Left
                        ElseIf HPos = 1 Then
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Center
                        Else
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Right
                        End If
                    End If
                Next
            Next

            For Each sec As Section In document.Sections
                For Each HeaderFooter As HeaderFooter In sec.HeadersFooters
                    If HeaderFooter.HeaderFooterType = HeaderFooterType.FooterPrimary Or HeaderFooter.HeaderFooterType = HeaderFooterType.FooterFirst Or HeaderFooter.HeaderFooterType = HeaderFooterType.FooterEven Then
                        If FPos = 0 Then
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Left
                        ElseIf FPos = 1 Then
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Center
                        Else
                            HeaderFooter.Paragraphs(0).ParagraphFormat.Alignment = ParagraphAlignment.Right
                        End If
                    End If
                Next
            Next
        End If

        ' A failed save is counted as a failure of sFile.
        On Error Resume Next
        ' The On Error Resume Next just before this line resets Err, so only an error raised by
        ' Save itself is counted, not one skipped earlier in the method. An OutFile equal to sFile
        ' overwrites the source.
        document.Save(OutFile)
        If Err.Number <> 0 Then FailNum = FailNum + 1 : FailFiles = FailFiles & sFile & vbCrLf

    End Function
    ''' <summary>
    ''' Reads DocOver from the program's registry settings through GetSetting; only the text True
    ''' sets VLD. The value is written back empty at once, so it affects this launch only.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ts As String = GetSetting("FilesBatRename", "Default", "DocOver", "")
        If ts = "True" Then
            VLD = True
        End If
        SaveSetting("FilesBatRename", "Default", "DocOver", "")

        '''''''''''''''''''''''''''''''获取系统安装的字符列表'''''''''''''''''''''''''''''''''''''''''''''
        Dim DriveStr As String = Path.GetPathRoot(Application.ExecutablePath)
        ' The default output folder sits at the root of the drive the executable runs from and is
        ' created when absent. LDir shows it with a trailing backslash, which the output paths in
        ' BCmdDo_Click rely on when they append a base name directly.
        If Not Directory.Exists(DriveStr & "文档转换输出") Then
            Directory.CreateDirectory(DriveStr & "文档转换输出\")
        End If
        LDir.Text = DriveStr & "文档转换输出\"
        Dim i, n As Integer
        Dim MyFont As System.Drawing.FontFamily()
        Dim collFonts As InstalledFontCollection
        ' Fills CmbFontname with installed font family names in the order the collection returns
        ' them. BeginUpdate and EndUpdate keep the list from redrawing per item. Afterwards the
        ' first font is selected, shape is set to regular, the header position to centre and the
        ' footer position to right.
        collFonts = New InstalledFontCollection
        MyFont = collFonts.Families
        n = MyFont.Length

        CmbFontname.BeginUpdate()
        For i = 0 To n - 1
            CmbFontname.Items.Add(MyFont(i).Name)
        Next
        CmbFontname.EndUpdate()
        CmbFontname.SelectedIndex = 0
        CmbFontShape.SelectedIndex = 0
        CmbPosH.SelectedIndex = 1
        CmbPosF.SelectedIndex = 2
    End Sub

    Private Sub BCmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCmdAdd.Click
        ' The picker accepts PDF only in the page-statistics mode; every other mode offers the
        ' same list without it.
        If RBSavePages.Checked Then
            FO.Filter = "Word,Pdf,txt,html,asp等|*.doc;*.docx;*.docm;*.txt;*.html;*.htm;*.asp;*.mshtml;*.aspx;*.ini;*.xml;*.ass;*.srt;*.c;*.h;*.cpp;*.pdf"
        Else
            FO.Filter = "Word,txt,html,asp等|*.doc;*.docx;*.docm;*.txt;*.html;*.htm;*.asp;*.mshtml;*.aspx;*.ini;*.xml;*.ass;*.srt;*.c;*.h;*.cpp"
        End If
        If FO.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The button stays disabled while files are added, because DoEvents in the loop could
        ' otherwise let it be clicked again partway through.
        BCmdAdd.Enabled = False
        Dim strFile As String
        ' Files are appended without a duplicate check, so a file picked twice is listed, counted
        ' in Fi and processed twice.
        For Each strFile In FO.FileNames
            ListBox1.Items.Add(strFile)
            Fi += 1
            LN.Text = "文件数：" & Fi
            Application.DoEvents()
        Next
        MsgBox("文件添加完毕！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "消息")
        ' The run button turns green and becomes usable once the list holds at least one file.
        If ListBox1.Items.Count <> 0 Then
            BCmdDo.BackColor = Color.Green
            BCmdDo.Enabled = True
        End If
        BCmdAdd.Enabled = True
    End Sub

    Private Sub BCmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCmdRead.Click
        BCmdRead.Enabled = False
        ' This filter is not shown in a dialog here: SearchFile reads it as text to decide which
        ' files to keep. Rename mode accepts all files.
        If RRename.Checked Then
            FO.Filter = " 所有文件|*.*"
        ElseIf RBSavePages.Checked Then
            FO.Filter = "Word,Pdf,txt,html,asp等|*.doc;*.docx;*.docm;*.txt;*.html;*.htm;*.asp;*.mshtml;*.aspx;*.ini;*.xml;*.ass;*.srt;*.c;*.h;*.cpp;*.pdf"
        Else
            FO.Filter = "Word,txt,html,asp等|*.doc;*.docx;*.docm;*.txt;*.html;*.htm;*.asp;*.mshtml;*.aspx;*.ini;*.xml;*.ass;*.srt;*.c;*.h;*.cpp"
        End If
        ' Scans the folder typed in LIn. During the scan SearchFile writes progress into the title
        ' after Me.Tag, and the title is restored at the end.
        SearchFile(LIn.Text)

        If ListBox1.Items.Count <> 0 Then
            BCmdDo.BackColor = Color.Green
            BCmdDo.Enabled = True
        End If
        MsgBox("文件读取完毕！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "消息")
        BCmdRead.Enabled = True
        Me.Text = Me.Tag
    End Sub
    Function Fllst(ByVal Pth As String)
    End Function
    ''' <summary>
    ''' Adds matching files from folder to ListBox1 and, when ChSub is checked, repeats for each
    ''' subfolder depth-first, taking a folder's files before its subfolders. It always returns an
    ''' empty string, including when the folder does not exist. Each file's extension becomes a
    ''' pattern such as *.docx that is looked up in FO.Filter.
    ''' </summary>
    Function SearchFile(ByVal folder As String)
        Dim ExtPattern As String
        Dim Files, Dirs As String()
        Dim Fl As Long
        If Not Directory.Exists(folder) Then Return String.Empty
        '设置限制格式
        Files = Directory.GetFiles(folder)
        For i As Integer = 0 To Files.GetUpperBound(0)
            ExtPattern = ""
            ' Fl is the position of the last dot in the whole path, so D:\a\Report.DOCX gives the
            ' pattern *.docx, which occurs in the filter and is kept. A file without a dot gets Fl
            ' 0, Mid then fails and sets Err, so the file is rejected unless renaming. A dot only
            ' in a folder name yields a pattern containing a backslash, which does not match.
            Fl = InStrRev(Files(i), ".")
            ' On Error Resume Next runs again on every pass and resets Err each time, so one
            ' file's failure cannot reject the next.
            On Error Resume Next    '遇到错误，转到下一个循环。
            ExtPattern = "*" & Mid(Files(i), CInt(Fl)).ToLower
            ' The match is a substring search in the filter text, and rename mode adds every file
            ' regardless. Files that fail the test fall into the empty Then branch and are not
            ' added.
            If Not ((InStr(FO.Filter, ExtPattern) > 0 And Err.Number = 0) Or RRename.Checked) Then
            Else
                Fi += 1
                Me.Text = Me.Tag & "   " & "正在加载文件中，请稍候..." & Fi
                LN.Text = "文件数：" & Fi
                ListBox1.Items.Add(Files(i))
            End If
            Application.DoEvents()

        Next
        ' Without ChSub only the top folder's files are taken.
        If Not ChSub.Checked Then Return String.Empty
        '======================================================================================
        Dirs = Directory.GetDirectories(folder) '取得文件夹

        For i As Integer = 0 To Dirs.GetUpperBound(0) '查找所有的子文件夹
            ' Each recursive call adds to the same list and counter, so nested folders of any
            ' depth end up in one flat list.
            SearchFile(Dirs(i)) '执行本过程:再查找下一个
            Application.DoEvents()
        Next
        Return String.Empty
    End Function


    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        ' Removes only the selected entry and lowers Fi by one. An emptied list disables the run
        ' button and turns it fuchsia.
        If ListBox1.SelectedIndex <> -1 Then
            ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
            Fi -= 1
            LN.Text = "文件数：" & Fi
            If ListBox1.Items.Count = 0 Then
                BCmdDo.Enabled = False
                BCmdDo.BackColor = Color.Fuchsia
                BCmdDo.Enabled = False
            End If

        End If
    End Sub

    '清空列表
    Private Sub ListBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseUp
        ' Items.Count is used as a Boolean, so any non-zero count with the right button asks for
        ' confirmation, with No as the default button. Clearing resets Fi to zero so later counts
        ' start over.
        If e.Button = MouseButtons.Right And ListBox1.Items.Count Then
            Dim pp As MsgBoxResult
            pp = MsgBox("确定清空文件列表", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "消息")
            If pp = MsgBoxResult.Yes Then
                ListBox1.Items.Clear()
                LN.Text = "文件数：0"
                Fi = 0
                BCmdDo.Enabled = False
                BCmdDo.Enabled = False
                BCmdDo.BackColor = Color.Fuchsia
            End If
        End If
    End Sub

    Private Sub BCmdIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCmdIn.Click
        FD.ShowNewFolderButton = False
        On Error Resume Next
        ' The ShowDialog result is not checked, so after Cancel LIn receives whatever path the
        ' dialog last held.
        FD.ShowDialog()
        LIn.Text = FD.SelectedPath
    End Sub
    ''' <summary>
    ''' Runs the chosen operation over the first Fir entries of ListBox1. Counters are reset, inputs
    ''' are disabled and Stop is shown. Each path is split into folder, base name and extension,
    ''' converted through Word when its extension is outside the handled family, and handed to the
    ''' routine for the selected option. A summary message, an optional failure list and Word
    ''' shutdown follow, and the controls are restored at lfF.
    ''' </summary>
    Private Sub BCmdDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCmdDo.Click
        Dim sExt As String = "", iii As Double
        Dim sTmp As String
        Abort = False
        FailFiles = ""
        FailNum = 0
        Dim Aborted As Boolean, oWord As Object, oDoc As Object, Sj As Long
        Dim TJ, BaseName As String, Fl As Long
        Dim WordStarted As Boolean
        Dim Hsw As Integer
        DelTxt = False
        OutPath = LDir.Text & "\"
        ' Without VLD only the first ten entries are processed: with 25 listed, Fir becomes 10 and
        ' items 0 to 9 run.
        Fir = ListBox1.Items.Count
        If Not VLD Then
            If Fir > 10 Then Fir = 10
        End If
        BCmdDo.Enabled = False
        ListBox1.Enabled = False
        ' Me.Tag keeps the plain window title so per-file progress can be appended to it and the
        ' title restored at the end.
        Me.Tag = Me.Text
        ' TC starts at 0 for this run; its value is shown in the statistics message after the
        ' loop.
        TC = 0
        GroupBox1.Enabled = False
        BCmdAdd.Enabled = False
        BCmdRead.Enabled = False
        BOutDir.Enabled = False
        If RBSavePages.Checked Then
            ' Once this or any later On Error Resume Next has run, it stays in force for the rest
            ' of the procedure. From then on, failing statements in the loop are skipped instead
            ' of ending the run. Here it lets Kill pass when the old statistics file is absent.
            On Error Resume Next
            Kill(LDir.Text & "\文档信息统计列表.xls")
        End If
        BStop.Enabled = True
        BStop.Visible = True

        Dim tFile As String
        Dim tFiles, iName As String
        Dim SrcDir As String = ""
        ChSituSave.Enabled = False
        ' iii counts loop passes begun, including the pass on which Abort is noticed, and the
        ' aborted summary subtracts FailNum from it. If Stop takes effect as the fifth pass begins
        ' and one file has failed, iii is 5 and the message reports 4.
        For i As Long = 0 To Fir - 1
            iii = iii + 1
            If Abort Then
                Aborted = True
                Exit For
            Else
                ' Selecting the entry highlights the file in progress.
                ListBox1.SelectedIndex = i
                Me.Text = Me.Tag & "   " & "正在处理..." & i + 1 & "/" & Fir

                tFiles = ListBox1.Items.Item(i)
                ' SrcDir is the source folder, including its trailing backslash, used when saving
                ' next to the original.
                If ChSituSave.Checked Then
                    ' Sj is the last separator's position, and Left keeps everything up to and
                    ' including it.
                    Sj = InStrRev(tFiles, Path.DirectorySeparatorChar)
                    SrcDir = Strings.Left(tFiles, Sj)
                End If
                ' Splits the path into its parts. For example, "D:\a\report.docx" gives BaseName
                ' "report.docx", then MyName "report", sExt "docx", and BaseName "report".
                Sj = InStrRev(tFiles, Path.DirectorySeparatorChar)
                BaseName = Mid(tFiles, Sj + 1)
                Sj = InStrRev(BaseName, ".")
                If Sj = 0 Then Sj = Len(BaseName) + 1
                ' MyName names the per-file image folder and BaseName is used for output names. A
                ' name with no dot gets Sj one past its end, so both are the whole name and sExt
                ' is empty.
                MyName = Strings.Left(BaseName, Sj - 1)
                sExt = Mid(BaseName, Sj + 1).ToLower
                BaseName = Strings.Left(BaseName, Sj - 1)

                If RRename.Checked Then
                    ' Renaming drops the last character before the extension. For
                    ' D:\a\report1.txt, iName is report1.txt, TJ is D:\a\, the dot is at 8, sTmp
                    ' is .txt and Left(iName, 6) is report, giving D:\a\report.txt. A name without
                    ' a dot loses its last character. Rename errors, such as an existing target
                    ' name, are skipped without counting as failures.
                    Sj = InStrRev(ListBox1.Items.Item(i), "\")
                    iName = Mid(ListBox1.Items.Item(i), (Sj + 1))
                    TJ = Strings.Left(ListBox1.Items.Item(i), Sj)
                    Sj = InStrRev(iName, ".")
                    If Sj = 0 Then Sj = Len(iName) + 1
                    sTmp = Mid(iName, Sj)
                    iName = Strings.Left(iName, Sj - 2)
                    iName = TJ & iName & sTmp
                    On Error Resume Next
                    Rename(ListBox1.Items.Item(i), iName)
                ElseIf (InStr(sExt, "doc") = 0 And InStr(sExt, "pdf") = 0 And InStr(sExt, "xls") = 0 And InStr(sExt, "pp") = 0 And InStr(sExt, "po") = 0) Then
                    ' 不是DOC格式
                    On Error Resume Next
                    ' One Word instance is created on first need and reused for the rest of the
                    ' run. WordStarted marks that it must be shut down at lfF.
                    If oWord Is Nothing Then oWord = CreateObject("Word.Application")
                    If oWord Is Nothing Then FailNum = FailNum + 1 : FailFiles = FailFiles & tFiles & vbCrLf : GoTo LADD
                    ' Word runs hidden with alerts off so no dialog blocks the batch.
                    oWord.Visible = 0
                    oWord.DisplayAlerts = 0
                    WordStarted = True
                    On Error Resume Next
                    oDoc = oWord.Documents.Open(tFiles)
                    If oDoc Is Nothing Then FailNum = FailNum + 1 : FailFiles = FailFiles & tFiles & vbCrLf : GoTo LADD
                    ' Every converted file overwrites the same Tmp.doc in the output folder, and
                    ' tFiles is pointed at it, so the operation reads the copy while names and
                    ' extension still come from the original. Setting oDoc to Nothing after each
                    ' file lets the Is Nothing test above detect a failed Open on the next file.
                    oDoc.SaveAs(LDir.Text & "\Tmp.doc")
                    oDoc.Close()
                    oDoc = Nothing
                    tFiles = LDir.Text & "\Tmp.doc"
                End If
                ' One operation runs per file, chosen by the first checked option in this chain;
                ' tFiles is either the listed file or the Tmp.doc copy.
                If RFirstIndex.Checked Then
                    DocFirstIndex(tFiles, ChSToH.Checked)
                ElseIf RDelToEnd.Checked Then
                    DelToEnd(tFiles, TDel.Text, ChDelTo.Checked, TDelTo.Text)
                ElseIf RBSavePages.Checked Then
                    GetPdfDocInfos(tFiles)
                ElseIf RBDocToPdf.Checked Then
                    ' With ChSituSave the output lands beside the source in SrcDir; otherwise it
                    ' goes to the folder shown in LDir. Both end in a separator, so the base name
                    ' is appended directly.
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & ".pdf"
                    Else
                        tFile = LDir.Text & BaseName & ".pdf"
                    End If
                    DocToPdf(tFiles, tFile)
                ElseIf (RDelHFs.Checked Or RDelHeaders.Checked Or RDelFooters.Checked) Then
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & "." & sExt
                    Else
                        tFile = LDir.Text & BaseName & "." & sExt
                    End If
                    ' With overwrite on, the output path is the listed file, also after a Word
                    ' conversion into Tmp.doc.
                    If ChOver.Checked Then tFile = ListBox1.Items.Item(i)
                    If RDelHFs.Checked Then
                        ' RemoveHeadFoots receives 2 for both kinds, 0 for headers only and 1 for
                        ' footers only.
                        RemoveHeadFoots(tFiles, tFile, 2)
                    ElseIf RDelHeaders.Checked Then
                        RemoveHeadFoots(tFiles, tFile, 0)
                    ElseIf RDelFooters.Checked Then
                        RemoveHeadFoots(tFiles, tFile, 1)
                    End If
                ElseIf (RAddHFs.Checked Or RAddHeaders.Checked Or RAddFooters.Checked) Then
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & "." & sExt
                    Else
                        tFile = LDir.Text & BaseName & "." & sExt
                    End If
                    If ChOver.Checked Then tFile = ListBox1.Items.Item(i)
                    If RAddHFs.Checked Then
                        Hsw = 0
                    ElseIf RAddHeaders.Checked Then
                        Hsw = 1
                    ElseIf RAddFooters.Checked Then
                        Hsw = 2
                    End If
                    ' No document or builder is passed, so AddHeadFoots loads the file itself and
                    ' reads the add mode from the option buttons directly.
                    AddHeadFoots(tFiles, tFile)
                ElseIf RBDocToJpg.Checked Then
                    ' Each source file gets its own image folder named after its base name.
                    ' CreateDirectory makes every missing folder of the path.
                    If Not Directory.Exists(LDir.Text & "\" & MyName) Then
                        Directory.CreateDirectory(LDir.Text & "\" & MyName & "\")
                    End If
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & ".jpg"
                    Else
                        tFile = LDir.Text & BaseName & ".jpg"
                    End If
                    ' DocToJpg is given the per-file folder under LDir as its destination.
                    DocToJpg(tFiles, LDir.Text & "\" & MyName & "\")
                ElseIf RBDocToTiff.Checked Then
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & ".tiff"
                    Else
                        tFile = LDir.Text & BaseName & ".tiff"
                    End If
                    DocToTiff(tFiles, tFile)
                ElseIf RBDocToTxt.Checked Then
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & ".txt"
                    Else
                        tFile = LDir.Text & BaseName & ".txt"
                    End If
                    DocToTxt(tFiles, tFile, "txt")
                ElseIf RBDocToHtml.Checked Then
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & ".html"
                    Else
                        tFile = LDir.Text & BaseName & ".html"
                    End If
                    DocToHtml(tFiles, tFile)
                ElseIf RBDocToSwf.Checked Then
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & ".swf"
                    Else
                        tFile = LDir.Text & BaseName & ".swf"
                    End If
                    DocToSwf(tFiles, tFile)
                ElseIf RBDocToSvg.Checked Then
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & ".svg"
                    Else
                        tFile = LDir.Text & BaseName & ".svg"
                    End If
                    DocToSvg(tFiles, tFile)
                ElseIf RBDocToXps.Checked Then
                    If ChSituSave.Checked Then
                        tFile = SrcDir & BaseName & ".xps"
                    Else
                        tFile = LDir.Text & BaseName & ".xps"
                    End If
                    DocToXps(tFiles, tFile)
                ElseIf RBDocDocx.Checked Then
                    ' A .doc source becomes .docx and any other extension becomes .doc. For
                    ' example, report.docm gives report.doc, and a notes.txt converted through
                    ' Word also gives notes.doc. The target format is passed as the third
                    ' argument.
                    If sExt = "doc" Then
                        If ChSituSave.Checked Then
                            tFile = SrcDir & BaseName & ".docx"
                        Else
                            tFile = LDir.Text & BaseName & ".docx"
                        End If
                    Else
                        If ChSituSave.Checked Then
                            tFile = SrcDir & BaseName & ".doc"
                        Else
                            tFile = LDir.Text & BaseName & ".doc"
                        End If
                    End If
                    Doc2Docx(tFiles, tFile, If(sExt = "doc", "docx", "doc"))
                End If
                ' DoEvents lets a Stop click set Abort, which the next pass sees.
                Application.DoEvents()
' Failed Word steps jump here and skip the operation for that file.
LADD:
            End If
        Next
        ' Statistics mode shows TC in its message, opens Explorer with the result file selected
        ' and jumps to lfF, skipping the success summary and the failure list.
        If RBSavePages.Checked Then
            Sj = MsgBox("统计完毕！列表文档共" & TC & "页。" & vbNewLine & "保存为：" & LDir.Text & "\文档信息统计列表.xls" & vbNewLine & "请用Excel打开，并以Tab制表符作为分隔符打开统计结果文件。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "消息")
            Shell("explorer.exe/select, " & LDir.Text & "\文档信息统计列表.xls", AppWinStyle.NormalFocus)
            GoTo lfF
        End If
        If Aborted Then
            ' Successes are passes run minus failures; on a full run this is Fir minus FailNum,
            ' for example 10 - 2 = 8.
            sTmp = CLng(iii - FailNum)
        Else
            sTmp = Fir - FailNum
        End If
        ' With overwrite on, the message offers only OK, and Sj is set to 0 so the Yes test below
        ' cannot match.
        If ChOver.Checked Then
            If FailNum <> 0 Then
                Sj = MsgBox("处理完毕！成功处理" & sTmp & "个，共有" & FailNum & "个文件处理失败！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "消息")
            Else
                Sj = MsgBox("处理完毕！成功处理" & sTmp & "个", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "消息")
            End If
            Sj = 0
        Else
            If FailNum <> 0 Then
                Sj = MsgBox("处理完毕！成功处理" & sTmp & "个，共有" & FailNum & "个文件处理失败！要打开输出目录吗？", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "消息")
            Else
                Sj = MsgBox("处理完毕！成功处理" & sTmp & "个！要打开输出目录吗？", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "消息")
            End If
        End If
        ' Yes from the YesNo message opens the output folder in Explorer.
        If Sj = MsgBoxResult.Yes Then
            Call Shell("explorer.exe " & LDir.Text, AppWinStyle.NormalFocus, , -1)
        End If
        If FailNum <> 0 Then
            On Error Resume Next
            ' This run's failure list replaces the last one at the root of the drive the executable
            ' runs from, then is shown in Notepad.
            SubMain.SaveTxt(Path.GetPathRoot(Application.ExecutablePath) & "失败的文档.txt", FailFiles, False, False)
            On Error Resume Next
            Shell("notepad.exe " & Path.GetPathRoot(Application.ExecutablePath) & "失败的文档.txt", AppWinStyle.MinimizedFocus)
        End If
' Reached after the summary and directly from statistics mode. The Word instance is closed and
' Tmp.doc deleted only if Word was started in this run.
lfF:
        If WordStarted Then
            ' Restores Word's alerts before Quit; the error skip is active here because the Word
            ' branch ran.
            oWord.DisplayAlerts = -1
            oDoc.Saved = True
            oDoc.Close()
            oWord.Quit()
            oDoc = Nothing
            oWord = Nothing
            On Error Resume Next
            Kill(LDir.Text & "\Tmp.doc")
        End If
        ListBox1.Enabled = True
        Me.Text = Me.Tag
        BCmdDo.Enabled = True
        GroupBox1.Enabled = False
        BCmdAdd.Enabled = False
        BCmdRead.Enabled = False
        BOutDir.Enabled = False
        Me.Text = Me.Tag
        ' The last assignments decide the final state: these inputs end enabled and Stop hidden.
        GroupBox1.Enabled = True
        BCmdAdd.Enabled = True
        BCmdRead.Enabled = True
        BOutDir.Enabled = True
        BStop.Enabled = False
        BStop.Visible = False
        ChSituSave.Enabled = True

    End Sub



    ''' <summary>
    ''' Entering or leaving statistics mode changes the run button's caption and empties the list,
    ''' since that mode accepts PDF files and the others do not.
    ''' </summary>
    Private Sub RBSavePages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBSavePages.CheckedChanged
        If RBSavePages.Checked Then
            BCmdDo.Text = "导出文档信息统计列表"
        Else
            BCmdDo.Text = "转换"
        End If
        ListBox1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Each remove option unticks ChOver and lets it be ticked only while that option is selected.
    ''' </summary>
    Private Sub RDelHeaders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDelHeaders.CheckedChanged
        ChOver.Checked = False
        If RDelHeaders.Checked Then
            ChOver.Enabled = True
        Else
            ChOver.Enabled = False
        End If
    End Sub

    Private Sub RDelFooters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDelFooters.CheckedChanged
        ChOver.Checked = False
        If RDelFooters.Checked Then
            ChOver.Enabled = True
        Else
            ChOver.Enabled = False
        End If
    End Sub

    Private Sub RDelHFs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDelHFs.CheckedChanged
        ChOver.Checked = False
        If RDelHFs.Checked Then
            ChOver.Enabled = True
        Else
            ChOver.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A middle click on the run button sets VLD for this session, lifting the ten-file limit in
    ''' BCmdDo_Click, and writes 1 to the DocOver setting.
    ''' </summary>
    Private Sub BCmdDo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BCmdDo.MouseUp
        If e.Button = MouseButtons.Middle Then
            SaveSetting("FilesBatRename", "Default", "DocOver", "1")
            VLD = True
        End If

    End Sub

    ''' <summary>
    ''' Each add option also unticks ChNoFirst and ChNoSame, so the first-page and odd/even choices
    ''' must be made again after switching. ChOver and G2 are enabled only while the option is
    ''' selected.
    ''' </summary>
    Private Sub RAddHeaders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RAddHeaders.CheckedChanged
        ChOver.Checked = False
        ChNoFirst.Checked = False
        ChNoSame.Checked = False
        If RAddHeaders.Checked Then
            ChOver.Enabled = True
            G2.Enabled = True
        Else
            ChOver.Enabled = False
            G2.Enabled = False
        End If
    End Sub

    Private Sub RAddFooters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RAddFooters.CheckedChanged
        ChNoFirst.Checked = False
        ChNoSame.Checked = False
        ChOver.Checked = False
        If RAddFooters.Checked Then
            ChOver.Enabled = True
            G2.Enabled = True
        Else
            ChOver.Enabled = False
            G2.Enabled = False
        End If
    End Sub

    Private Sub RAddHFs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RAddHFs.CheckedChanged
        ChNoFirst.Checked = False
        ChNoSame.Checked = False
        ChOver.Checked = False
        If RAddHFs.Checked Then
            ChOver.Enabled = True
            G2.Enabled = True
        Else
            ChOver.Enabled = False
            G2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The picked colour is kept as LColor's BackColor, where AddHeadFoots reads it.
    ''' </summary>
    Private Sub LColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LColor.Click
        CD.ShowDialog()
        LColor.BackColor = CD.Color

    End Sub

    Private Sub THeader_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles THeader.TextChanged

    End Sub


    ''' <summary>
    ''' A blank or whitespace-only header is replaced by a default text when the box is validated.
    ''' </summary>
    Private Sub THeader_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles THeader.Validating
        If Trim(THeader.Text) = "" Then THeader.Text = "我的页眉"
    End Sub

    Private Sub TFooter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFooter.TextChanged

    End Sub

    ''' <summary>
    ''' The same default rule applies to the footer text.
    ''' </summary>
    Private Sub TFooter_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TFooter.Validating
        If Trim(TFooter.Text) = "" Then TFooter.Text = "我的页脚"
    End Sub

    Private Sub BFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFont.Click
        FontD.ShowDialog()
        ' AddHeadFoots reads CmbFontname.Text, so the font picked here is used even if it was
        ' never selected in the list.
        CmbFontname.Text = FontD.Font.Name
    End Sub

    Private Sub BStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BStop.Click
        ' Asks for confirmation first. On OK, Abort is set and Stop is hidden, and the run ends
        ' before the next file.
        Dim ssa As MsgBoxResult
        ssa = MsgBox("确定终止执行？", MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, "消息")
        If ssa = MsgBoxResult.Ok Then
            BStop.Enabled = False
            Abort = True
            BStop.Visible = False
        End If
    End Sub

    Private Sub RRename_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RRename.CheckedChanged
        ' Fires on both checking and unchecking. BCmdAdd_Click and BCmdRead_Click set their own
        ' filter before use, so this filter does not stay in effect after leaving rename mode.
        FO.Filter = " 所有文件|*.*"
    End Sub

    Private Sub RDelToEnd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDelToEnd.CheckedChanged
        ' TDel is usable only in this mode and is reset to the default text kept in its Tag.
        ' Entering the mode selects that text and ticks ChOver, and ChDelTo is always unticked.
        TDel.Enabled = RDelToEnd.Checked
        TDel.Text = TDel.Tag
        If RDelToEnd.Checked Then TDel.SelectAll()
        ChDelTo.Checked = False
        ChDelTo.Enabled = RDelToEnd.Checked
        If RDelToEnd.Checked Then ChOver.Checked = True
    End Sub

    Private Sub TDel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDel.TextChanged

    End Sub

    Private Sub TDel_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDel.Validated
        ' An emptied delete box falls back to the default text in its Tag.
        If TDel.Text.Trim = "" Then TDel.Text = TDel.Tag
    End Sub

    Private Sub TDelTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDelTo.TextChanged

    End Sub

    Private Sub TDelTo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDelTo.Validated
        ' An emptied target box falls back to the default text in its Tag.
        If TDelTo.Text.Trim = "" Then TDelTo.Text = TDelTo.Tag
    End Sub

    Private Sub ChDelTo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChDelTo.CheckedChanged
        ' TDelTo follows ChDelTo and is reset to the default in its Tag on each toggle.
        TDelTo.Enabled = ChDelTo.Checked
        TDelTo.Text = TDelTo.Tag
        If ChDelTo.Checked Then TDelTo.SelectAll()
    End Sub

    Private Sub RFirstIndex_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RFirstIndex.CheckedChanged
        ' ChSToH is unticked whenever this option changes and is available only while it is
        ' selected.
        ChSToH.Checked = False
        ChSToH.Enabled = RFirstIndex.Checked
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    Private Sub CmbFontname_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFontname.SelectedIndexChanged

    End Sub

    Private Sub ChNoSame_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChNoSame.CheckedChanged

    End Sub

    Private Sub ChNoFirst_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChNoFirst.CheckedChanged

    End Sub

    Private Sub ChSituSave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChSituSave.CheckedChanged
        ' Saving beside each source leaves no use for the output folder button, so it is disabled.
        ' BCmdDo_Click also disables ChSituSave itself during a run.
        BOutDir.Enabled = Not ChSituSave.Checked
    End Sub
End Class
