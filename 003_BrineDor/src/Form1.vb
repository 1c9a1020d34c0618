''' <summary>
''' Runs one image-metadata job stored in the registry and then ends the process, so the form is
''' never shown. It first finds a companion executable beside its own to choose the registry name
''' and a default title, then splits the stored job on "|". Depending on the field count and which
''' paths exist, it copies property items from one image onto another, rewrites date tags with a
''' given timestamp, or writes five text tags from fields 1 to 5. In every mode the title tag is set
''' to the chosen title. The edited image is saved to a temporary file beside the executable, which
''' is then copied over the destination.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim tmpPath As String
        Dim tmpLong, LastField, TagId As Long
        Dim MyTargetPic, MyPic As System.Drawing.Image
        Dim TmpApp_Name, TmpExifTitle, TmpProdName As String
        Dim TmpTiff, TmpisChangeTitle, TmpBackExif, TmpMark As Boolean
        Dim BeChangePropertyItem, newItem2 As System.Drawing.Imaging.PropertyItem
        Dim TmpArray As Byte()
        ' These flags serve two purposes. In a date job, isBackE, isChanged, isChangedDay and
        ' TmpBackExif fill in that order as a count of date tags rewritten. In a field job, each
        ' one marks that a tag from 40091 to 40095 was found, and isBackOut marks the title tag.
        Dim isBackE, isBackOut, isChanged, isChangedDay As Boolean
        Dim ModifyDay As String
        Dim TmpValue As String
        Dim fullStr() As String

        TmpTiff = False
        TmpisChangeTitle = False
        isChangedDay = False

        ' tmpPath keeps the trailing separator of the executable's folder. The Tmp.jpg and Tmp.tif
        ' working files are written there as well.
        tmpLong = InStrRev(Windows.Forms.Application.ExecutablePath, IO.Path.DirectorySeparatorChar)
        tmpPath = Strings.Left(Windows.Forms.Application.ExecutablePath, tmpLong)
        ' The companion found decides both the registry name passed to GetSetting and the default
        ' title written into images. FilesBatRename is checked first, so it wins when both are
        ' present.
        If Dir(tmpPath & "\FilesBatRename.exe") <> "" Then
            TmpApp_Name = "FilesBatRename"
            TmpProdName = "文件批量处理百宝箱V10.0"
        ElseIf Dir(tmpPath & "\PicsCut.exe") <> "" Then
            TmpApp_Name = "PicsCut"
            TmpProdName = "图片批量水印裁剪精华版V6.0"
        Else
            Beep()
            End
        End If
        ' GetSetting reads the key "Exif" in section "Default" under that name. A missing or empty
        ' value beeps and falls through to End, so nothing is processed.
        TmpValue = GetSetting(TmpApp_Name, "Default", "Exif", "")
        If TmpValue = "" Then
            Beep()
        Else
            ' Field 0 is always an existing image path. Field 1 is a target image path, a
            ' timestamp, or the first tag text, depending on the mode.
            fullStr = Split(TmpValue, "|")
            TmpValue = fullStr(0)
            TmpExifTitle = fullStr(1)
            ' LastField is the highest field index, so "a.jpg|b.jpg" gives 1 and a seven-field
            ' job gives 6.
            LastField = UBound(fullStr)
            ' From here on, a runtime error skips to the next statement instead of ending the
            ' handler. This is how jobs with too few fields for an index still run on.
            On Error Resume Next
            ' In a job of three or four fields, a non-empty field 2 replaces the default title. In
            ' a job of seven or more fields, field 6 does.
            If Not (fullStr(2) Is Nothing) And fullStr(2) <> "" And LastField < 4 Then
                TmpProdName = fullStr(2)
            ElseIf LastField >= 6 Then
                TmpProdName = fullStr(6)
                ' Five characters catch both extensions. For example, "a.TIFF" gives ".tiff" and
                ' "x.tif" gives "x.tif", and both contain ".tif".
                Dim TmpB As String = Strings.Right(fullStr(0), 5).ToLower
                If InStr(TmpB, ".tif") <> 0 Then
                    TmpTiff = True
                End If
            End If

            ' Copy mode needs both field 0 and field 1 to be existing files and at most three
            ' fields. Field 0 is the metadata source and field 1 is the image that receives it.
            If (Dir(TmpValue) <> "") And (Dir(TmpExifTitle) <> "") And LastField < 3 Then
                MyPic = GdiPlus.FromFile(TmpValue)
                MyTargetPic = GdiPlus.FromFile(TmpExifTitle)
                For Each BeChangePropertyItem In MyPic.PropertyItems
                    TagId = BeChangePropertyItem.Id
                    ' Every item except tags 282 and 283 is set onto the target, so the target
                    ' keeps its own values for those two. Title tags are rewritten in GB2312
                    ' before they are copied.
                    If TagId <> 282 And TagId <> 283 Then
                        If TagId = 20530 Or TagId = 305 Then
                            TmpArray = System.Text.Encoding.GetEncoding("Gb2312").GetBytes(TmpProdName)
                            BeChangePropertyItem.Len = TmpArray.Length
                            BeChangePropertyItem.Value = TmpArray
                            TmpisChangeTitle = True
                        End If
                        MyTargetPic.SetPropertyItem(BeChangePropertyItem)
                    End If
                Next
                ' If the source had no title tag, the target's first existing item is reused as a
                ' template and retagged as 305 with the title. A target with no property items
                ' gains no title.
                If Not TmpisChangeTitle Then
                    For Each newItem2 In MyTargetPic.PropertyItems
                        TmpArray = System.Text.Encoding.GetEncoding("Gb2312").GetBytes(TmpProdName)
                        newItem2.Id = 305 ' 新的标题
                        newItem2.Type = 2 ' 类型ASCII
                        newItem2.Len = TmpArray.Length
                        newItem2.Value = TmpArray
                        MyTargetPic.SetPropertyItem(newItem2)
                        Exit For
                    Next
                End If
                ' This branch always encodes JPEG, whatever extension the target has. The Tmp.jpg
                ' of an earlier job goes first, so a failed save leaves nothing to copy.
                IO.File.Delete(tmpPath & "\Tmp.jpg")
                GdiPlus.Save(MyTargetPic, tmpPath & "\Tmp.jpg", Drawing.Imaging.ImageFormat.Jpeg)
                MyPic.Dispose()
                MyTargetPic.Dispose()
                MyTargetPic = Nothing
                On Error Resume Next
                FileCopy(tmpPath & "\Tmp.jpg", TmpExifTitle)
            ElseIf Dir(TmpValue) <> "" Then
                ' A timestamp such as "yyyy:MM:dd HH:mm:ss" has the colons before its first space
                ' turned into dashes, giving "yyyy-MM-dd HH:mm:ss" for IsDate. With no space,
                ' InStr gives 0 and the text stays unchanged.
                If LastField < 2 Then
                    tmpLong = InStr(TmpExifTitle, " ")
                    ModifyDay = Replace(Strings.Left(TmpExifTitle, tmpLong), ":", "-") & Mid(TmpExifTitle, tmpLong + 1)
                End If
                ' ModifyDay is only built for two-field jobs. Jobs of three to five fields
                ' therefore fail this test and beep. Date mode needs exactly two fields, and field
                ' mode needs six or more.
                If IsDate(ModifyDay) Or LastField > 4 Then
                    MyPic = GdiPlus.FromFile(TmpValue)
                    For Each BeChangePropertyItem In MyPic.PropertyItems
                        TagId = BeChangePropertyItem.Id
                        ' exif日期
                        If (TagId = 36867 Or TagId = 306 Or TagId = 36868 Or TagId = 36867) And LastField < 3 Then
                            Dim EncodType As New System.Text.ASCIIEncoding
                            TmpArray = EncodType.GetBytes(TmpExifTitle)
                            BeChangePropertyItem.Value = TmpArray
                            GdiPlus.SetPropertyItem(MyPic, BeChangePropertyItem)
                            ' Each matching date tag advances the cascade by one flag. After the
                            ' third match, isBackE, isChanged and isChangedDay are all set, and
                            ' the test further down leaves the loop.
                            If isChangedDay Then
                                TmpBackExif = True
                            End If
                            If isChanged Then
                                isChangedDay = True
                            End If
                            If isBackE Then
                                isChanged = True
                            End If
                            isBackE = True

                            ' -通用-标题
                        ElseIf TagId = 20530 Or TagId = 305 Then
                            TmpArray = System.Text.Encoding.GetEncoding("Gb2312").GetBytes(TmpProdName)
                            BeChangePropertyItem.Len = TmpArray.Length
                            BeChangePropertyItem.Value = TmpArray
                            MyPic.SetPropertyItem(BeChangePropertyItem)
                            TmpisChangeTitle = True
                            isBackOut = True
                        ElseIf LastField >= 4 Then 'exif标题 
                            Dim isChange As Boolean = False
                            Dim TmpStr As String
                            If BeChangePropertyItem.Id = 40091 Then
                                TmpStr = fullStr(1)
                                isChange = True
                                isBackE = True
                                If Trim(fullStr(1)) = "" Then
                                    isChange = False
                                End If
                            ElseIf BeChangePropertyItem.Id = 40092 Then
                                TmpStr = fullStr(2)
                                isChange = True
                                If Trim(fullStr(2)) = "" Then
                                    isChange = False
                                End If
                                isChanged = True
                            ElseIf BeChangePropertyItem.Id = 40093 Then
                                TmpStr = fullStr(3)
                                isChange = True
                                If Trim(fullStr(3)) = "" Then
                                    isChange = False
                                End If
                                isChangedDay = True
                            ElseIf BeChangePropertyItem.Id = 40094 Then
                                TmpStr = fullStr(4)
                                isChange = True
                                If Trim(fullStr(4)) = "" Then
                                    isChange = False
                                End If
                                TmpBackExif = True
                            ElseIf BeChangePropertyItem.Id = 40095 Then
                                TmpStr = fullStr(5)
                                isChange = True
                                If Trim(fullStr(5)) = "" Then
                                    isChange = False
                                End If
                                TmpMark = True
                            End If
                            If isChange Then
                                TmpArray = System.Text.ASCIIEncoding.Unicode.GetBytes(TmpStr)
                                BeChangePropertyItem.Len = TmpArray.Length
                                BeChangePropertyItem.Value = TmpArray
                                MyPic.SetPropertyItem(BeChangePropertyItem)
                            End If
                        End If

                        ' Field jobs stop scanning once all five tags and the title have been
                        ' seen. Date jobs stop after three date tags.
                        If LastField > 3 Then
                            If isBackE And isChanged And isChangedDay And TmpBackExif And TmpMark And isBackOut Then
                                Exit For
                            End If
                        Else
                            If isBackE And isChanged And isChangedDay Then
                                Exit For
                            End If

                        End If
                    Next

                    ' This is the same fallback as in copy mode. The image's first item is
                    ' retagged as the title when no title tag existed.
                    If Not TmpisChangeTitle Then
                        For Each newItem2 In MyPic.PropertyItems
                            TmpArray = System.Text.Encoding.GetEncoding("Gb2312").GetBytes(TmpProdName)
                            newItem2.Id = 305 ' 新的标题
                            newItem2.Type = 2 ' 类型ASCII
                            newItem2.Len = TmpArray.Length
                            newItem2.Value = TmpArray
                            MyPic.SetPropertyItem(newItem2)
                            Exit For
                        Next
                    End If

                    ' For each of the five tags not found, the first property item is retagged
                    ' with type 1 and given that field's UTF-16 bytes. It is set only if the field
                    ' is non-blank. The same item object is retagged in turn, and both branches at
                    ' the end exit after the first item. An image with no items gets none of these
                    ' tags.
                    If LastField > 4 Then
                        For Each newItem2 In MyPic.PropertyItems
                            Dim TmpStr As String
                            If Not isBackE Then
                                newItem2.Type = 1
                                TmpStr = fullStr(1)
                                newItem2.Id = 40091
                                TmpArray = System.Text.Encoding.Unicode.GetBytes(TmpStr)
                                newItem2.Len = TmpArray.Length
                                newItem2.Value = TmpArray
                                If Trim(fullStr(1)) <> "" Then
                                    MyPic.SetPropertyItem(newItem2)
                                End If
                            End If

                            If Not (isChanged) Then 'exif标题2
                                newItem2.Type = 1
                                TmpStr = fullStr(2)
                                newItem2.Id = 40092
                                TmpArray = System.Text.Encoding.Unicode.GetBytes(TmpStr)
                                newItem2.Len = TmpArray.Length
                                newItem2.Value = TmpArray
                                If Trim(fullStr(2)) <> "" Then
                                    MyPic.SetPropertyItem(newItem2)
                                End If
                            End If

                            If Not isChangedDay Then 'exif标题3
                                newItem2.Type = 1
                                TmpStr = fullStr(3)
                                newItem2.Id = 40093
                                TmpArray = System.Text.Encoding.Unicode.GetBytes(TmpStr)
                                newItem2.Len = TmpArray.Length
                                newItem2.Value = TmpArray
                                If Trim(fullStr(3)) <> "" Then
                                    MyPic.SetPropertyItem(newItem2)
                                End If
                            End If

                            If Not (TmpBackExif) Then 'exif标题4
                                newItem2.Type = 1
                                TmpStr = fullStr(4)
                                newItem2.Id = 40094
                                TmpArray = System.Text.Encoding.Unicode.GetBytes(TmpStr)
                                newItem2.Len = TmpArray.Length
                                newItem2.Value = TmpArray
                                If Trim(fullStr(4)) <> "" Then
                                    MyPic.SetPropertyItem(newItem2)
                                End If
                            End If

                            If Not (TmpMark) Then  'exif标题5
                                newItem2.Type = 1
                                TmpStr = fullStr(5)
                                newItem2.Id = 40095
                                TmpArray = System.Text.Encoding.Unicode.GetBytes(TmpStr)
                                newItem2.Len = TmpArray.Length
                                newItem2.Value = TmpArray
                                If Trim(fullStr(5)) <> "" Then
                                    MyPic.SetPropertyItem(newItem2)
                                End If
                                Exit For
                            Else
                                Exit For
                            End If
                        Next
                    End If

                    ' Saved next to the executable first, because field 0 cannot be overwritten
                    ' while loaded. The copy then replaces it, only with this job's own save.
                    If TmpTiff Then
                        ' TIFF is kept only for jobs of seven or more fields whose field 0 ends in
                        ' .tif or .tiff. Every other job is re-encoded as JPEG.
                        IO.File.Delete(tmpPath & "\Tmp.tif")
                        GdiPlus.Save(MyPic, tmpPath & "\Tmp.tif", Drawing.Imaging.ImageFormat.Tiff)
                        MyPic.Dispose()
                        MyPic = Nothing
                        On Error Resume Next
                        ' The copy overwrites field 0. Because errors are resumed, a failed copy
                        ' passes silently before the process ends.
                        FileCopy(tmpPath & "\Tmp.tif", TmpValue)
                    Else
                        IO.File.Delete(tmpPath & "\Tmp.jpg")
                        GdiPlus.Save(MyPic, tmpPath & "\Tmp.jpg", Drawing.Imaging.ImageFormat.Jpeg)
                        MyPic.Dispose()
                        MyPic = Nothing
                        On Error Resume Next
                        FileCopy(tmpPath & "\Tmp.jpg", TmpValue)
                    End If
                Else
                    ' Neither a parsable two-field timestamp nor six or more fields was given, so
                    ' nothing is written.
                    Beep()
                End If
            End If
        End If
        End
    End Sub

End Class
