' STAND-IN for two members of Windows GDI+ (System.Drawing) that libgdiplus, Mono's System.Drawing
' here, does not do as Windows does:
' - Image.Save: Windows writes the picture's PropertyItems into the file it saves, in a JPEG as an
'   EXIF APP1 segment, in a TIFF as entries of its directory; libgdiplus writes none into a JPEG
'   and only a few into a TIFF. Save lets libgdiplus encode the pixels, then writes all the
'   PropertyItems as a TIFF directory (little-endian "II"): IFD0, the Exif IFD (tag 34665) and the
'   GPS IFD (tag 34853). The thumbnail and GDI+'s own tags (20480-24575) are left out.
' - Image.SetPropertyItem: Windows takes an item with no value, and its value's own length, not
'   Len; libgdiplus throws, and copies Len bytes. Here an item with no value empties that tag, so
'   it is written as no tag.
' - Image.FromFile: Windows lists the tags of a photo's IFD0, Exif IFD and GPS IFD, their numbers
'   in the machine's (little-endian) order; libgdiplus hands them in the file's order ("MM" photos
'   come byte-swapped) and lists neither a TIFF's XP tags nor its Exif IFD. FromFile reads them
'   from the file itself, a JPEG's APP1 Exif or a TIFF; a TIFF's layout stays as libtiff reads it.
Module GdiPlus

    Private Class Entry
        Public Type As Short
        Public Count As Integer
        Public Data() As Byte
    End Class

    ' Tags that point into the file: the directory written here sets its own.
    Private ReadOnly Pointers() As Integer = {&H111, &H117, &H201, &H202, &H8769, &H8825, &HA005}
    ' The image layout of a TIFF, which libtiff's own directory gives.
    Private ReadOnly Layout() As Integer = {254, 256, 257, 258, 259, 262, 273, 277, 278, 279, 284, 317, 320, 322, 323, 324, 325, 338, 339}

    Public Sub SetPropertyItem(ByVal picture As Image, ByVal item As Imaging.PropertyItem)
        If item.Value IsNot Nothing AndAlso item.Value.Length > 0 Then
            item.Len = item.Value.Length
            picture.SetPropertyItem(item)
        ElseIf Array.IndexOf(picture.PropertyIdList, item.Id) >= 0 Then
            picture.RemovePropertyItem(item.Id)
        End If
    End Sub

    Public Function FromFile(ByVal filename As String) As Image
        Dim picture As Image = Image.FromFile(filename)
        Dim data() As Byte = IO.File.ReadAllBytes(filename)
        Dim tiff As Boolean = data.Length > 8 AndAlso (data(0) = &H49 OrElse data(0) = &H4D) AndAlso data(1) = data(0)
        Dim start As Integer = If(tiff, 0, ExifStart(data))
        If start < 0 OrElse start + 8 > data.Length Then Return picture
        Dim items As List(Of Imaging.PropertyItem) = ReadTags(data, start)
        For Each id As Integer In picture.PropertyIdList
            If (id And &HF000) <> &H5000 AndAlso Not (tiff AndAlso Array.IndexOf(Layout, id) >= 0) Then picture.RemovePropertyItem(id)
        Next
        For Each item As Imaging.PropertyItem In items
            If Not (tiff AndAlso Array.IndexOf(Layout, item.Id) >= 0) Then picture.SetPropertyItem(item)
        Next
        Return picture
    End Function

    ' Where the TIFF header of a JPEG's APP1 Exif segment starts, or -1.
    Private Function ExifStart(ByVal data() As Byte) As Integer
        Dim at As Integer = 2
        Do While data.Length > 2 AndAlso data(0) = &HFF AndAlso data(1) = &HD8 AndAlso at + 10 < data.Length AndAlso data(at) = &HFF AndAlso data(at + 1) <> &HDA
            If data(at + 1) = &HE1 AndAlso Text.Encoding.ASCII.GetString(data, at + 4, 4) = "Exif" Then Return at + 10
            at += 2 + data(at + 2) * 256 + data(at + 3)
        Loop
        Return -1
    End Function

    ' The tags of IFD0 and of the Exif and GPS IFDs that it points to, each number little-endian.
    Private Function ReadTags(ByVal data() As Byte, ByVal start As Integer) As List(Of Imaging.PropertyItem)
        Dim big As Boolean = data(start) = &H4D
        Dim number As Func(Of Long, Integer, Long) =
            Function(at, size)
                Dim n As Long = 0
                For b As Integer = 0 To size - 1
                    n = n Or CLng(data(at + If(big, size - 1 - b, b))) << (8 * b)
                Next
                Return n
            End Function
        Dim items As New List(Of Imaging.PropertyItem)
        Dim ifds As New List(Of Long)({number(start + 4, 4)})
        For i As Integer = 0 To 2
            If i >= ifds.Count OrElse start + ifds(i) + 2 > data.Length Then Exit For
            Dim at As Long = start + ifds(i)
            For k As Integer = 0 To number(at, 2) - 1
                Dim entry As Long = at + 2 + k * 12
                If entry + 12 > data.Length Then Exit For
                Dim id As Integer = number(entry, 2), type As Short = number(entry + 2, 2)
                If i = 0 AndAlso (id = &H8769 OrElse id = &H8825) Then ifds.Add(number(entry + 8, 4))
                Dim length As Long = number(entry + 4, 4) * Size(type)
                Dim from As Long = If(length > 4, start + number(entry + 8, 4), entry + 8)
                If Array.IndexOf(Pointers, id) >= 0 OrElse length = 0 OrElse from + length > data.Length Then Continue For
                Dim item As Imaging.PropertyItem = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(Imaging.PropertyItem)), Imaging.PropertyItem)
                item.Id = id
                item.Type = type
                item.Len = length
                item.Value = New Byte(length - 1) {}
                ' A rational's two numbers are turned one by one.
                Dim unit As Integer = If(type = 5 OrElse type = 10, 4, Size(type))
                For b As Integer = 0 To length - 1
                    item.Value(b) = data(from + If(big, b - b Mod unit + unit - 1 - b Mod unit, b))
                Next
                items.Add(item)
            Next
        Next
        Return items
    End Function

    Public Sub Save(ByVal picture As Image, ByVal filename As String, ByVal format As Imaging.ImageFormat)
        Dim entries As New SortedDictionary(Of Integer, Entry)
        Dim encoded As New IO.MemoryStream()
        ' libgdiplus encodes the pixels of a copy that holds no PropertyItems (some it cannot write).
        Using pixels As Image = DirectCast(picture, Bitmap).Clone(New Rectangle(Point.Empty, picture.Size), picture.PixelFormat)
            pixels.Save(encoded, format)
        End Using
        Dim data() As Byte = encoded.ToArray()
        Dim output As New IO.MemoryStream()
        If format.Equals(Imaging.ImageFormat.Tiff) Then
            Dim at As Integer = BitConverter.ToInt32(data, 4)
            For k As Integer = 0 To BitConverter.ToUInt16(data, at) - 1
                Dim e As New Entry With {.Type = BitConverter.ToInt16(data, at + 4 + k * 12), .Count = BitConverter.ToInt32(data, at + 6 + k * 12)}
                ReDim e.Data(e.Count * Size(e.Type) - 1)
                Array.Copy(data, If(e.Data.Length > 4, BitConverter.ToInt32(data, at + 10 + k * 12), at + 10 + k * 12), e.Data, 0, e.Data.Length)
                entries(BitConverter.ToUInt16(data, at + 2 + k * 12)) = e
            Next
            AddItems(picture, entries, True)
            ' The new IFD0 goes after libtiff's file, whose pixels stay where its offsets say.
            Dim start As Integer = data.Length + data.Length Mod 2
            BitConverter.GetBytes(start).CopyTo(data, 4)
            output.Write(data, 0, data.Length)
            If data.Length Mod 2 = 1 Then output.WriteByte(0)
            Dim tree() As Byte = Directories(entries, start)
            output.Write(tree, 0, tree.Length)
        Else
            AddItems(picture, entries, False)
            Dim tiff As New IO.MemoryStream()
            tiff.Write({&H49, &H49, 42, 0, 8, 0, 0, 0}, 0, 8)
            Dim tree() As Byte = Directories(entries, 8)
            tiff.Write(tree, 0, tree.Length)
            Dim length As Integer = 8 + CInt(tiff.Length)
            output.Write({data(0), data(1), &HFF, &HE1, CByte(length >> 8), CByte(length And &HFF), &H45, &H78, &H69, &H66, 0, 0}, 0, 12)
            tiff.WriteTo(output)
            output.Write(data, 2, data.Length - 2)
        End If
        IO.File.WriteAllBytes(filename, output.ToArray())
    End Sub

    Private Sub AddItems(ByVal picture As Image, ByVal entries As SortedDictionary(Of Integer, Entry), ByVal tiff As Boolean)
        For Each item As Imaging.PropertyItem In picture.PropertyItems
            If (item.Id And &HF000) = &H5000 OrElse Array.IndexOf(Pointers, item.Id) >= 0 Then Continue For
            If tiff AndAlso Array.IndexOf(Layout, item.Id) >= 0 AndAlso entries.ContainsKey(item.Id) Then Continue For
            Dim e As New Entry With {.Type = item.Type, .Count = item.Len \ Size(item.Type), .Data = item.Value}
            ' An ASCII value ends with a NUL.
            If item.Type = 2 AndAlso (item.Value.Length = 0 OrElse item.Value(item.Value.Length - 1) <> 0) Then
                ReDim Preserve e.Data(item.Value.Length)
                e.Count = e.Data.Length
            End If
            entries(item.Id) = e
        Next
    End Sub

    Private Function Size(ByVal type As Short) As Integer
        Select Case type
            Case 3, 8 : Return 2
            Case 4, 9, 11 : Return 4
            Case 5, 10, 12 : Return 8
            Case Else : Return 1
        End Select
    End Function

    ' IFD0 at offset "at" from the TIFF header, then the Exif IFD and the GPS IFD that it points to.
    Private Function Directories(ByVal entries As SortedDictionary(Of Integer, Entry), ByVal at As Integer) As Byte()
        Dim main As New SortedDictionary(Of Integer, Entry), exif As New SortedDictionary(Of Integer, Entry), gps As New SortedDictionary(Of Integer, Entry)
        For Each pair As KeyValuePair(Of Integer, Entry) In entries
            Dim id As Integer = pair.Key
            If id < &H20 Then
                gps(id) = pair.Value
            ElseIf id = &H829A OrElse id = &H829D OrElse (id >= &H8822 AndAlso id <= &H8832) OrElse (id >= &H9000 AndAlso id <= &H92FF) OrElse (id >= &HA000 AndAlso id <= &HA4FF) Then
                exif(id) = pair.Value
            Else
                main(id) = pair.Value
            End If
        Next
        If exif.Count > 0 Then main(&H8769) = New Entry With {.Type = 4, .Count = 1}
        If gps.Count > 0 Then main(&H8825) = New Entry With {.Type = 4, .Count = 1}
        Dim next0 As Integer = at + Directory(main, 0).Length
        If exif.Count > 0 Then main(&H8769).Data = BitConverter.GetBytes(next0)
        Dim exifBytes() As Byte = If(exif.Count > 0, Directory(exif, next0), New Byte() {})
        If gps.Count > 0 Then main(&H8825).Data = BitConverter.GetBytes(next0 + exifBytes.Length)
        Dim gpsBytes() As Byte = If(gps.Count > 0, Directory(gps, next0 + exifBytes.Length), New Byte() {})
        Return Directory(main, at).Concat(exifBytes).Concat(gpsBytes).ToArray()
    End Function

    ' One directory: its count, its entries in tag order, no next IFD, then the values longer than four bytes.
    Private Function Directory(ByVal entries As SortedDictionary(Of Integer, Entry), ByVal at As Integer) As Byte()
        Dim body As New IO.MemoryStream(), values As New IO.MemoryStream()
        Dim valueAt As Integer = at + 2 + entries.Count * 12 + 4
        body.Write(BitConverter.GetBytes(CShort(entries.Count)), 0, 2)
        For Each pair As KeyValuePair(Of Integer, Entry) In entries
            Dim e As Entry = pair.Value
            If e.Data Is Nothing Then e.Data = New Byte(3) {}
            body.Write(BitConverter.GetBytes(CUShort(pair.Key)), 0, 2)
            body.Write(BitConverter.GetBytes(e.Type), 0, 2)
            body.Write(BitConverter.GetBytes(e.Count), 0, 4)
            If e.Data.Length > 4 Then
                body.Write(BitConverter.GetBytes(valueAt + CInt(values.Length)), 0, 4)
                values.Write(e.Data, 0, e.Data.Length)
                If values.Length Mod 2 = 1 Then values.WriteByte(0)
            Else
                body.Write(e.Data, 0, e.Data.Length)
                body.Write(New Byte(3) {}, 0, 4 - e.Data.Length)
            End If
        Next
        body.Write(New Byte(3) {}, 0, 4)
        values.WriteTo(body)
        Return body.ToArray()
    End Function

End Module
