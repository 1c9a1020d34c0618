Imports System.Drawing.Imaging

' 003 BrineDor: the parent writes FilesBatRename/Exif = "<photo>|..." and starts the helper; the
' count of fields picks the job. Each photo's tags are read back from the file it wrote.
Public Class BrineDorTests

    ''' <summary>
    ''' Value expected in the Software tag (305) when a job names none. The date and summary jobs
    ''' leave it there, so several tests check 305 against it.
    ''' </summary>
    Private Const Product As String = "文件批量处理百宝箱V10.0"
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own folder and can reuse
    ''' names such as a.jpg.
    ''' </summary>
    Private ReadOnly Folder As String = NewFolder()

    ''' <summary>
    ''' Tags come as id, value pairs, as the calls below pass them, for example &amp;H10F then
    ''' "Canon".
    ''' </summary>
    Private Function Jpeg(ByVal name As String, ParamArray tags() As Object) As String
        Return Photo(IO.Path.Combine(Folder, name), ImageFormat.Jpeg, tags)
    End Function

    ''' <summary>
    ''' The job string is the whole Exif value, with "|" between its fields, and its field count
    ''' picks the job.
    ''' </summary>
    Private Shared Sub Run(ByVal job As String)
        RunParent("FilesBatRename", "Exif=" & job, "BrineDor.exe")
    End Sub

    ''' <summary>A photo made by libgdiplus (no EXIF) and given these tags by exiftool, an outside reader and writer.</summary>
    Private Function Tagged(ByVal name As String, ByVal format As ImageFormat, ParamArray tags() As String) As String
        Dim path As String = IO.Path.Combine(Folder, name)
        ' A blank 64 x 48 picture is written first, so exiftool has a real file of the chosen
        ' format to tag.
        Using blank As New Bitmap(64, 48, PixelFormat.Format24bppRgb)
            blank.Save(path, format)
        End Using
        ' -overwrite_original makes exiftool rewrite the file in place rather than keep a renamed
        ' backup beside it. The path goes last, after the tag assignments.
        ExifTool(tags.Concat({"-overwrite_original", path}).ToArray())
        Return path
    End Function

    ''' <summary>What exiftool prints: here each value asked for, one a line, joined with "|".</summary>
    Private Shared Function ExifTool(ParamArray args() As String) As String
        ' Quoting each argument keeps a value with spaces, such as a date and time, as one
        ' argument. With -s3 each value prints on its own line, so the values come back joined as
        ' "a|b|c".
        Return Output("exiftool", String.Join(" ", args.Select(Function(a) """" & a & """"))).Replace(vbLf, "|")
    End Function

    <Fact>
    Public Sub WritesTheDateIntoTheThreeDateTags()
        ' Three date tags are set: DateTime (&H132), DateTimeOriginal (&H9003) and
        ' DateTimeDigitized (&H9004). Make (&H10F) is there to show that other tags survive.
        Dim path As String = Jpeg("a.jpg", &H10F, "Canon", &H132, "2020:01:01 00:00:00", &H9003, "2020:01:01 00:00:00", &H9004, "2020:01:01 00:00:00")
        Run(path & "|2021:03:04 05:06:07")
        Assert.Equal({"2021:03:04 05:06:07", "2021:03:04 05:06:07", "2021:03:04 05:06:07", Product, "Canon"},
                     {Tag(path, &H132), Tag(path, &H9003), Tag(path, &H9004), Tag(path, 305), Tag(path, &H10F)})
    End Sub

    <Fact>
    Public Sub CopiesTheSourcesTagsIntoTheTarget()
        ' The source has Make, Model (&H110), XPTitle (40091) and DateTimeOriginal. The target has
        ' only Artist (&H13B).
        Dim source As String = Jpeg("src.jpg", &H10F, "Nikon", &H110, "D750", 40091, "源", &H9003, "2019:09:09 09:09:09")
        Dim target As String = Jpeg("dst.jpg", &H13B, "Wang")
        Run(source & "|" & target & "|My Album")
        ' The target gains the source's tags and keeps its own Artist, and the third field lands
        ' in Software (305).
        Assert.Equal({"Nikon", "D750", "源", "2019:09:09 09:09:09", "Wang", "My Album"},
                     {Tag(target, &H10F), Tag(target, &H110), Tag(target, 40091), Tag(target, &H9003), Tag(target, &H13B), Tag(target, 305)})
    End Sub

    <Fact>
    Public Sub WritesTheSummaryAndLeavesAFieldLeftEmptyAsItWas()
        Dim path As String = Jpeg("a.jpg", &H10F, "Canon", 40092, "old comment")
        ' The fields after the path map to XPTitle, XPComment, XPAuthor, XPKeywords and XPSubject
        ' (40091 to 40095). The empty second field keeps "old comment", and with no field for
        ' Software it gets Product.
        Run(path & "|海边||Li|sea;sun|Trip")
        Assert.Equal({"海边", "old comment", "Li", "sea;sun", "Trip", Product},
                     {Tag(path, 40091), Tag(path, 40092), Tag(path, 40093), Tag(path, 40094), Tag(path, 40095), Tag(path, 305)})
    End Sub

    <Fact>
    Public Sub KeepsATiffATiffWithSevenFields()
        Dim path As String = Photo(IO.Path.Combine(Folder, "a.tif"), ImageFormat.Tiff)
        ' The same five summary fields plus a seventh, which becomes Software.
        Run(path & "|T|C|A|K|S|Scanner")
        Dim data() As Byte = IO.File.ReadAllBytes(path)
        ' A little-endian TIFF starts with "II*", so the job must not have turned the file into
        ' another format.
        Assert.Equal("II*", Text.Encoding.ASCII.GetString(data, 0, 3))
        ' libgdiplus reads no summary tag from a TIFF: look for them in its first directory.
        Dim at As Integer = BitConverter.ToInt32(data, 4)
        ' The offset at byte 4 points to the first directory. It holds a 2-byte entry count and
        ' then 12-byte entries, each starting with its 2-byte tag id.
        Dim ids = Enumerable.Range(0, BitConverter.ToUInt16(data, at)).Select(Function(k) CInt(BitConverter.ToUInt16(data, at + 2 + k * 12)))
        ' All five XP tags must be present, in ascending order as TIFF directories keep them.
        Assert.Equal({40091, 40092, 40093, 40094, 40095}, ids.Where(Function(id) id >= 40091 And id <= 40095))
        Assert.Equal("Scanner", Tag(path, 305))
        Using picture As Image = Image.FromFile(path)
            ' The rewritten file must still decode at its 64 x 48 size.
            Assert.Equal(New Size(64, 48), picture.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ABigEndianPhotoKeepsItsNumbersThroughTheDateJob()
        ' ExifByteOrder=MM makes the EXIF block big-endian, so the numbers must come back
        ' unchanged after the date is rewritten. Under -n, ResolutionUnit inches reads back as 2.
        Dim path As String = Tagged("mm.jpg", ImageFormat.Jpeg, "-ExifByteOrder=MM", "-ISO=200", "-Orientation#=1", "-ResolutionUnit=inches", "-XResolution=300", "-Make=Canon", "-DateTimeOriginal=2020:01:01 00:00:00")
        Run(path & "|2021:03:04 05:06:07")
        ' -n prints numbers instead of their names. Software is read through Tag and appended to
        ' the exiftool line.
        Assert.Equal("200|1|2|300|Canon|2021:03:04 05:06:07|" & Product, ExifTool("-s3", "-n", "-ISO", "-Orientation", "-ResolutionUnit", "-XResolution", "-Make", "-DateTimeOriginal", path) & "|" & Tag(path, 305))
    End Sub

    <Fact>
    Public Sub ATiffKeepsTheTagsOfAFieldLeftEmptyAndItsExifIfd()
        Dim path As String = Tagged("a.tif", ImageFormat.Tiff, "-XPAuthor=Ann", "-XPTitle=Old", "-DateTimeOriginal=2019:02:03 04:05:06", "-ISO=100")
        ' Title New; comment, author and keywords empty; subject Trip; Software Scanner. Ann must
        ' survive, and DateTimeOriginal and ISO must still be found in the Exif IFD.
        Run(path & "|New||||Trip|Scanner")
        Assert.Equal("New|Ann|Trip|2019:02:03 04:05:06|100|Scanner", ExifTool("-s3", "-XPTitle", "-XPAuthor", "-XPSubject", "-DateTimeOriginal", "-ISO", "-Software", path))
    End Sub

    <Fact>
    Public Sub AJobOfNoModeOrWithAPhotoMissingChangesNothing()
        Dim path As String = Jpeg("a.jpg", &H10F, "Canon", &H9003, "2020:01:01 00:00:00")
        Dim before() As Byte = IO.File.ReadAllBytes(path)
        Dim missing As String = IO.Path.Combine(Folder, "missing.jpg")
        ' Five jobs that must change nothing: a second field that is no date, a date followed by
        ' an extra field, five fields, a missing photo as the second field, and a missing photo as
        ' the first.
        For Each job As String In {path & "|not a date", path & "|2021:03:04 05:06:07|x", path & "|a|b|c|d", path & "|" & missing, missing & "|2021:03:04 05:06:07"}
            Run(job)
            ' The comparison is byte for byte, so even a rewrite that kept every tag would fail
            ' it.
            Assert.Equal(before, IO.File.ReadAllBytes(path))
        Next
        ' A job that names a missing photo must not create it.
        Assert.False(IO.File.Exists(missing))
    End Sub

    <Fact>
    Public Sub AFileThatIsNoPictureIsLeftAsItWasInEachJob()
        Dim path As String = Jpeg("a.jpg", &H10F, "Canon", &H9003, "2020:01:01 00:00:00")
        Dim tiff As String = Photo(IO.Path.Combine(Folder, "a.tif"), ImageFormat.Tiff)
        ' Jobs on photos first, which leave their temporary pictures beside the helper.
        Run(path & "|2021:03:04 05:06:07")
        Run(tiff & "|T|C|A|K|S|Scanner")
        Dim bad As String = IO.Path.Combine(Folder, "bad.jpg"), badTiff As String = IO.Path.Combine(Folder, "bad.tif")
        ' Date and summary jobs on a JPEG that is no picture, that file as the second field of a
        ' two-field job, and a seven-field job on a TIFF that is no picture.
        For Each job As String In {bad & "|2021:03:04 05:06:07", bad & "|T||A|K|S", path & "|" & bad, badTiff & "|T|C|A|K|S|Scanner"}
            ' Both files are written again before each job, so each job starts from the same
            ' non-pictures and is checked on its own.
            IO.File.WriteAllText(bad, "not a picture")
            IO.File.WriteAllText(badTiff, "not a picture")
            Run(job)
            Assert.Equal({"not a picture", "not a picture"}, {IO.File.ReadAllText(bad), IO.File.ReadAllText(badTiff)})
        Next
    End Sub

End Class
