' 010 YCPdf2Jpg: a helper started with one tab-separated job. It counts pages, deletes pages, merges
' PDFs and renders pages to JPEG or TIFF. The PDFs are made here with gs, page N showing
' "Page N" at 60*N points from the top; what a PDF holds is read back with gs's txtwrite.
Imports System.Text.RegularExpressions

''' <summary>
''' Each test makes its PDFs with gs in a fresh folder and hands the helper its job as tab-joined
''' fields through the parent, under the section named by App.
''' </summary>
Public Class YCPdf2JpgTests

    ''' <summary>
    ''' This is the section the parent runs under. It is also passed as a job field wherever the
    ''' helper writes a result for that app, such as the page count or progress.
    ''' </summary>
    Private Const App As String = "YCPdf2JpgTest"

    ''' <summary>A PDF of A4 pages, page N showing "Page N" with its baseline 60*N pt from the top (made by gs).</summary>
    Private Shared Function MakePdf(ByVal folder As String, ByVal name As String, ByVal pages As Integer) As String
        Dim path As String = IO.Path.Combine(folder, name)
        Dim ps As New Text.StringBuilder("%!PS" & vbLf & "<< /PageSize [595 842] >> setpagedevice" & vbLf)
        For n As Integer = 1 To pages
            ' 842 is the A4 height in points, and PostScript measures y up from the bottom. So 842
            ' - 60*n puts page n's baseline 60*n pt below the top: page 3 sits at y=662.
            ps.Append("/Helvetica findfont 30 scalefont setfont 72 " & (842 - 60 * n) & " moveto (Page " & n & ") show showpage" & vbLf)
        Next
        IO.File.WriteAllText(path & ".ps", ps.ToString())
        ' Waiting for gs makes sure the PDF is complete before the .ps file is deleted and the
        ' path is returned.
        Process.Start("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=pdfwrite -sOutputFile=""" & path & """ """ & path & ".ps""").WaitForExit()
        IO.File.Delete(path & ".ps")
        Return path
    End Function

    ''' <summary>The page numbers a PDF shows, in order, as "1 2 3".</summary>
    Private Shared Function PagesIn(ByVal pdf As String) As String
        ' txtwrite writes the PDF's text to standard output (-sOutputFile=-), where it is read
        ' back; standard error is redirected too, so gs messages are not shown.
        Dim info As New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=txtwrite -sOutputFile=- """ & pdf & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Using gs As Process = Process.Start(info)
            Dim text As String = gs.StandardOutput.ReadToEnd()
            gs.WaitForExit()
            ' Each "Page N" found yields N, joined with spaces in text order; a PDF holding pages
            ' 1, 3 and 5 gives "1 3 5".
            Return String.Join(" ", Regex.Matches(text, "Page (\d+)").Cast(Of Match)().Select(Function(m) m.Groups(1).Value))
        End Using
    End Function

    Private Shared Function Run(ByVal ParamArray fields() As String) As String
        ' GetPdfPages is emptied and Pdf2Jpg set to x before each run, so the lines read
        ' afterwards show what the helper wrote. CRs are dropped so asserts can match on LF alone.
        Return RunParent(App, "GetPdfPages=", "Pdf2Jpg=x", "YCPdf2Jpg.exe", String.Join(vbTab, fields)).Replace(vbCr, "")
    End Function

    ' The helper's message boxes are windows on the tests' X display (xvfb-run).
    Private Declare Function XOpenDisplay Lib "libX11" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11" (ByVal display As IntPtr) As Integer
    Private Declare Function XDefaultRootWindow Lib "libX11" (ByVal display As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11" (ByVal display As IntPtr, ByVal w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11" (ByVal display As IntPtr, ByVal w As IntPtr, ByRef name As IntPtr) As Integer
    Private Declare Function XInternAtom Lib "libX11" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    ''' <summary>
    ''' The event is handed over as 24 longs, the size of Xlib's XEvent where a C long is 64 bits.
    ''' Propagate False and an empty mask send it straight to the window.
    ''' </summary>
    Private Declare Function XSendEvent Lib "libX11" (ByVal display As IntPtr, ByVal w As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByVal xevent() As Long) As Integer
    Private Declare Function XFlush Lib "libX11" (ByVal display As IntPtr) As Integer
    Private Declare Function XFree Lib "libX11" (ByVal data As IntPtr) As Integer
    Private Declare Function XSetErrorHandler Lib "libX11" (ByVal handler As IntPtr) As IntPtr
    ''' <summary>
    ''' PassOver is held in a shared field, so the delegate outlives every pointer Xlib keeps to it.
    ''' </summary>
    Private Delegate Function XErrorHandler(ByVal display As IntPtr, ByVal xerror As IntPtr) As Integer
    ' A window can be gone by the time it is asked about: such errors are passed over.
    Private Shared ReadOnly PassOver As XErrorHandler = Function(d, e) 0

    ''' <summary>Run, closing each message box (a window titled 消息) the helper shows as its close
    ''' button does; boxes is how many were shown.</summary>
    Private Shared Function RunClosingBoxes(ByRef boxes As Integer, ByVal ParamArray fields() As String) As String
        ' job stays Nothing through the first pass over the windows, so boxes found then go into
        ' earlier and are neither closed nor counted.
        Dim job As Task(Of String) = Nothing
        ' The handler goes in before the display is opened and is put back only after the display
        ' is closed.
        Dim previous As IntPtr = XSetErrorHandler(Runtime.InteropServices.Marshal.GetFunctionPointerForDelegate(PassOver))
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim protocols As IntPtr = XInternAtom(display, "WM_PROTOCOLS", False)
        Dim delete As IntPtr = XInternAtom(display, "WM_DELETE_WINDOW", False)
        ' Boxes already on the display (left by other tests) are not the helper's.
        Dim seen As New HashSet(Of IntPtr), earlier As New HashSet(Of IntPtr)
        Do
            Dim root, parent, children, name As IntPtr, count As Integer
            ' Only the root's direct children are walked. XFetchName returns 0 for a window
            ' without a name; the name and the children array are freed with XFree after use.
            XQueryTree(display, XDefaultRootWindow(display), root, parent, children, count)
            For i As Integer = 0 To count - 1
                Dim w As IntPtr = Runtime.InteropServices.Marshal.ReadIntPtr(children, i * IntPtr.Size)
                If XFetchName(display, w, name) <> 0 Then
                    ' A window with any other title falls into this empty branch and is left
                    ' alone.
                    If Runtime.InteropServices.Marshal.PtrToStringAnsi(name) <> "消息" Then
                    ElseIf job Is Nothing Then
                        earlier.Add(w)
                    ElseIf Not earlier.Contains(w) Then
                        ' seen is a set, so a box still open on a later pass is sent the close
                        ' again but counted once.
                        seen.Add(w)
                        ' A ClientMessage (33) of format 32: WM_PROTOCOLS, WM_DELETE_WINDOW.
                        Dim message(23) As Long
                        ' In the XClientMessageEvent layout, longs 0 and 4 to 7 are type, window,
                        ' message_type, format and data.l[0]. Serial, send_event and display, at
                        ' longs 1 to 3, stay 0.
                        message(0) = 33 : message(4) = w.ToInt64() : message(5) = protocols.ToInt64() : message(6) = 32 : message(7) = delete.ToInt64()
                        XSendEvent(display, w, False, IntPtr.Zero, message)
                    End If
                    XFree(name)
                End If
            Next
            If children <> IntPtr.Zero Then XFree(children)
            XFlush(display)
            ' The helper starts only after the first full pass, so every box already on the
            ' display is in earlier.
            If job Is Nothing Then job = Task.Run(Function() Run(fields))
        Loop Until job.Wait(200)
        XCloseDisplay(display)
        XSetErrorHandler(previous)
        ' The count is the number of distinct windows closed while the helper ran.
        boxes = seen.Count
        Return job.Result
    End Function

    ''' <summary>Frames of a TIFF, each with its Compression tag (5 is LZW).</summary>
    Private Shared Function TiffCompressions(ByVal tiff As String) As List(Of Integer)
        Dim found As New List(Of Integer)
        Using r As New IO.BinaryReader(IO.File.OpenRead(tiff))
            ' "II" marks a little-endian TIFF, the byte order BinaryReader reads; any other mark
            ' fails the test.
            Assert.Equal(&H4949US, r.ReadUInt16())
            ' This skips the version word, 42 in a TIFF.
            r.ReadUInt16()
            ' This is the offset of the first IFD, one per frame.
            Dim ifd As UInteger = r.ReadUInt32()
            Do While ifd <> 0
                r.BaseStream.Position = ifd
                ' 1, no compression, is the TIFF default when the tag is absent.
                Dim compression As Integer = 1
                ' Each 12-byte entry is tag, then type and count (skipped as 6 bytes), then a
                ' 4-byte value. For a SHORT such as Compression, that value sits in the low 16
                ' bits.
                For t As Integer = 1 To r.ReadUInt16()
                    Dim tag As UShort = r.ReadUInt16()
                    r.ReadBytes(6)
                    Dim value As UInteger = r.ReadUInt32()
                    If tag = 259 Then compression = CInt(value And &HFFFFUI)
                Next
                found.Add(compression)
                ' The next IFD's offset follows the last entry, and 0 ends the chain.
                ifd = r.ReadUInt32()
            Loop
        End Using
        Return found
    End Function

    ''' <summary>The top row, in points, of the first ink in a picture rendered at 150 dpi.</summary>
    Private Shared Function FirstInk(ByVal picture As String) As Double
        Using b As New Bitmap(picture)
            For y As Integer = 0 To b.Height - 1
                ' Only every second column of the left half is scanned; "Page N" starts at x=72
                ' pt, within it.
                For x As Integer = 0 To b.Width \ 2 Step 2
                    ' A pixel below half brightness counts as ink. At 150 dpi row y lies y*72/150
                    ' pt down, so row 250 gives 120 pt.
                    If b.GetPixel(x, y).GetBrightness() < 0.5 Then Return y * 72 / 150
                Next
            Next
        End Using
        ' With no ink, -1 falls outside every range the tests accept.
        Return -1
    End Function

    <Fact>
    Public Sub PagesWritesTheCountForTheApp()
        Dim folder As String = NewFolder()
        ' The fields are the PDF, the "pages" mode and the app whose GetPdfPages line takes the
        ' count.
        Dim output As String = Run(WinPath(MakePdf(folder, "ten.pdf", 10)), "pages", App)
        Assert.Contains("GetPdfPages=10" & vbLf, output)
    End Sub

    ' The page arithmetic of every del mode, on 7 and 10 pages; deleting past the end is skipped.
    <Theory>
    <InlineData(7, "1", "", "2 3 4 5 6 7")>
    <InlineData(7, "0", "", "1 2 3 4 5 6")>
    <InlineData(7, "m", "", "1 2 3 5 6 7")>
    <InlineData(10, "m", "", "1 2 3 4 6 7 8 9 10")>
    <InlineData(7, "-1", "", "2 4 6")>
    <InlineData(10, "-1", "", "2 4 6 8 10")>
    <InlineData(7, "-2", "", "1 3 5 7")>
    <InlineData(10, "-2", "", "1 3 5 7 9")>
    <InlineData(10, "3h", "", "4 5 6 7 8 9 10")>
    <InlineData(10, "2e", "", "1 2 3 4 5 6 7 8")>
    <InlineData(10, "2-4", "False", "1 5 6 7 8 9 10")>
    <InlineData(10, "4-2", "True", "1 2 3 4 5 6 10")>
    <InlineData(10, "0-12", "False", "1 2 3 4 5 6 7 8 9")>
    <InlineData(10, "3", "False", "1 2 4 5 6 7 8 9 10")>
    <InlineData(10, "3", "True", "1 2 3 4 5 6 7 9 10")>
    Public Sub DelLeavesTheRightPages(ByVal pages As Integer, ByVal which As String, ByVal fromEnd As String, ByVal remaining As String)
        ' Traced on the data: "m" drops page 4 of 7 and page 5 of 10; "-1" keeps the even pages
        ' and "-2" the odd ones. "3h" drops the first three pages and "2e" the last two. With
        ' True, "4-2" on 10 pages drops 7 to 9 and "3" drops 8.
        Dim folder As String = NewFolder()
        Dim pdf As String = MakePdf(folder, "in.pdf", pages)
        Dim result As String = IO.Path.Combine(folder, "out.pdf")
        ' The fromEnd field is sent only when the case gives one, so the other cases send four
        ' fields.
        If fromEnd = "" Then
            Run(WinPath(pdf), "del", WinPath(result), which)
        Else
            Run(WinPath(pdf), "del", WinPath(result), which, fromEnd)
        End If
        Assert.Equal(remaining, PagesIn(result))
    End Sub

    <Fact>
    Public Sub MergeJoinsTheListedPdfsInOrder()
        Dim folder As String = NewFolder()
        Dim list As String = IO.Path.Combine(folder, "list.txt")
        ' A blank line and a missing file sit between b.pdf and a.pdf; both are passed over. The
        ' pages join in list order, b's three then a's two, giving "1 2 3 1 2".
        IO.File.WriteAllText(list, WinPath(MakePdf(folder, "b.pdf", 3)) & vbCrLf & vbCrLf & WinPath(folder) & "\missing.pdf" & vbCrLf & WinPath(MakePdf(folder, "a.pdf", 2)) & vbCrLf)
        ' The fields are the list, merge, the output folder, the base name and whether to write a
        ' TIFF; the result is folder/all.pdf.
        Run(WinPath(list), "merge", WinPath(folder), "all", "False")
        Assert.Equal("1 2 3 1 2", PagesIn(IO.Path.Combine(folder, "all.pdf")))
    End Sub

    <Fact>
    Public Sub MergeIntoTiffKeepsOnlyTheTiff()
        Dim folder As String = NewFolder()
        Dim list As String = IO.Path.Combine(folder, "list.txt")
        IO.File.WriteAllText(list, WinPath(MakePdf(folder, "b.pdf", 3)) & vbCrLf & WinPath(MakePdf(folder, "a.pdf", 2)) & vbCrLf)
        ' With the TIFF flag True, the five merged pages come out as five LZW frames, and all.pdf
        ' must not remain.
        Run(WinPath(list), "merge", WinPath(folder), "all", "True")
        Assert.Equal({5, 5, 5, 5, 5}, TiffCompressions(IO.Path.Combine(folder, "all.tiff")))
        Assert.False(IO.File.Exists(IO.Path.Combine(folder, "all.pdf")))
    End Sub

    ' A save that fails is shown in a box, not passed over as done.
    <Fact>
    Public Sub SavingIntoAMissingFolderShowsABox()
        Dim folder As String = NewFolder()
        Dim boxes As Integer
        ' The folder "no" does not exist, so the save must fail with one box. The merge into that
        ' missing folder below must show one too.
        RunClosingBoxes(boxes, WinPath(MakePdf(folder, "in.pdf", 3)), "del", WinPath(folder) & "\no\out.pdf", "1")
        Assert.Equal(1, boxes)
        IO.File.WriteAllText(IO.Path.Combine(folder, "list.txt"), WinPath(folder) & "\in.pdf" & vbCrLf)
        RunClosingBoxes(boxes, WinPath(folder) & "\list.txt", "merge", WinPath(folder) & "\no", "all", "False")
        Assert.Equal(1, boxes)
    End Sub

    ' A folder in the TIFF's place: a box tells, and the merged PDF stays.
    <Fact>
    Public Sub ATiffThatCannotBeWrittenShowsABox()
        Dim folder As String = NewFolder()
        Dim boxes As Integer
        ' A directory named all.tiff blocks the TIFF. The merge must still leave all.pdf, and the
        ' convert run after it hits the same directory.
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "all.tiff"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "list.txt"), WinPath(MakePdf(folder, "a.pdf", 2)) & vbCrLf)
        RunClosingBoxes(boxes, WinPath(folder) & "\list.txt", "merge", WinPath(folder), "all", "True")
        Assert.Equal(1, boxes)
        Assert.Equal("1 2", PagesIn(IO.Path.Combine(folder, "all.pdf")))
        RunClosingBoxes(boxes, WinPath(folder) & "\a.pdf", WinPath(folder) & "\all", "doc", App, "True")
        Assert.Equal(1, boxes)
    End Sub

    <Fact>
    Public Sub ConvertWritesEachPageAsAJpegAndClearsTheProgress()
        Dim folder As String = NewFolder()
        Dim jpegs As String = IO.Path.Combine(folder, "out")
        ' The convert fields are the PDF, the output folder, the base name, the app and the TIFF
        ' flag. With several pages the JPEGs go inside the folder, numbered with four digits.
        Dim output As String = Run(WinPath(MakePdf(folder, "in.pdf", 3)), WinPath(jpegs), "doc", App, "False")
        Assert.Equal({"doc_0001.jpeg", "doc_0002.jpeg", "doc_0003.jpeg"}, IO.Directory.GetFiles(jpegs).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        For n As Integer = 1 To 3
            ' "Page n" stands 60*n points down, its letters reaching about 25 points above that.
            Assert.InRange(FirstInk(IO.Path.Combine(jpegs, "doc_000" & n & ".jpeg")), 60 * n - 30, 60 * n)
        Next
        ' Pdf2Jpg was x before the run, so an empty Pdf2Jpg line shows the progress was cleared at
        ' the end.
        Assert.Contains("Pdf2Jpg=" & vbLf, output)
    End Sub

    <Fact>
    Public Sub ConvertOfOnePageWritesTheJpegBesideTheFolder()
        Dim folder As String = NewFolder()
        ' With one page, no folder of numbered files is made; the JPEG takes the folder's path as
        ' its name, out.jpeg.
        Run(WinPath(MakePdf(folder, "in.pdf", 1)), WinPath(folder) & "\out", "doc", App, "False")
        ' Page 1's baseline lies 60 pt down, so its first ink must fall between 30 and 60 pt.
        Assert.InRange(FirstInk(IO.Path.Combine(folder, "out.jpeg")), 30, 60)
        Assert.False(IO.Directory.Exists(IO.Path.Combine(folder, "out")))
    End Sub

    <Fact>
    Public Sub ConvertToTiffWritesOneLzwTiffBesideTheFolder()
        Dim folder As String = NewFolder()
        ' Three pages go into one TIFF named after the folder path, out.tiff, each frame LZW, and
        ' the out folder is not made.
        Dim output As String = Run(WinPath(MakePdf(folder, "in.pdf", 3)), WinPath(folder) & "\out", "doc", App, "True")
        Assert.Equal({5, 5, 5}, TiffCompressions(IO.Path.Combine(folder, "out.tiff")))
        Assert.False(IO.Directory.Exists(IO.Path.Combine(folder, "out")))
        Assert.Contains("Pdf2Jpg=" & vbLf, output)
    End Sub

End Class
