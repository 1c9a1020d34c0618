' 004 FileProsEditor: the parent asks in FilesBatRename/Pros for "fileMKWkeywordMKWsubjectMKWtitleMKWauthorMKWcomment";
' the helper writes those summary properties into the OLE document and replies 修改成功, or 修改失败.

Public Class FileProsEditorTests

    Private Shared Function Ask(ByVal file As String) As String
        ' The request is "Pros=" and the path, then the five values separated by MKW in the order
        ' keywords, subject, title, author, comments. RunParent returns what the parent printed.
        Return RunParent("FilesBatRename", "Pros=" & WinPath(file) & "MKW关键词MKW主题MKW标题 TitleMKW作者MKW备注 comment", "FileProsEditor.exe")
    End Function

    Private Shared Function Summary(ByVal fs As NPOI.POIFS.FileSystem.POIFSFileSystem) As NPOI.HPSF.SummaryInformation
        ' The summary property set is read from the OLE root under its standard stream name.
        Return CType(NPOI.HPSF.PropertySetFactory.Create(fs.Root, NPOI.HPSF.SummaryInformation.DEFAULT_STREAM_NAME), NPOI.HPSF.SummaryInformation)
    End Function

    Private Shared Sub AssertWritten(ByVal info As NPOI.HPSF.SummaryInformation)
        ' Each field must equal the value sent for it, so a swapped field order in the request
        ' fails here.
        Assert.Equal({"关键词", "主题", "标题 Title", "作者", "备注 comment"}, {info.Keywords, info.Subject, info.Title, info.Author, info.Comments})
    End Sub

    <Fact>
    Public Sub WritesTheFivePropertiesIntoAnXlsAndADoc()
        Dim folder As String = NewFolder()
        ' A workbook that has summary properties already, and a Word-like file that has none.
        Dim xls As String = IO.Path.Combine(folder, "a.xls")
        Dim book As New NPOI.HSSF.UserModel.HSSFWorkbook()
        book.CreateSheet("S").CreateRow(0).CreateCell(0).SetCellValue("cell")
        ' The workbook gets a title and a last author in advance. This proves that the title is
        ' replaced, while the last author, which is not one of the five, survives along with the
        ' cell.
        book.CreateInformationProperties()
        book.SummaryInformation.Title = "old"
        book.SummaryInformation.LastAuthor = "kept"
        Using f As New IO.FileStream(xls, IO.FileMode.Create)
            book.Write(f)
        End Using
        Dim doc As String = IO.Path.Combine(folder, "b.doc")
        Dim fs As New NPOI.POIFS.FileSystem.POIFSFileSystem()
        Using f As New IO.FileStream(doc, IO.FileMode.Create)
            ' The .doc is a bare OLE file with only a 5000-byte zero-filled WordDocument stream
            ' and no summary stream. The helper must add a summary stream without changing that
            ' stream's size.
            fs.CreateDocument(New IO.MemoryStream(New Byte(4999) {}), "WordDocument")
            fs.WriteFileSystem(f)
        End Using

        Assert.Contains("Pros=修改成功", Ask(xls))
        Assert.Contains("Pros=修改成功", Ask(doc))

        Using f As New IO.FileStream(xls, IO.FileMode.Open)
            Dim back As New NPOI.HSSF.UserModel.HSSFWorkbook(f)
            AssertWritten(back.SummaryInformation)
            Assert.Equal("kept", back.SummaryInformation.LastAuthor)
            Assert.Equal("cell", back.GetSheet("S").GetRow(0).GetCell(0).StringCellValue)
        End Using
        Using f As New IO.FileStream(doc, IO.FileMode.Open)
            fs = New NPOI.POIFS.FileSystem.POIFSFileSystem(f)
            AssertWritten(Summary(fs))
            Assert.Equal(5000, CType(fs.Root.GetEntry("WordDocument"), NPOI.POIFS.FileSystem.DocumentEntry).Size)
        End Using
    End Sub

    <Fact>
    Public Sub RepliesFailureForAMissingFileOrOneThatIsNoOleDocument()
        Dim folder As String = NewFolder()
        ' A missing path must fail, print no success, and not create the file.
        Dim output As String = Ask(IO.Path.Combine(folder, "missing.doc"))
        Assert.Contains("Pros=修改失败", output)
        Assert.DoesNotContain("修改成功", output)
        Dim text As String = IO.Path.Combine(folder, "plain.doc")
        IO.File.WriteAllText(text, "no OLE document")
        ' A text file is not an OLE document, so failure is reported and the file keeps its
        ' content.
        Assert.Contains("Pros=修改失败", Ask(text))
        Assert.Equal("no OLE document", IO.File.ReadAllText(text))
        Assert.False(IO.File.Exists(IO.Path.Combine(folder, "missing.doc")))
    End Sub

End Class
