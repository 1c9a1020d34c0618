''' <summary>
''' Maps a tag number to its display label. Keys are boxed Integers, so look up with an Integer such
''' as PropertyItem.Id, because a Short or Long key never matches. An unlisted tag returns Nothing.
''' </summary>
Public Class clsEXIFHash
    Inherits Hashtable

    Public Sub New()
        With Me
            ' Add throws on a repeated tag number, so each key may appear only once or
            ' construction fails.
            .Add(&H9C9B, "标题")                           ' WinXP Title
            .Add(&H9C9C, "备注")                        ' WinXP Comment
            .Add(&H9C9D, "作者")                          ' WinXP Author
            .Add(&H9C9E, "关键字")                             ' WinXP Keywords
            .Add(&H9C9F, "主题")                         ' WinXP Subject

            .Add(&H112, "方向")                       ' Orientation
            .Add(&H11A, "水平分辨率")                        ' XResolution
            .Add(&H11B, "垂直分辨率")                        ' YResolution
            .Add(&H128, "位深度")                 ' ResolutionUnit
            .Add(&H829D, "F 值")                          ' FNumber
            .Add(&H8822, "曝光程序")                   ' ExposureProgram
            .Add(&H131, "软件版本")                             ' Software
            .Add(&H100, "宽度")       ' PixXDim
            .Add(&H101, "高度")    ' PixYDim
            .Add(&H115, "位深")              ' SamplesPerPixel

            .Add(&H10E, "图像说明")             ' ImageDescription
            .Add(&H10F, "设备制造商")                      ' Equipment Make
            .Add(&H110, "相机型号")                     ' Equipment Model
            .Add(&H829A, "曝光时间")                    ' ExposureTime
            .Add(&H8827, "ISO速度")                       ' ISOSpeedRatings
            .Add(&H9000, "创建软件")                           ' ExifVer
            .Add(&H9003, "原始日期时间")          ' Date Time Original
            .Add(&H9004, "数码日期时间")         ' Date Time Digitized
        End With
    End Sub
End Class
