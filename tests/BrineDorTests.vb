Imports System.Drawing.Imaging

' 003 BrineDor: the parent writes FilesBatRename/Exif = "<photo>|..." and starts the helper; the
' count of fields picks the job. Each photo's tags are read back from the file it wrote.
Public Class BrineDorTests

    Private Const Product As String = "文件批量处理百宝箱V10.0"
    Private ReadOnly Folder As String = NewFolder()

    Private Function Jpeg(ByVal name As String, ParamArray tags() As Object) As String
        Return Photo(IO.Path.Combine(Folder, name), ImageFormat.Jpeg, tags)
    End Function

    Private Shared Sub Run(ByVal job As String)
        RunParent("FilesBatRename", "Exif=" & job, "BrineDor.exe")
    End Sub

    <Fact>
    Public Sub WritesTheDateIntoTheThreeDateTags()
        Dim path As String = Jpeg("a.jpg", &H10F, "Canon", &H132, "2020:01:01 00:00:00", &H9003, "2020:01:01 00:00:00", &H9004, "2020:01:01 00:00:00")
        Run(path & "|2021:03:04 05:06:07")
        Assert.Equal({"2021:03:04 05:06:07", "2021:03:04 05:06:07", "2021:03:04 05:06:07", Product, "Canon"},
                     {Tag(path, &H132), Tag(path, &H9003), Tag(path, &H9004), Tag(path, 305), Tag(path, &H10F)})
    End Sub

    <Fact>
    Public Sub CopiesTheSourcesTagsIntoTheTarget()
        Dim source As String = Jpeg("src.jpg", &H10F, "Nikon", &H110, "D750", 40091, "源", &H9003, "2019:09:09 09:09:09")
        Dim target As String = Jpeg("dst.jpg", &H13B, "Wang")
        Run(source & "|" & target & "|My Album")
        Assert.Equal({"Nikon", "D750", "源", "2019:09:09 09:09:09", "Wang", "My Album"},
                     {Tag(target, &H10F), Tag(target, &H110), Tag(target, 40091), Tag(target, &H9003), Tag(target, &H13B), Tag(target, 305)})
    End Sub

    <Fact>
    Public Sub WritesTheSummaryAndLeavesAFieldLeftEmptyAsItWas()
        Dim path As String = Jpeg("a.jpg", &H10F, "Canon", 40092, "old comment")
        Run(path & "|海边||Li|sea;sun|Trip")
        Assert.Equal({"海边", "old comment", "Li", "sea;sun", "Trip", Product},
                     {Tag(path, 40091), Tag(path, 40092), Tag(path, 40093), Tag(path, 40094), Tag(path, 40095), Tag(path, 305)})
    End Sub

    <Fact>
    Public Sub KeepsATiffATiffWithSevenFields()
        Dim path As String = Photo(IO.Path.Combine(Folder, "a.tif"), ImageFormat.Tiff)
        Run(path & "|T|C|A|K|S|Scanner")
        Dim data() As Byte = IO.File.ReadAllBytes(path)
        Assert.Equal("II*", Text.Encoding.ASCII.GetString(data, 0, 3))
        ' libgdiplus reads no summary tag from a TIFF: look for them in its first directory.
        Dim at As Integer = BitConverter.ToInt32(data, 4)
        Dim ids = Enumerable.Range(0, BitConverter.ToUInt16(data, at)).Select(Function(k) CInt(BitConverter.ToUInt16(data, at + 2 + k * 12)))
        Assert.Equal({40091, 40092, 40093, 40094, 40095}, ids.Where(Function(id) id >= 40091 And id <= 40095))
        Assert.Equal("Scanner", Tag(path, 305))
        Using picture As Image = Image.FromFile(path)
            Assert.Equal(New Size(64, 48), picture.Size)
        End Using
    End Sub

    <Fact>
    Public Sub AJobOfNoModeOrWithAPhotoMissingChangesNothing()
        Dim path As String = Jpeg("a.jpg", &H10F, "Canon", &H9003, "2020:01:01 00:00:00")
        Dim before() As Byte = IO.File.ReadAllBytes(path)
        Dim missing As String = IO.Path.Combine(Folder, "missing.jpg")
        For Each job As String In {path & "|not a date", path & "|2021:03:04 05:06:07|x", path & "|a|b|c|d", path & "|" & missing, missing & "|2021:03:04 05:06:07"}
            Run(job)
            Assert.Equal(before, IO.File.ReadAllBytes(path))
        Next
        Assert.False(IO.File.Exists(missing))
    End Sub

End Class
