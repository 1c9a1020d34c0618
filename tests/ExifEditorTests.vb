Imports System.Drawing.Imaging
Imports System.Reflection

' Photos made for 002's and 003's tests, and their tags read back from the file.
Friend Module ExifPhotos

    ''' <summary>A 64x48 photo with these tags (id, text, id, text...), saved with its EXIF as Windows GDI+ saves it.</summary>
    Function Photo(ByVal path As String, ByVal format As ImageFormat, ParamArray tags() As Object) As String
        ' The blank picture is first encoded into memory so that it can be read back below. The
        ' stream stays open while the picture read from it is in use.
        Dim encoded As New IO.MemoryStream()
        Using blank As New Bitmap(64, 48, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(blank)
                g.Clear(Color.SteelBlue)
            End Using
            blank.Save(encoded, format)
        End Using
        ' libgdiplus takes PropertyItems only on a picture read from a file or stream.
        Using picture As Image = Image.FromStream(encoded)
            ' Tags come in pairs, so k steps by two: tags(k) is the id and tags(k + 1) is its
            ' value.
            For k As Integer = 0 To tags.Length - 1 Step 2
                ' PropertyItem has no public constructor, so an instance is made without running
                ' one, and each of its fields is then filled in by hand.
                Dim item As PropertyItem = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(PropertyItem)), PropertyItem)
                item.Id = CInt(tags(k))
                ' A Short value becomes type 3. Text becomes type 1 for ids from &H9C9B (40091)
                ' upward and type 2 below that. For example, (&H8827, 400S) gives 3, (40093,
                ' "Ann") gives 1 and (&H110, "EOS 5D") gives 2.
                item.Type = If(TypeOf tags(k + 1) Is Short, 3S, If(item.Id >= &H9C9B, 1S, 2S))
                ' Type 3 stores the two bytes of the Short. Text gets a trailing null and is
                ' encoded as UTF-16 for type 1 or ASCII for type 2, so "Ann" takes eight bytes as
                ' type 1 and "Canon" takes six as type 2.
                item.Value = If(item.Type = 3, BitConverter.GetBytes(CShort(tags(k + 1))), If(item.Type = 1, Text.Encoding.Unicode, Text.Encoding.ASCII).GetBytes(CStr(tags(k + 1)) & vbNullChar))
                ' Len must equal the byte count just produced.
                item.Len = item.Value.Length
                picture.SetPropertyItem(item)
            Next
            ' The save happens while the picture from the stream is still open, because the tags
            ' exist only on that in-memory picture.
            GdiPlus.Save(picture, path, format)
        End Using
        ' The path it was given is returned, so callers can build arrays of paths in one
        ' expression.
        Return path
    End Function

    ''' <summary>A tag's text as the file holds it (XP tags UTF-16, others GB2312), or Nothing.</summary>
    Function Tag(ByVal path As String, ByVal id As Integer) As String
        ' Image.FromFile keeps the file open until the Using ends, so the tag is read and the file
        ' released before a test writes to it again.
        Using picture As Image = Image.FromFile(path)
            For Each item As PropertyItem In picture.PropertyItems
                ' The first item with the id wins. Trailing nulls are trimmed, so a stored "Canon"
                ' plus null compares equal to "Canon".
                If item.Id = id Then Return If(item.Type = 1, Text.Encoding.Unicode, Text.Encoding.GetEncoding("GB2312")).GetString(item.Value).TrimEnd(ChrW(0))
            Next
        End Using
        ' Tests compare against this Nothing to prove that a tag was never written.
        Return Nothing
    End Function

End Module

