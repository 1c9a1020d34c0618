' 006 PicCut: the picture batch crop tool, tested through its real window in-process as the
' program starts it (the default instance of Form1, PicsCut/PicCut = "0", unregistered): the
' controls are set, the buttons clicked, and the dialogs and message boxes answered from a timer.
Imports System.Reflection

Public Class PicCutTests
    Implements IDisposable

    ''' <summary>
    ''' The form is the program's default Form1 instance, reached through My.Forms as the program
    ''' itself reaches it.
    ''' </summary>
    Private ReadOnly F As Form
    Private ReadOnly Work As String = NewFolder()
    Private ReadOnly Ticker As New Timer With {.Interval = 100}
    ' What the timer gives the next dialog: OK for the folder dialog (its SelectedPath set
    ' before), file names typed into the file dialog, OK or Cancel for a message box; OnWait acts
    ' on manual mode's wait.
    Private Files As String, Answer As String = "OK", Boxes As Integer
    Private OnWait As Action(Of Integer)

    Public Sub New()
        ' The start value is written before the form is built, so the form's startup reads "0".
        SaveSetting("PicsCut", "Default", "PicCut", "0")
        ' My.MyProject is not public, so reflection fetches its Forms object and then the Form1
        ' property, which builds the default instance.
        Dim forms As Object = GetType(PicCut.Form1).Assembly.GetType("PicCut.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        F = CType(forms.GetType().GetProperty("Form1").GetValue(forms), Form)
        ' The module's list and counter start empty, as in a new process.
        Dim listing As Type = GetType(PicCut.Form1).Assembly.GetType("PicCut.递归读取文件")
        ' These shared fields outlive a test in the same process, so each test clears the file
        ' list and the counter.
        listing.GetField("ExistFiles").SetValue(Nothing, "")
        listing.GetField("Fi").SetValue(Nothing, 0.0)
        F.Show()
        ' In-process the executable is the test runner: its folder is not the program's.
        GetType(PicCut.Form1).GetField("AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(F, Work & IO.Path.DirectorySeparatorChar)
        ' The ticker runs for the whole test and answers every dialog the form opens.
        AddHandler Ticker.Tick, AddressOf Tick
        Ticker.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Answer goes back to OK, so the question asked on closing is accepted and the form really
        ' closes.
        Answer = "OK"
        If Not F.IsDisposed Then F.Close()
        Ticker.Dispose()
    End Sub

    Private Shared Iterator Function All(ByVal c As Control) As IEnumerable(Of Control)
        ' Every descendant is yielded depth-first, parent before children, so that controls nested
        ' inside dialogs are found.
        For Each child As Control In c.Controls
            Yield child
            For Each grandchild As Control In All(child)
                Yield grandchild
            Next
        Next
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Only one foreign window is handled per tick; Exit Sub leaves any others for the next
        ' tick.
        For Each o As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If o Is F OrElse Not o.Visible Then Continue For
            ' A tree view marks the folder dialog, and an editable combo box marks the file
            ' dialog, which gets Files typed in. A window with neither is a message box and is
            ' counted.
            Dim folderTree As TreeView = All(o).OfType(Of TreeView)().FirstOrDefault()
            Dim fileName As ComboBox = All(o).OfType(Of ComboBox)().FirstOrDefault(Function(b) b.DropDownStyle <> ComboBoxStyle.DropDownList)
            If fileName IsNot Nothing Then fileName.Text = Files
            If folderTree Is Nothing And fileName Is Nothing Then Boxes += 1
            ' The Open button, or the button whose text equals Answer, is clicked.
            All(o).OfType(Of Button)().First(Function(b) b.Text = "Open" Or b.Text = Answer).PerformClick()
            Exit Sub
        Next
        ' When no window is open, a set OnWait and an enabled CmdNext mean manual mode is waiting,
        ' so OnWait gets the selected row's index.
        If OnWait IsNot Nothing AndAlso Btn("CmdNext").Enabled Then OnWait(Grid.SelectedRows(0).Index)
    End Sub

    Private Function Ctl(Of T As Control)(ByVal name As String) As T
        Return CType(F.Controls.Find(name, True)(0), T)
    End Function
    Private Function Btn(ByVal name As String) As Button
        Return Ctl(Of Button)(name)
    End Function
    Private Function N(ByVal name As String) As NumericUpDown
        Return Ctl(Of NumericUpDown)(name)
    End Function
    Private Function Check(ByVal name As String) As Boolean
        ' Checked is set late-bound so the same helper serves check boxes and radio buttons.
        ' Reading it back gives False when the form refuses the option.
        CType(F.Controls.Find(name, True)(0), Object).Checked = True
        Return CType(F.Controls.Find(name, True)(0), Object).Checked
    End Function
    Private Function Grid() As DataGridView
        Return Ctl(Of DataGridView)("DG")
    End Function
    Private Function Dlg(ByVal name As String) As Object
        ' Dialogs are non-public properties of the form, read by name: FFDG for folders and FDg
        ' for files.
        Return GetType(PicCut.Form1).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)
    End Function
    Private Function Zoom() As Double
        ' ZoomRate is the source size divided by the preview size, for example 800 / 560 for an
        ' 800-wide picture shown 560 wide.
        Return CDbl(GetType(PicCut.Form1).GetField("ZoomRate", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F))
    End Function

    ' A picture whose every pixel tells its place: red = x mod 256, green = y mod 256,
    ' blue = (x \ 256) * 16 + y \ 256.
    Private Shared Function Picture(ByVal path As String, ByVal w As Integer, ByVal h As Integer, Optional ByVal format As Imaging.ImageFormat = Nothing) As String
        Using b As New Bitmap(w, h, Imaging.PixelFormat.Format32bppArgb)
            ' Pixels are built in one Integer array in row order and copied in a single call into
            ' the locked bitmap.
            Dim px(w * h - 1) As Integer
            For y As Integer = 0 To h - 1
                For x As Integer = 0 To w - 1
                    ' Pixel (300, 520) gets red 44, green 8 and blue 1 * 16 + 2 = 18. The position
                    ' can be recovered while both sides stay under 4096.
                    px(y * w + x) = &HFF000000 Or ((x Mod 256) << 16) Or ((y Mod 256) << 8) Or (x \ 256 * 16 + y \ 256)
                Next
            Next
            Dim data As Imaging.BitmapData = b.LockBits(New Rectangle(0, 0, w, h), Imaging.ImageLockMode.WriteOnly, b.PixelFormat)
            Runtime.InteropServices.Marshal.Copy(px, 0, data.Scan0, px.Length)
            b.UnlockBits(data)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            ' PNG is the default because it keeps the colours exact, which Cut depends on.
            b.Save(path, If(format, Imaging.ImageFormat.Png))
        End Using
        Return path
    End Function

    ' An output picture as {x, y, width, height}: where its top-left pixel lay in the source.
    Private Shared Function Cut(ByVal path As String) As Integer()
        Using b As New Bitmap(path)
            Dim c As Color = b.GetPixel(0, 0)
            ' This reverses Picture's code: blue 18, red 44 and green 8 give x = 1 * 256 + 44 =
            ' 300 and y = 2 * 256 + 8 = 520.
            Return {c.B \ 16 * 256 + c.R, (c.B Mod 16) * 256 + c.G, b.Width, b.Height}
        End Using
    End Function

    Private Sub ReadFolder(ByVal path As String)
        ' The path is set before CmdIn opens the folder dialog, which the timer only confirms.
        ' CmdRead then lists the pictures found there.
        CType(Dlg("FFDG"), FolderBrowserDialog).SelectedPath = path
        Btn("CmdIn").PerformClick()
        Btn("CmdRead").PerformClick()
    End Sub

    Private Sub AddFiles(ByVal path As String, ByVal ParamArray names() As String)
        ' The dialog opens on an empty folder: Mono's dialog can hang closing while it draws thumbnails.
        CType(Dlg("FDg"), OpenFileDialog).InitialDirectory = NewFolder()
        ' Each name is quoted with its folder and the names are joined with spaces, so the dialog
        ' takes several files at once.
        Files = String.Join(" ", names.Select(Function(name) """" & IO.Path.Combine(path, name) & """"))
        Btn("CmdAdd").PerformClick()
    End Sub

    Private Function Crop(Optional ByVal out As String = Nothing) As String
        ' Without a given folder, each crop goes into a new empty one, so counting its files
        ' counts only that run's output.
        out = If(out, NewFolder())
        CType(Dlg("FFDG"), FolderBrowserDialog).SelectedPath = out
        Btn("CmdOut").PerformClick()
        Btn("CmdDo").PerformClick()
        Return out
    End Function

    <Fact>
    Public Sub ReadsAFolderPreviewsTheFirstAndCropsByPercentMargins()
        Dim pics As String = IO.Path.Combine(Work, "pics")
        Picture(IO.Path.Combine(pics, "a.png"), 800, 600)
        Picture(IO.Path.Combine(pics, "b.png"), 400, 300)
        Picture(IO.Path.Combine(pics, "sub", "c.png"), 50, 50)
        ReadFolder(pics)
        ' Only the two top-level pictures are listed; the one in sub is not read.
        Assert.Equal(2, Grid().Rows.Count)
        Dim row As DataGridViewRow = Grid().Rows(0)
        Assert.Equal(pics & IO.Path.DirectorySeparatorChar, row.Cells(2).Value)
        Assert.Equal("png", row.Cells(1).Value)
        ' The previewed picture is whichever row comes first, so the expected preview width is 560
        ' for a and 400 for b.
        Assert.Equal(If(row.Cells(0).Value = "a", 560, 400), Ctl(Of PictureBox)("P").Width)
        Assert.True(IO.File.Exists(IO.Path.Combine(Work, "Jpg.jpg")))
        Assert.True(F.Enabled)
        ' With percent margins on 800x600, left 10% is 80 and right 20% is 160, so the width is
        ' 560; top 5% is 30 and bottom 15% is 90, so the height is 480. For b at 400x300 this
        ' gives 40, 15, 280 and 240.
        N("TL").Value = 10 : N("TR").Value = 20 : N("TT").Value = 5 : N("TB").Value = 15
        Check("OPPng")
        Dim out As String = Crop()
        Assert.Equal({80, 30, 560, 480}, Cut(IO.Path.Combine(out, "a.png")))
        Assert.Equal({40, 15, 280, 240}, Cut(IO.Path.Combine(out, "b.png")))
        Assert.Equal(2, IO.Directory.GetFiles(out).Length)
        Check("OPA")
        ' In pixel mode the left margin's maximum is the previewed picture's width, 800.
        Assert.Equal(800D, N("TL").Maximum)
    End Sub

    <Fact>
    Public Sub AddsFilesAndCropsByPixelMargins()
        Picture(IO.Path.Combine(Work, "a.png"), 800, 600)
        Picture(IO.Path.Combine(Work, "b.png"), 300, 500)
        AddFiles(Work, "a.png", "b.png")
        Assert.Equal({"a", "b"}, Grid().Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value.ToString()))
        Assert.Equal(Work & IO.Path.DirectorySeparatorChar, Grid().Rows(1).Cells(2).Value)
        ' The first picture sets the zoom: it is 800 wide and shown 560 wide.
        Assert.Equal(800 / 560, Zoom(), 6)
        Check("OPA")
        ' Pixel margins are the same for every picture: a gives 800 - 50 = 750 by 600 - 50 = 550,
        ' and b gives 250 by 450.
        N("TL").Value = 30 : N("TR").Value = 20 : N("TT").Value = 10 : N("TB").Value = 40
        Check("OPPng")
        Dim out As String = Crop()
        Assert.Equal({30, 10, 750, 550}, Cut(IO.Path.Combine(out, "a.png")))
        Assert.Equal({30, 10, 250, 450}, Cut(IO.Path.Combine(out, "b.png")))
    End Sub

    <Fact>
    Public Sub FixedSizeFromAClickOnTheDoubleClickedPreview()
        Picture(IO.Path.Combine(Work, "small.png"), 100, 100)
        Picture(IO.Path.Combine(Work, "big.png"), 1120, 840)
        AddFiles(Work, "small.png", "big.png")
        ' The 100x100 picture is previewed at full size. Double-clicking row 1 previews the
        ' 1120x840 one at half size, 420 high.
        Assert.Equal(1.0, Zoom())
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid(), {New DataGridViewCellEventArgs(0, 1)})
        Assert.Equal(2.0, Zoom())
        Assert.Equal(420, Ctl(Of PictureBox)("P").Height)
        Check("OpF")
        N("TW").Value = 300 : N("TH").Value = 200
        ' In fixed-size mode, a press at 50,30 on the half-size preview puts the box's top-left
        ' corner at 100,60 in the picture.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(Of PictureBox)("P"), {New MouseEventArgs(MouseButtons.Left, 1, 50, 30, 0)})
        Assert.Equal({100D, 60D}, {N("TL").Value, N("TT").Value})
        Check("OPPng")
        Dim out As String = Crop()
        ' The box does not fit in the small picture: that one is left out, the batch goes on.
        Assert.Equal({IO.Path.Combine(out, "big.png")}, IO.Directory.GetFiles(out))
        Assert.Equal({100, 60, 300, 200}, Cut(IO.Path.Combine(out, "big.png")))
    End Sub

    <Fact>
    Public Sub PixelMarginsFromADragUpAndToTheLeft()
        Picture(IO.Path.Combine(Work, "a.png"), 1120, 840)
        AddFiles(Work, "a.png")
        Check("OPA")
        ' Pressed at 300,250 on the preview (at half size), let go at 100,50.
        For Each m As Object() In {({"OnMouseDown", 300, 250}), ({"OnMouseMove", 100, 50}), ({"OnMouseUp", 100, 50})}
            GetType(Control).GetMethod(CStr(m(0)), BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(Of PictureBox)("P"), {New MouseEventArgs(MouseButtons.Left, 1, CInt(m(1)), CInt(m(2)), 0)})
        Next
        Assert.Equal({200D, 520D, 100D, 340D}, {N("TL").Value, N("TR").Value, N("TT").Value, N("TB").Value})
        Check("OPPng")
        Assert.Equal({200, 100, 400, 400}, Cut(IO.Path.Combine(Crop(), "a.png")))
    End Sub

    <Fact>
    Public Sub AFolderWithoutPicturesLeavesAnEmptyListAndTheWindowReady()
        Dim empty As String = NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(empty, "notes.txt"), "no picture")
        ReadFolder(empty)
        ' An empty read leaves the window usable and the crop button off.
        Assert.Equal(0, Grid().Rows.Count)
        Assert.True(F.Enabled)
        Assert.False(Btn("CmdDo").Enabled)
    End Sub

    <Fact>
    Public Sub ACancelledFolderDialogKeepsTheFolderShown()
        ' Cancelling the folder dialog and reading anyway must not leave the window disabled.
        Answer = "Cancel"
        Btn("CmdIn").PerformClick()
        Btn("CmdRead").PerformClick()
        Assert.True(F.Enabled)
        Dim pics As String = IO.Path.Combine(Work, "pics")
        Picture(IO.Path.Combine(pics, "a.jpg"), 200, 100, Imaging.ImageFormat.Jpeg)
        Answer = "OK"
        ReadFolder(pics)
        ' The output dialog is cancelled after a folder was read, so no output folder is set when
        ' CmdDo runs.
        Answer = "Cancel"
        Btn("CmdOut").PerformClick()
        Answer = "OK"
        Btn("CmdDo").PerformClick()
        ' No output folder was chosen: the crop is not written over the picture in its own folder.
        Using b As New Bitmap(IO.Path.Combine(pics, "a.jpg"))
            Assert.Equal(New Size(200, 100), b.Size)
        End Using
    End Sub

    <Fact>
    Public Sub MarginsAreKeptInsideThePictureInEachMode()
        Picture(IO.Path.Combine(Work, "a.png"), 800, 600)
        AddFiles(Work, "a.png")
        ' In percent mode, left and right together stay under 100, so a left of 60 beside a right
        ' of 50 becomes 49. In pixel mode they stay inside the width: 800 - 100 - 1 = 699. In
        ' fixed mode the box shrinks to fit, so a left of 700 leaves a width of 100.
        N("TR").Value = 50 : N("TL").Value = 60
        Assert.Equal(49D, N("TL").Value)
        Check("OPA")
        N("TR").Value = 100 : N("TL").Value = 790
        Assert.Equal(699D, N("TL").Value)
        Check("OpF")
        N("TW").Value = 500 : N("TL").Value = 700
        Assert.Equal(100D, N("TW").Value)
    End Sub

    <Fact>
    Public Sub SavesEachOutputFormat()
        Picture(IO.Path.Combine(Work, "a.png"), 200, 100)
        AddFiles(Work, "a.png")
        Dim out As String = NewFolder()
        ' There is one run per format into the same folder, and each file must carry the matching
        ' encoder and extension (tiff for TIFF). With the form's starting margins, the 200x100
        ' picture is cut to 180x90.
        For Each kind As Object() In {({"OPJpg", "jpg", Imaging.ImageFormat.Jpeg}), ({"OPPng", "png", Imaging.ImageFormat.Png}), ({"OPGif", "gif", Imaging.ImageFormat.Gif}), ({"OPTif", "tiff", Imaging.ImageFormat.Tiff}), ({"OpBmp", "bmp", Imaging.ImageFormat.Bmp})}
            Check(CStr(kind(0)))
            Crop(out)
            Using b As New Bitmap(IO.Path.Combine(out, "a." & CStr(kind(1))))
                Assert.Equal(CType(kind(2), Imaging.ImageFormat).Guid, b.RawFormat.Guid)
                Assert.Equal(New Size(180, 90), b.Size)
            End Using
        Next
        Assert.Equal(5, IO.Directory.GetFiles(out).Length)
    End Sub

    <Fact>
    Public Sub WritesTheExtensionInUpperCase()
        Picture(IO.Path.Combine(Work, "a.png"), 200, 100)
        AddFiles(Work, "a.png")
        ' Jpg is written when no format is chosen, and ChExtUL upper-cases its extension.
        Check("ChExtUL")
        Dim out As String = Crop()
        Assert.Equal({IO.Path.Combine(out, "a.JPG")}, IO.Directory.GetFiles(out))
    End Sub

    <Fact>
    Public Sub KeepsTheFolderTreeUnderTheOutputFolder()
        Dim pics As String = IO.Path.Combine(Work, "pics")
        Picture(IO.Path.Combine(pics, "a.png"), 200, 100)
        ReadFolder(pics)
        Check("ChKeepDir")
        Dim out As String = Crop()
        ' The source folder's path without its root is rebuilt under the output folder.
        Dim tree As String = pics.Substring(IO.Path.GetPathRoot(pics).Length)
        Assert.True(IO.File.Exists(IO.Path.Combine(out, tree, "a.jpg")))
    End Sub

    <Fact>
    Public Sub OverwritesEachSourceInItsOwnFormat()
        Picture(IO.Path.Combine(Work, "a.png"), 200, 100)
        Picture(IO.Path.Combine(Work, "b.bmp"), 100, 200, Imaging.ImageFormat.Bmp)
        AddFiles(Work, "a.png", "b.bmp")
        ' With ChOverwrite, each source is written back to its own path and format whatever format
        ' is checked, so b stays a BMP.
        Check("OPGif")
        Check("ChOverwrite")
        Btn("CmdDo").PerformClick()
        Assert.Equal({10, 5, 180, 90}, Cut(IO.Path.Combine(Work, "a.png")))
        Assert.Equal({5, 10, 90, 180}, Cut(IO.Path.Combine(Work, "b.bmp")))
        Using b As New Bitmap(IO.Path.Combine(Work, "b.bmp"))
            Assert.Equal(Imaging.ImageFormat.Bmp.Guid, b.RawFormat.Guid)
        End Using
        ' Apart from the preview file Jpg.jpg, no new file appears in Work.
        Assert.Equal(2, IO.Directory.GetFiles(Work, "*.*").Count(Function(p) Not p.EndsWith("Jpg.jpg")))
        ' The next run into a folder writes the chosen type again, not the last file's.
        Ctl(Of CheckBox)("ChOverwrite").Checked = False
        Assert.Equal({"a.gif", "b.gif"}, IO.Directory.GetFiles(Crop()).Select(Function(p) IO.Path.GetFileName(p)).OrderBy(Function(name) name))
    End Sub

    <Fact>
    Public Sub ManualModeCropsEachPictureWithItsOwnMarginsOnNext()
        Picture(IO.Path.Combine(Work, "a.png"), 400, 300)
        Picture(IO.Path.Combine(Work, "b.png"), 200, 400)
        AddFiles(Work, "a.png", "b.png")
        Dim out As String = NewFolder()
        Dim waited As New List(Of String)
        ' OnWait records a picture only if its output does not exist yet. It then sets a left
        ' margin of 10% for row 0 or 20% for row 1 and clicks CmdNext.
        OnWait = Sub(row)
                     ' Nothing of this picture is written before CmdNext.
                     If Not IO.File.Exists(IO.Path.Combine(out, Grid().Rows(row).Cells(0).Value & ".png")) Then waited.Add(Grid().Rows(row).Cells(0).Value)
                     N("TL").Value = 10 * (row + 1)
                     Btn("CmdNext").PerformClick()
                 End Sub
        Check("ChMan")
        Check("OPPng")
        Crop(out)
        ' Distinct is needed because a tick may call OnWait again for the same row before CmdNext
        ' takes effect. The left margins are 10% of 400 = 40 for a and 20% of 200 = 40 for b.
        Assert.Equal({"a", "b"}, waited.Distinct())
        Assert.Equal({40, 15, 340, 270}, Cut(IO.Path.Combine(out, "a.png")))
        Assert.Equal({40, 20, 150, 360}, Cut(IO.Path.Combine(out, "b.png")))
        ' After the last picture, CmdNext is off again.
        Assert.False(Btn("CmdNext").Enabled)
    End Sub

    <Fact>
    Public Sub DeletesTheSelectedRowAndClearsTheList()
        For Each name As String In {"a", "b", "c"}
            Picture(IO.Path.Combine(Work, name & ".png"), 60, 40)
        Next
        AddFiles(Work, "a.png", "b.png", "c.png")
        ' The current cell picks row 1, b, for deletion, and the status strip's SBFC then shows 2.
        Grid().CurrentCell = Grid().Rows(1).Cells(0)
        Btn("CmdDelete").PerformClick()
        Assert.Equal({"a", "c"}, Grid().Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value.ToString()))
        Assert.Equal("2", Ctl(Of StatusStrip)("StatusStrip1").Items("SBFC").Text)
        AddFiles(Work, "b.png")
        Assert.Equal(3, Grid().Rows.Count)
        ' A right-button mouse up on a cell, raised by reflection, clears the whole list, which
        ' also turns CmdDo off.
        GetType(DataGridView).GetMethod("OnCellMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid(), {New DataGridViewCellMouseEventArgs(0, 0, 1, 1, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))})
        Assert.Equal(0, Grid().Rows.Count)
        Assert.False(Btn("CmdDo").Enabled)
    End Sub

    <Fact>
    Public Sub UnregisteredRefusesExifAndSubfoldersAndCutsAtMost50Pictures()
        ' When unregistered, the form refuses the EXIF and subfolder options and disables TMark.
        ' Of the 51 pictures read from the top folder, only 50 are cut.
        Assert.False(Check("ChExif"))
        Assert.False(Ctl(Of TextBox)("TMark").Enabled)
        Assert.False(Check("ChSub"))
        Dim pics As String = IO.Path.Combine(Work, "pics")
        For i As Integer = 1 To 51
            Picture(IO.Path.Combine(pics, i & ".png"), 40, 30)
        Next
        Picture(IO.Path.Combine(pics, "sub", "s.png"), 40, 30)
        ReadFolder(pics)
        Assert.Equal(51, Grid().Rows.Count)
        Assert.Equal(50, IO.Directory.GetFiles(Crop()).Length)
    End Sub

    <Fact>
    Public Sub ClosingAsksThenWritesEnd()
        Answer = "Cancel"
        ' Answering the closing question with Cancel keeps the form and leaves the start value at
        ' "0". Answering OK closes the form and writes "End", and both questions count in Boxes.
        F.Close()
        Assert.False(F.IsDisposed)
        Assert.Equal("0", GetSetting("PicsCut", "Default", "PicCut", ""))
        Answer = "OK"
        F.Close()
        Assert.Equal(2, Boxes)
        Assert.Equal("End", GetSetting("PicsCut", "Default", "PicCut", ""))
    End Sub

    <Fact>
    Public Sub AnyOtherStartValueEndsTheProgramAtOnce()
        ' Closing first writes "End", so the exe started under mono sees a start value other than
        ' "0" and must exit within a minute. If it hangs, it is killed so the test run does not
        ' hang.
        F.Close()
        Dim info As New ProcessStartInfo("mono", """" & IO.Path.Combine(BinDir, "PicCut.exe") & """") With {.UseShellExecute = False}
        Using p As Process = Process.Start(info)
            Dim ended As Boolean = p.WaitForExit(60000)
            If Not ended Then p.Kill()
            Assert.True(ended)
        End Using
        Assert.Equal("End", GetSetting("PicsCut", "Default", "PicCut", ""))
    End Sub

End Class
