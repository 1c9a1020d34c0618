' 001 PicsToAniGif: the parent hands one tab-separated job (a GB2312 list of pictures, delay ms,
' repeat, frame rate, quality, width, height, out.gif); the helper writes an animated GIF, one
' frame a picture, and its progress "i/N" in PicsCut/PicsToGif.
Imports System.Drawing.Imaging

Public Class PicsToAniGifTests

    ' Red 40x30 (a Chinese name, as GB2312 in the list), green 60x50, blue 20x20.
    Private Shared Function Pictures(ByVal folder As String) As String()
        Dim made As New List(Of String)
        For Each p As Object() In {New Object() {"红.png", 40, 30, Color.Red, ImageFormat.Png},
                                   New Object() {"b.jpg", 60, 50, Color.Lime, ImageFormat.Jpeg},
                                   New Object() {"c.bmp", 20, 20, Color.Blue, ImageFormat.Bmp}}
            Using picture As New Bitmap(CInt(p(1)), CInt(p(2)))
                Using g As Graphics = Graphics.FromImage(picture)
                    g.Clear(CType(p(3), Color))
                End Using
                made.Add(IO.Path.Combine(folder, CStr(p(0))))
                picture.Save(made.Last(), CType(p(4), ImageFormat))
            End Using
        Next
        Return made.ToArray()
    End Function

    ' Writes the list (one path a CRLF line), runs the job through the parent and returns what
    ' the parent printed; the GIF is folder/out.gif.
    Private Shared Function Run(ByVal folder As String, ByVal pictures As String(), ByVal fields As String) As String
        Dim list As String = IO.Path.Combine(folder, "list.txt")
        IO.File.WriteAllText(list, String.Concat(pictures.Select(Function(p) p & vbCrLf)), Text.Encoding.GetEncoding("GB2312"))
        Dim job As String = WinPath(list) & vbTab & fields.Replace(" ", vbTab) & vbTab & WinPath(IO.Path.Combine(folder, "out.gif"))
        Return RunParent("PicsCut", "PicsToGif=", "PicsToAniGif.exe", job)
    End Function

    ' Each frame's size, delay (1/100 s) and strongest colour; libgdiplus gives the active frame's
    ' delay, and no time dimension to a single frame.
    Private Shared Function Frames(ByVal folder As String) As String()
        Dim found As New List(Of String)
        Using gif As New Bitmap(IO.Path.Combine(folder, "out.gif"))
            Dim animated As Boolean = gif.FrameDimensionsList.Contains(FrameDimension.Time.Guid)
            For i As Integer = 0 To If(animated, gif.GetFrameCount(FrameDimension.Time), 1) - 1
                If animated Then gif.SelectActiveFrame(FrameDimension.Time, i)
                Dim c As Color = gif.GetPixel(gif.Width \ 2, gif.Height \ 2)
                Dim strongest As String = If(c.R > 200 AndAlso c.G < 50 AndAlso c.B < 50, "R", If(c.G > 200 AndAlso c.R < 50 AndAlso c.B < 50, "G", If(c.B > 200 AndAlso c.R < 50 AndAlso c.G < 50, "B", c.ToString())))
                found.Add(gif.Width & "x" & gif.Height & " " & BitConverter.ToInt32(gif.GetPropertyItem(&H5100).Value, 0) & " " & strongest)
            Next
        End Using
        Return found.ToArray()
    End Function

    ' The NETSCAPE2.0 loop count (0 = for ever), or -1 without one.
    Private Shared Function LoopCount(ByVal folder As String) As Integer
        Dim bytes As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(folder, "out.gif"))
        Dim at As Integer = Text.Encoding.ASCII.GetString(bytes).IndexOf("NETSCAPE2.0")
        Return If(at < 0, -1, BitConverter.ToUInt16(bytes, at + 13))
    End Function

    <Fact>
    Public Sub MakesOneFrameAPictureAtTheSetSizeWithDelayAndLoop()
        Dim folder As String = NewFolder()
        Dim output As String = Run(folder, Pictures(folder), "200 0 0 90 32 24")
        Assert.Equal({"32x24 20 R", "32x24 20 G", "32x24 20 B"}, Frames(folder))
        Assert.Equal(0, LoopCount(folder))
        Assert.Matches("PicsToGif=\d/3\r?\n", output)
    End Sub

    <Fact>
    Public Sub APositiveRateReplacesTheDelay()
        Dim folder As String = NewFolder()
        Run(folder, Pictures(folder), "200 3 4 90 32 24")
        Assert.Equal({"32x24 25 R", "32x24 25 G", "32x24 25 B"}, Frames(folder))
        Assert.Equal(3, LoopCount(folder))
    End Sub

    <Fact>
    Public Sub AZeroWidthOrHeightKeepsThePicturesSize()
        Dim folder As String = NewFolder()
        Run(folder, Pictures(folder), "100 0 0 90 0 24")
        Assert.Equal({"40x30 10 R", "40x30 10 G", "40x30 10 B"}, Frames(folder))
    End Sub

    <Fact>
    Public Sub APictureThatCannotBeReadEndsTheFrames()
        Dim folder As String = NewFolder()
        Dim made As String() = Pictures(folder)
        Dim broken As String = IO.Path.Combine(folder, "broken.png")
        IO.File.WriteAllText(broken, "not a picture")
        Run(folder, {made(0), broken, made(2)}, "100 0 0 90 32 24")
        Assert.Equal({"32x24 10 R"}, Frames(folder))
    End Sub

    <Fact>
    Public Sub WithoutAJobItEndsAndWritesNothing()
        Dim output As String = RunParent("PicsCut", "PicsToGif=", "PicsToAniGif.exe")
        Assert.Contains("PicsToGif=" & vbLf, output.Replace(vbCr, ""))
    End Sub

End Class