' 002 ExifEditor: its window in-process, as a user drives it: the file dialog answered, the check
' boxes set, the grid edited, the buttons clicked and each message box closed.
Public Class ExifEditorTests
    Implements IDisposable

    ''' <summary>
    ''' These flags let reflection reach the editor's and the dialog's private members.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own folder and its own
    ''' editor window.
    ''' </summary>
    Private ReadOnly Folder As String = NewFolder()
    Private ReadOnly Editor As New ExifEditor.Form1()
    ''' <summary>
    ''' Messages counts the message boxes the timer closed. Said holds the text of the last one, or
    ''' Nothing when that window has no msgbox_text field.
    ''' </summary>
    Private Messages As Integer
    Private Said As String

    Public Sub New()
        ' Showing the form and pumping the message loop once lets its load handling run before a
        ' test touches its controls.
        Editor.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Editor.Dispose()
    End Sub

    Private Function Ctl(Of T As Control)(ByVal name As String) As T
        ' Find searches nested containers too. Indexing (0) throws when no control has that name,
        ' which fails the test.
        Return DirectCast(Editor.Controls.Find(name, True)(0), T)
    End Function

    Private Function Grid() As DataGridView
        Return Ctl(Of DataGridView)("DG")
    End Function

    Private Function Row(ByVal label As String) As DataGridViewRow
        ' This returns the first row whose label cell equals the text. First throws if the grid
        ' has no such row.
        Return Grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = label)
    End Function

    ''' <summary>Clicks a button while a timer answers what it opens: the file dialog chooses these files, a message box is closed.</summary>
    Private Sub Click(ByVal button As String, ParamArray files() As String)
        ' The editor's file dialog is read from its private CdgF property, so the timer can
        ' recognise that dialog's window and fill it in.
        Dim dialog As FileDialog = DirectCast(Editor.GetType().GetProperty("CdgF", Flags).GetValue(Editor), FileDialog)
        ' PerformClick blocks while a modal dialog or message box is open. The timer ticks inside
        ' that modal loop every 100 ms and answers whatever is showing.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' The loop walks a copy of the open forms because closing a form changes the
                ' collection.
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open Is Editor OrElse Not open.Visible Then Continue For
                    ' The dialog's window is the one matching its private form field. Its
                    ' file-name box gets every file quoted with the folder and joined by spaces,
                    ' and then its open button is clicked.
                    If open Is GetType(FileDialog).GetField("form", Flags).GetValue(dialog) Then
                        DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(dialog), ComboBox).Text = String.Join(" ", files.Select(Function(f) """" & IO.Path.Combine(Folder, f) & """"))
                        DirectCast(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(dialog), Button).PerformClick()
                    Else
                        ' Any other visible window is taken to be a message box: it is counted,
                        ' its text is kept, and it is closed.
                        Messages += 1
                        Said = CStr(open.GetType().GetField("msgbox_text", Flags)?.GetValue(open))
                        open.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            ' Finally disposes the timer even if the click throws, so the timer cannot answer
            ' windows in a later step.
            Ctl(Of Button)(button).PerformClick()
        Finally
            timer.Dispose()
        End Try
        ' Messages posted while the dialog closed are handled before the caller checks the form.
        Application.DoEvents()
    End Sub

    Private Function Load(ParamArray names() As String) As String()
        ' Every photo gets the same make, model and date tags, and then all of them are added in
        ' one pass through the dialog. The returned paths keep the order of the names.
        Dim paths() As String = names.Select(Function(n) Photo(IO.Path.Combine(Folder, n), ImageFormat.Jpeg, &H10F, "Canon", &H110, "EOS 5D", &H9003, "2020:01:02 03:04:05")).ToArray()
        Click("CmdAdd", names)
        Return paths
    End Function

    <Fact>
    Public Sub LoadsTheListShowsEachPhotoAndAppliesEditedRowsToTheSelectedOne()
        ' Only the selected photo, here the first, takes the edited rows. Its date tag is
        ' untouched, and the second photo keeps its model.
        Dim paths() As String = Load("a.jpg", "b.jpg")
        Assert.Equal(paths, Ctl(Of ListBox)("List1").Items.Cast(Of String)())
        Assert.Equal("EOS 5D", Row("相机型号").Cells(1).Value)
        Row("相机型号").Cells(1).Value = "EOS R5"
        Row("设备制造商").Cells(1).Value = "佳能"
        Click("CmdApply")
        Assert.Equal("EOS R5", Tag(paths(0), &H110))
        Assert.Equal("佳能", Tag(paths(0), &H10F))
        Assert.Equal("2020:01:02 03:04:05", Tag(paths(0), &H9003))
        Assert.Equal("EOS 5D", Tag(paths(1), &H110))
        ' A double click on the second photo shows its EXIF.
        Ctl(Of ListBox)("List1").SelectedIndex = 1
        ' OnDoubleClick is protected, so it is invoked by reflection to stand in for a user's
        ' double click on the list.
        GetType(Control).GetMethod("OnDoubleClick", Flags).Invoke(Ctl(Of ListBox)("List1"), {EventArgs.Empty})
        Assert.Equal("Canon", Row("设备制造商").Cells(1).Value)
    End Sub

    <Fact>
    Public Sub WritesTheSummaryRowsIntoEveryPhotoAndABlankRowStopsNothing()
        Dim paths() As String = Load("a.jpg", "b.jpg")
        ' With ChSumAll set, the summary rows go into every listed photo. The 备注 row is left
        ' empty, so its tag stays absent (Nothing), and other tags such as the model survive.
        Ctl(Of CheckBox)("ChSumAll").Checked = True
        Row("标题").Cells(1).Value = "海边"
        Row("作者").Cells(1).Value = "Li"
        Row("关键字").Cells(1).Value = "sea;sun"
        Row("主题").Cells(1).Value = "Trip"
        Click("CmdApply")
        For Each path As String In paths
            Assert.Equal({"海边", Nothing, "Li", "sea;sun", "Trip"}, {Tag(path, 40091), Tag(path, 40092), Tag(path, 40093), Tag(path, 40094), Tag(path, 40095)})
            Assert.Equal("EOS 5D", Tag(path, &H110))
        Next
    End Sub

    <Fact>
    Public Sub ShowsEachTextAndNumberOnceAndAppliesTheSummaryRowsAsUtf16()
        Dim names() As String = {"a.jpg", "b.jpg", "c.jpg"}
        Dim paths() As String = names.Select(Function(n) Photo(IO.Path.Combine(Folder, n), ImageFormat.Jpeg, 40091, "Alpha", 40092, "old comment", 40093, "Ann", &H8827, 400S)).ToArray()
        ' exiftool gives the third photo an ISO tag that holds two numbers, 400 and 800.
        Output("exiftool", "-q -overwrite_original -ISO=""400 800"" """ & paths(2) & """")
        Click("CmdAdd", names)
        ' The count label shows all three files, and the rows show each tag once. The numeric
        ' value 400 appears as "ISO-400".
        Assert.Equal("文件数：3", Ctl(Of Label)("LNum").Text)
        Assert.Equal({"Alpha", "old comment", "Ann", "ISO-400"}, {"标题", "备注", "作者", "ISO速度"}.Select(Function(r) Row(r).Cells(1).Value))
        Row("标题").Cells(1).Value = "海边"
        Click("CmdApply")
        ' Only the edited title changes and the author stays. The new title is stored with type 1,
        ' the UTF-16 form that Tag decodes.
        Assert.Equal({"海边", "Ann"}, {Tag(paths(0), 40091), Tag(paths(0), 40093)})
        Using picture As Image = Image.FromFile(paths(0))
            Assert.Equal(1S, picture.GetPropertyItem(40091).Type)
        End Using
        ' A tag of two numbers shows both.
        Ctl(Of ListBox)("List1").SelectedIndex = 2
        GetType(Control).GetMethod("OnDoubleClick", Flags).Invoke(Ctl(Of ListBox)("List1"), {EventArgs.Empty})
        Assert.Equal("ISO-400, 800", Row("ISO速度").Cells(1).Value)
    End Sub

    <Fact>
    Public Sub LeavesAListedFileThatIsNoPictureAsItWasAndNamesIt()
        ' b.jpg carries a picture's extension but holds text. Applying to all photos must write a,
        ' leave b's bytes alone, and name only b in the message.
        Dim a As String = Photo(IO.Path.Combine(Folder, "a.jpg"), ImageFormat.Jpeg, &H10F, "Canon")
        Dim b As String = IO.Path.Combine(Folder, "b.jpg")
        IO.File.WriteAllText(b, "not a picture")
        Click("CmdAdd", "a.jpg", "b.jpg")
        Ctl(Of CheckBox)("ChSumAll").Checked = True
        Row("作者").Cells(1).Value = "Li"
        Click("CmdApply")
        Assert.Equal({"Li", "Canon"}, {Tag(a, 40093), Tag(a, &H10F)})
        Assert.Equal("not a picture", IO.File.ReadAllText(b))
        Assert.Contains(b, Said)
        Assert.DoesNotContain(a, Said)
        ' Shown alone and written alone, it ends nothing either.
        Ctl(Of ListBox)("List1").SelectedIndex = 1
        GetType(Control).GetMethod("OnDoubleClick", Flags).Invoke(Ctl(Of ListBox)("List1"), {EventArgs.Empty})
        ' Double-clicking the non-picture shows its path in LExif.
        Assert.Equal(b, Ctl(Of Label)("LExif").Text)
        Ctl(Of CheckBox)("ChSumAll").Checked = False
        ' Said is cleared so that the next check sees only a message from this second apply.
        Said = ""
        Click("CmdApply")
        Assert.Equal("not a picture", IO.File.ReadAllText(b))
        Assert.Contains(b, Said)
    End Sub

    <Fact>
    Public Sub GivesEachPhotoItsFileNameAsTitleAndKeepsItsOtherTags()
        ' With CHTitle set, each photo's title becomes its file name without the last extension,
        ' so "b.x.jpg" gives "b.x" and replaces the old title. The make and author tags are kept,
        ' and b gains no author.
        Dim a As String = Photo(IO.Path.Combine(Folder, "海边 1.jpg"), ImageFormat.Jpeg, &H10F, "Canon", 40093, "Ann")
        Dim b As String = Photo(IO.Path.Combine(Folder, "b.x.jpg"), ImageFormat.Jpeg, &H10F, "Nikon", 40091, "old")
        Click("CmdAdd", "海边 1.jpg", "b.x.jpg")
        Ctl(Of CheckBox)("CHTitle").Checked = True
        Click("CmdApply")
        Assert.Equal({"海边 1", "Canon", "Ann"}, {Tag(a, 40091), Tag(a, &H10F), Tag(a, 40093)})
        Assert.Equal({"b.x", "Nikon", Nothing}, {Tag(b, 40091), Tag(b, &H10F), Tag(b, 40093)})
    End Sub

    <Fact>
    Public Sub CopiesEveryTagOfASourceIntoEveryPhoto()
        Dim paths() As String = Load("a.jpg", "b.jpg")
        ' With ChNew on, CmdScr picks src.jpg as the source, and applying adds its tags to both
        ' photos. The make becomes Nikon, the two tags the photos lacked appear, and the model,
        ' which the source lacks, stays EOS 5D.
        Dim source As String = Photo(IO.Path.Combine(Folder, "src.jpg"), ImageFormat.Jpeg, &H10F, "Nikon", &H13B, "Wang", 40091, "源")
        Ctl(Of CheckBox)("ChNew").Checked = True
        Click("CmdScr", "src.jpg")
        Click("CmdApply")
        For Each path As String In paths
            Assert.Equal({"Nikon", "EOS 5D", "Wang", "源"}, {Tag(path, &H10F), Tag(path, &H110), Tag(path, &H13B), Tag(path, 40091)})
        Next
    End Sub

    <Fact>
    Public Sub TakesTheShootingDateFromTheFileNameAndResetsTheFileTime()
        ' The digits in IMG_20190607_080910 give 2019-06-07 08:09:10, which is written in colon
        ' form into both date tags. ChResetMod sets the file's last write time to the TModData
        ' text, read as local time.
        Dim path As String = Photo(IO.Path.Combine(Folder, "IMG_20190607_080910.jpg"), ImageFormat.Jpeg, &H10F, "Canon")
        Click("CmdAdd", IO.Path.GetFileName(path))
        Ctl(Of CheckBox)("ChDateNameTo").Checked = True
        Ctl(Of CheckBox)("ChResetMod").Checked = True
        Ctl(Of TextBox)("TModData").Text = "2015-05-05 10:11:12"
        Click("CmdApply")
        Assert.Equal("2019:06:07 08:09:10", Tag(path, &H9003))
        Assert.Equal("2019:06:07 08:09:10", Tag(path, &H9004))
        Assert.Equal(#5/5/2015 10:11:12 AM#, IO.File.GetLastWriteTime(path))
    End Sub

    <Fact>
    Public Sub ADateRowThatIsNoDateGoesBack()
        Load("a.jpg")
        Dim cell As DataGridViewCell = Row("原始日期时间").Cells(1)
        ' type puts the text into the cell's editing control and commits it as a user's typing
        ' would, then returns the cell's value.
        Dim type As Func(Of String, Object) =
            Function(text)
                Grid.CurrentCell = cell
                Grid.BeginEdit(True)
                Grid.EditingControl.Text = text
                Grid.EndEdit()
                Return cell.Value
            End Function
        ' Text that is not a date leaves the previous value in place. A date in the tag's colon
        ' form is taken as typed.
        Assert.Equal("2020:01:02 03:04:05", type("not a date"))
        Assert.Equal("2021:12:31 23:59:58", type("2021:12:31 23:59:58"))
    End Sub

End Class
