''' <summary>
''' Rotates an image clockwise by a whole number of degrees onto a new bitmap sized to the rotated
''' bounding box. Rotate normalizes the angle and passes it to one of four quadrant helpers. Each
''' helper measures the box from the angle's offset within its quadrant, then translates and rotates
''' a Graphics so the drawn image lands at non-negative coordinates.
''' </summary>
Module Module1
    Private img1 As Image
    Private Const PI As Double = 3.14159265

    Public Function Rotate(ByVal imgSource As System.Drawing.Image, ByVal degree As Integer) As System.Drawing.Image
        ' Mod keeps the dividend's sign, so -90 stays -90 here and becomes 270 below, while 450
        ' becomes 90.
        degree = degree Mod 360
        If degree < 0 Then
            degree = 360 + degree
        End If

        If imgSource Is Nothing Then
            Return Nothing
        End If

        Dim myout As System.Drawing.Image = Nothing
        ' Any exception from a helper is caught and leaves myout as Nothing, so the caller gets
        ' Nothing.
        Try
            Select Case degree
                Case 0 To 89
                    myout = Rotate0_90(imgSource, degree)
                Case 90 To 179
                    myout = Rotate90_180(imgSource, degree)
                Case 180 To 269
                    myout = Rotate180_270(imgSource, degree)
                Case 270 To 359
                    myout = Rotate270_360(imgSource, degree)
            End Select
        Catch

        End Try
        Return myout
    End Function

    'Rotate0_90
    Private Function Rotate0_90(ByVal img As System.Drawing.Image, ByVal degree As Integer) As System.Drawing.Image
        ' For 30 degrees on a 100x50 image, sin is 0.5 and cos about 0.866, giving a box of
        ' 86.6+25 by 50+43.3, which CInt rounds to 112x93.
        Dim a As Double = degree / 180 * PI
        Dim sin_v As Double = System.Math.Sin(a)
        Dim cos_v As Double = System.Math.Cos(a)

        Dim dbWidth As Integer = CInt(img.Width * cos_v + img.Height * sin_v)
        Dim dbHeight As Integer = CInt(img.Width * sin_v + img.Height * cos_v)

        ' The output has no alpha channel, so transparency in the source is lost.
        Dim bmpOut As Bitmap = New Bitmap(dbWidth, dbHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(bmpOut)

        ' A clockwise turn pushes the image's lower-left corner left of the origin, so shifting
        ' right by Height*sin (25 in the example) keeps it inside.
        g.TranslateTransform(CSng(img.Height * sin_v), 0)
        g.RotateTransform(degree)
        g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height))
        g.Dispose()
        Return bmpOut
    End Function

    'Rotate90_180
    Private Function Rotate90_180(ByVal img As System.Drawing.Image, ByVal degree As Integer) As System.Drawing.Image
        ' Only the part beyond 90 feeds sin and cos, and the bitmap swaps its sides for the extra
        ' quarter turn; at exactly 90 it is Height by Width with translation (Height, 0).
        Dim a As Double = (degree - 90) / 180 * PI
        Dim sin_v As Double = System.Math.Sin(a)
        Dim cos_v As Double = System.Math.Cos(a)

        Dim dbWidth As Integer = CInt(img.Width * cos_v + img.Height * sin_v)
        Dim dbHeight As Integer = CInt(img.Width * sin_v + img.Height * cos_v)

        Dim bmpOut As Bitmap = New Bitmap(dbHeight, dbWidth, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(bmpOut)

        g.TranslateTransform(CSng(dbHeight), CSng(img.Height * sin_v))
        g.RotateTransform(degree)
        g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height))
        g.Dispose()
        Return bmpOut
    End Function

    'Rotate180_270
    Private Function Rotate180_270(ByVal img As System.Drawing.Image, ByVal degree As Integer) As System.Drawing.Image
        ' At exactly 180 the box equals the source size, and translating by (Width, Height) brings
        ' the upside-down image back into view.
        Dim a As Double = (degree - 180) / 180 * PI
        Dim sin_v As Double = System.Math.Sin(a)
        Dim cos_v As Double = System.Math.Cos(a)

        Dim dbWidth As Integer = CInt(img.Width * cos_v + img.Height * sin_v)
        Dim dbHeight As Integer = CInt(img.Width * sin_v + img.Height * cos_v)

        Dim bmpOut As Bitmap = New Bitmap(dbWidth, dbHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(bmpOut)

        g.TranslateTransform(CSng(img.Width * cos_v), CSng(dbHeight))
        g.RotateTransform(degree)
        g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height))
        g.Dispose()
        Return bmpOut
    End Function

    'Rotate270_360
    Private Function Rotate270_360(ByVal img As System.Drawing.Image, ByVal degree As Integer) As System.Drawing.Image
        ' At exactly 270 the bitmap is Height by Width, and the downward shift by Width holds
        ' points that rotate to negative y.
        Dim a As Double = (degree - 270) / 180 * PI
        Dim sin_v As Double = System.Math.Sin(a)
        Dim cos_v As Double = System.Math.Cos(a)

        Dim dbWidth As Integer = CInt(img.Width * cos_v + img.Height * sin_v)
        Dim dbHeight As Integer = CInt(img.Width * sin_v + img.Height * cos_v)

        Dim bmpOut As Bitmap = New Bitmap(dbHeight, dbWidth, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(bmpOut)

        g.TranslateTransform(0, CSng(img.Width * cos_v))
        g.RotateTransform(degree)
        g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height))
        g.Dispose()
        Return bmpOut
    End Function
End Module
