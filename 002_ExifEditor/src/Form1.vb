' Shows the EXIF tags of a JPEG in a grid and writes edited tags back into one or many listed
' photos. CmdScr_Click decodes each property item of the shown photo by its EXIF type into a row
' of label, text, tag id and type, and adds empty rows for the five Windows XP text tags when they
' are absent. CmdAdd_Click and List1_DoubleClick reuse CmdScr_Click by setting the ClkFile field
' before the call. The grid cell events keep the entered row's prior value in shared fields and
' put it back when a date row gets a non-date. CmdApply_Click then writes either every tag of the
' shown photo (ChNew) or the grid rows onto each target, through a Tmp.jpg beside the executable
' that is copied over the original.
Option Strict Off
Imports System
Imports System.Drawing.Imaging
Imports System.Text 'Ascii编码
Imports System.IO

Public Class Form1

    ''' <summary>
    ''' Indexed by EXIF tag id in CmdScr_Click to get a row label; a tag whose label comes back
    ''' empty gets no row, so it can be neither seen nor edited.
    ''' </summary>
    Dim HashEx As New clsEXIFHash
    ''' <summary>
    ''' When non-empty, CmdScr_Click loads this path instead of asking through the dialog; callers
    ''' set it just before the call and clear it right after, so a later button click shows the
    ''' dialog again.
    ''' </summary>
    Dim ClkFile As String
    ''' <summary>
    ''' OldValue, OldIndex and OldTxt are filled by DG_CellEnter with the entered row's value, index
    ''' and label, and DG_CellEndEdit and DG_CellStateChanged read them to undo an invalid date.
    ''' </summary>
    Dim OldValue As String
    Dim OldIndex As Long
    Dim OldTxt As String

    Private Sub CmdScr_Click(sender As System.Object, e As System.EventArgs) Handles CmdScr.Click


        Dim bHadAuthor As Boolean
        Dim bHadKeywords As Boolean
        Dim bHadSubject As Boolean


        Dim img As Image
        Dim bHadTitle As Boolean
        Dim bHadComment As Boolean

        Dim maxW As Long = 280
        Dim maxH As Long = 174

        ' Without ClkFile the user picks the source photo; dialog errors are passed over and the
        ' existence check below decides whether anything loads.
        If ClkFile = "" Then
            CdgF.Title = "指定Exif信息源jpg图片"
            CdgF.Multiselect = False
            On Error Resume Next
            CdgF.ShowDialog()

        Else
            ' A listed file that is no picture shows no tags and does not end the program.
            On Error Resume Next
            CdgF.FileName = ClkFile
        End If

        ' Nothing changes in the grid unless the chosen path exists.
        If Dir(CdgF.FileName) <> "" Then
            LExif.Text = CdgF.FileName

            DG.Rows.Clear()

            ' This image is only read for its size and property items; the preview loads the file
            ' on its own through PictureBox1.Load.
            img = GdiPlus.FromFile(LExif.Text)

            ' The preview is 280 wide and its height keeps the aspect ratio: a 4000 x 3000 photo
            ' gives sx = 1.333 and a height of 280 / 1.333 = 210.
            Dim sx As Double = img.Width / img.Height

            PictureBox1.Width = maxW
            PictureBox1.Height = maxW / sx
            PictureBox1.Load(LExif.Text)

            ' DoEvents processes pending window messages so the form keeps redrawing while rows
            ' are added one by one.
            Application.DoEvents()

            DG.Rows.Add()
            Application.DoEvents()
            DG.Rows(DG.Rows.Count - 1).Cells(0).Value = "宽度"
            Application.DoEvents()
            DG.Rows(DG.Rows.Count - 1).Cells(1).Value = img.Width & " 像素"

            Application.DoEvents()

            DG.Rows.Add()
            Application.DoEvents()
            DG.Rows(DG.Rows.Count - 1).Cells(0).Value = "高度"
            Application.DoEvents()
            DG.Rows(DG.Rows.Count - 1).Cells(1).Value = img.Height & " 像素"
            Application.DoEvents()


            Dim p As PropertyItem
            Dim txt As Object
            Dim TpProp As Integer
            Dim Pos As Integer
            Dim Prop12 As Byte
            Dim Prop2 As Byte
            Dim Prop3 As Byte

            Dim Numer, Denom As Long
            Dim Ratio, Inverse As Single

            Dim Pos6 As Integer
            Dim Prop6 As Byte
            Dim Pos7 As Integer
            Dim Prop7 As Byte

            Dim SNumer As Long
            Dim SDenom As Long
            Dim SRatio As Single
            Dim SInverse As Single

            Dim Lng As Integer
            Dim ItemName As String


            For Each p In img.PropertyItems
                ' TpProp holds the EXIF type code, which selects how the raw bytes become display
                ' text; txt starts empty for each item so an undecoded type gets no row.
                txt = "" : TpProp = p.Type

                '检测是否存在标题等信息
                If p.Id = 40091 Then bHadTitle = True
                If p.Id = 40092 Then bHadComment = True
                If p.Id = 40093 Then bHadAuthor = True
                If p.Id = 40094 Then bHadKeywords = True
                If p.Id = 40095 Then bHadSubject = True

                ' Type 1 is a byte array, which is how the XP tags hold UTF-16 text, so each pair
                ' of bytes is one UTF-16 code unit and zero units are dropped. An item of 1000
                ' bytes or more stays blank and gets no row.
                If TpProp = 1 Then
                    If p.Len < 1000 Then
                        For Pos = 0 To p.Value.Length - 2 Step 2
                            On Error Resume Next
                            If BitConverter.ToUInt16(p.Value, Pos) <> 0 Then txt &= System.Text.UnicodeEncoding.Unicode.GetString(p.Value, Pos, 2)
                        Next
                    End If
                ElseIf TpProp = 2 Then
                    ' Type 2 is ASCII: every nonzero byte becomes one character, so the closing
                    ' null is left out.
                    If p.Len < 1000 Then
                        For Each Prop2 In p.Value
                            On Error Resume Next
                            If Prop2 <> 0 Then txt = txt & Chr(Prop2)
                        Next
                    End If
                ElseIf TpProp = 3 Then 'UInt16
                    txt = ""
                    On Error Resume Next
                    ' Later values are appended only while txt is non-empty, so a first value of 0
                    ' hides the whole tag.
                    If BitConverter.ToUInt16(p.Value, 0) <> 0 Then txt = BitConverter.ToUInt16(p.Value, 0).ToString
                    ' A tag of several numbers, such as ISO 400 and 800, shows each of them.
                    For Pos = 2 To p.Value.Length - 2 Step 2
                        If txt <> "" Then txt &= ", " & BitConverter.ToUInt16(p.Value, Pos)
                    Next

                ElseIf TpProp = 4 Then 'UInt32
                    On Error Resume Next
                    ' Only the first UInt32 of the item is shown.
                    txt = BitConverter.ToUInt32(p.Value, 0).ToString
                ElseIf TpProp = 5 Then 'UInt32/UInt32
                    On Error Resume Next
                    ' An unsigned rational shows as a decimal when it is at least 1 and as 1/x
                    ' otherwise: 1/250 gives Ratio 0.004 and Inverse 250, so "1/250"; 28/10 gives
                    ' 2.8. A zero numerator or denominator shows "0".
                    Numer = (BitConverter.ToUInt32(p.Value, 0))
                    On Error Resume Next
                    Denom = (BitConverter.ToUInt32(p.Value, 4))
                    If Numer = 0 Or Denom = 0 Then
                        txt = "0"
                    Else
                        Ratio = (Numer / Denom)
                        Inverse = (Denom / Numer)
                        txt = IIf(Ratio >= 1, Ratio, "1/" & Inverse)
                    End If
                ElseIf TpProp = 6 Then 'Char
                    Pos6 = 0
                    If p.Len < 1000 Then
                        ' Each nonzero byte adds the two bytes at Pos6 decoded as UTF-16.
                        For Each Prop6 In p.Value
                            On Error Resume Next
                            If Prop6 <> 0 Then txt = txt & System.Text.UnicodeEncoding.Unicode.GetString(p.Value, Pos6, 2)
                            Pos6 = Pos6 + 2
                        Next
                    End If
                ElseIf TpProp = 7 Then 'Unknow
                    Pos7 = 0
                    If p.Len < 1000 Then
                        For Each Prop7 In p.Value
                            On Error Resume Next
                            ' Type 7 is decoded two bytes at a time as GB2312, the same encoding
                            ' CmdApply_Click uses when it writes the software row as type 7.
                            If Prop7 <> 0 Then txt = txt & System.Text.Encoding.GetEncoding("Gb2312").GetString(p.Value, Pos7, 2)
                            Pos7 = Pos7 + 2
                        Next
                    End If
                ElseIf TpProp = 10 Then 'Int32/Int32
                    On Error Resume Next
                    ' Signed rationals follow the unsigned rule: -1/3 gives SRatio -0.333, which
                    ' is below 1, so "1/" & -3 shows as "1/-3".
                    SNumer = BitConverter.ToInt32(p.Value, 0)
                    On Error Resume Next
                    SDenom = BitConverter.ToInt32(p.Value, 4)
                    If SNumer = 0 Or SDenom = 0 Then
                        txt = "0"
                    Else
                        SRatio = (SNumer / SDenom)
                        SInverse = (SDenom / SNumer)
                        txt = IIf(SRatio >= 1, SRatio, "1/" & SInverse)
                    End If
                End If
                ' Items that decode to blank text get no row at all.
                If Trim(txt) <> "" Then
                    Lng = Len(txt)

                    ItemName = HashEx(p.Id)
                    ' Units are added only for display, by standard EXIF id: 33434 exposure time,
                    ' 33437 F-number, 34855 ISO speed, 282 and 283 resolution. The unit becomes
                    ' part of the cell text.
                    If p.Id = 33434 Then
                        txt = txt & " 秒"
                    ElseIf p.Id = 33437 Then
                        txt = "F/" & txt
                    ElseIf p.Id = 33437 Then
                        txt = txt & " 步骤"
                    ElseIf p.Id = 34855 Then
                        txt = "ISO-" & txt
                    ElseIf p.Id = 282 Or p.Id = 283 Then
                        txt = txt & " DPI"
                    End If

                    ' Column 0 is the label, 1 the text, 2 the tag id and 3 the type;
                    ' CmdApply_Click reads the id back from column 2 when writing.
                    If ItemName <> "" Then
                        DG.Rows.Add()
                        DG.Rows(DG.Rows.Count - 1).Cells(0).Value = ItemName
                        Application.DoEvents()
                        DG.Rows(DG.Rows.Count - 1).Cells(1).Value = txt
                        DG.Rows(DG.Rows.Count - 1).Cells(2).Value = p.Id

                        DG.Rows(DG.Rows.Count - 1).Cells(3).Value = p.Type
                    End If

                    Application.DoEvents()
                End If

            Next
            ' The file is released once its tags are read, so it is not held open while the user
            ' edits.
            img.Dispose()
            img = Nothing
            Application.DoEvents()

            '检测缺少项
            If Not bHadTitle Then
                DG.Rows.Add()
                DG.Rows(DG.Rows.Count - 1).Cells(0).Value = "标题"
                Application.DoEvents()
                DG.Rows(DG.Rows.Count - 1).Cells(1).Value = ""
                DG.Rows(DG.Rows.Count - 1).Cells(2).Value = 40091
                DG.Rows(DG.Rows.Count - 1).Cells(3).Value = 2
            End If
            If Not bHadComment Then
                DG.Rows.Add()
                DG.Rows(DG.Rows.Count - 1).Cells(0).Value = "备注"
                Application.DoEvents()
                DG.Rows(DG.Rows.Count - 1).Cells(1).Value = ""
                DG.Rows(DG.Rows.Count - 1).Cells(2).Value = 40092
                DG.Rows(DG.Rows.Count - 1).Cells(3).Value = 2
            End If
            If Not bHadAuthor Then
                DG.Rows.Add()

                DG.Rows(DG.Rows.Count - 1).Cells(0).Value = "作者"
                Application.DoEvents()
                DG.Rows(DG.Rows.Count - 1).Cells(1).Value = ""
                DG.Rows(DG.Rows.Count - 1).Cells(2).Value = 40093
                DG.Rows(DG.Rows.Count - 1).Cells(3).Value = 2
            End If
            If Not bHadKeywords Then
                DG.Rows.Add()

                DG.Rows(DG.Rows.Count - 1).Cells(0).Value = "关键字"
                Application.DoEvents()
                DG.Rows(DG.Rows.Count - 1).Cells(1).Value = ""
                DG.Rows(DG.Rows.Count - 1).Cells(3).Value = 2
                DG.Rows(DG.Rows.Count - 1).Cells(2).Value = 40094
            End If

            If Not bHadSubject Then
                DG.Rows.Add()
                DG.Rows(DG.Rows.Count - 1).Cells(0).Value = "主题"
                Application.DoEvents()
                DG.Rows(DG.Rows.Count - 1).Cells(1).Value = ""
                DG.Rows(DG.Rows.Count - 1).Cells(3).Value = 2
                DG.Rows(DG.Rows.Count - 1).Cells(2).Value = 40095
            End If


        End If
    End Sub

    Private Sub DG_CellEndEdit(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellEndEdit
        Dim ValueTxt, ItemName As String
        Dim RowIdx As Long
        RowIdx = e.RowIndex
        ItemName = DG.Rows(RowIdx).Cells(0).Value
        ValueTxt = DG.Rows(RowIdx).Cells(1).Value
        ' Only the first two colons become dashes, so "YYYY:MM:DD hh:mm:ss" turns into "YYYY-MM-DD
        ' hh:mm:ss" for IsDate; the cell itself keeps its colons.
        ValueTxt = Replace(ValueTxt, ":", "-", 1, 2)

        '不要输入不合时官的值
        If (InStr("数码日期时间 原始日期时间", ItemName) And Not IsDate(ValueTxt)) Then
            ' After an edit the selected cell is the edited one, so the value held from
            ' DG_CellEnter goes back into it.
            DG.SelectedCells(0).Value = OldValue
        End If

    End Sub

    Private Sub DG_CellEnter(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellEnter
        OldIndex = e.RowIndex
        ' The label decides below whether the value may be edited.
        OldTxt = DG.Rows(OldIndex).Cells(0).Value
        OldValue = DG.Rows(OldIndex).Cells(1).Value
        If InStr("设备制造商  相机型号 数码日期时间 原始日期时间 创建软件 图像说明 创建软件 软件版本 主题 关键字 作者 备注 标题", OldTxt) = 0 Then
            On Error Resume Next
            ' Rows whose label is not in the editable list, such as width and height, get their
            ' selected cell made read-only.
            DG.SelectedCells(0).ReadOnly = True
        End If
    End Sub

    Private Sub DG_CellStateChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellStateChangedEventArgs) Handles DG.CellStateChanged
        Dim ValueTxt As String
        ' This event fires on selection changes, so an invalid date left behind in the row held in
        ' OldIndex is reverted even without an end-edit.
        ValueTxt = DG.Rows(OldIndex).Cells(1).Value
        ValueTxt = Replace(ValueTxt, ":", "-", 1, 2)


        If (InStr("数码日期时间 原始日期时间", OldTxt) And Not IsDate(ValueTxt)) Then
            DG.Rows(OldIndex).Cells(1).Value = OldValue
        End If

    End Sub

    Private Sub CmdAdd_Click(sender As System.Object, e As System.EventArgs) Handles CmdAdd.Click
        Dim i As Long

        CdgF.Title = "加载文件列表"
        CdgF.Multiselect = True
        On Error Resume Next
        CdgF.ShowDialog()

        ' Only the first selected file is checked for existence; every selected name is listed.
        If Dir(CdgF.FileName) <> "" Then
            CmdAdd.Enabled = False
            CmdApply.Enabled = True
            List1.Items.Clear()
            For i = 0 To CdgF.FileNames.Count - 1
                List1.Items.Add(CdgF.FileNames(i))
            Next
            List1.SelectedIndex = 0

            ' The first file's tags fill the grid as the template for later writes.
            ClkFile = CdgF.FileNames(0)
            CmdScr_Click(sender, e)
            ClkFile = ""

            CmdAdd.Enabled = True
            ' Add is re-enabled once the list and grid are filled.
            LNum.Text = "文件数：" & List1.Items.Count
            MsgBox("文件加载完毕！", vbInformation, "消息")
        End If

    End Sub

    Private Sub List1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles List1.DoubleClick
        Dim llk As Long
        llk = List1.SelectedIndex
        If List1.Items.Count = 0 Then Exit Sub
        ClkFile = CStr(List1.SelectedItems(0))

        CmdScr_Click(sender, e)
        ClkFile = ""

    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub ChDate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChDate.CheckedChanged
        If ChDate.Checked = True Then
            MsgBox("请使用 文件时间批量修改 功能模块！如果需在此功能模块中提供此功能，请联系定制", vbInformation, "消息")
            ' Unchecking raises this event again, but Checked is then False, so the message shows
            ' once.
            ChDate.Checked = False
        End If
    End Sub

    Private Sub CmdApply_Click(sender As System.Object, e As System.EventArgs) Handles CmdApply.Click
        Dim AppPath As String, strbatname As String

        Dim i As Long
        Dim k As Long
        Dim ImgNew As Image
        Dim img As Image
        Dim NewImgURL As String
        Dim NewTitle As String
        Dim bHadModDate As Boolean


        Dim Pos As Long
        Dim NameDate As String = ""
        Dim ErrFiles As String = ""
        bHadModDate = False

        '先处理循环标记
        k = List1.SelectedIndex
        ' By default only the selected item is written; any batch option widens the range to every
        ' listed file.
        i = k
        If ChSumAll.Checked Or ChNew.Checked Or CHTitle.Checked Then
            k = 0
            i = List1.Items.Count - 1
        End If
        ' AppPath keeps its trailing backslash.
        Pos = InStrRev(Application.ExecutablePath, IO.Path.DirectorySeparatorChar)
        ' For an executable at C:\Tools\app.exe, Pos is 9 and AppPath is "C:\Tools\".
        AppPath = Strings.Left(Application.ExecutablePath, Pos)

        Dim AppName As String
        ' strbatname and AppName are chosen by whether FilesBatRename.exe sits beside the
        ' executable.
        If Dir(AppPath & "\FilesBatRename.exe") <> "" Then
            strbatname = "FilesBatRename"
            AppName = "文件批量处理百宝箱V10.0"
        Else
            strbatname = "PicsCut"
            AppName = "图片批量水印裁剪精华版V6.0"
        End If

        '准备工作
        DG.Enabled = False
        CmdApply.Enabled = False
        CmdAdd.Enabled = False
        List1.Enabled = False
        ' ChNew takes every tag from the photo whose path CmdScr_Click put into LExif.
        If ChNew.Checked Then ImgNew = GdiPlus.FromFile(LExif.Text)
        NewTitle = ""
        '-----------------------------------------------

        Dim idx As Long
        For idx = k To i
            ' Me.Tag holds the plain caption, restored at the end; the third of ten files shows
            ' "3/10".
            If ChSumAll.Checked Or ChNew.Checked Or CHTitle.Checked Then Me.Text = Me.Tag & "  正在处理..." & idx + 1 & "/" & List1.Items.Count
            NewImgURL = List1.Items(idx)

            '是否只是用文件名作标题，使用标准名
            If CHTitle.Checked Then
                ' The title is the file name without folder or extension: \a\b\trip_01.jpg gives
                ' "trip_01".
                Pos = InStrRev(NewImgURL, IO.Path.DirectorySeparatorChar)
                NewTitle = Mid(NewImgURL, Pos + 1)
                Pos = InStrRev(NewTitle, ".")
                NewTitle = Strings.Left(NewTitle, Pos - 1)
            End If


            '看看是否要用文件名恢复
            If ChDateNameTo.Checked Then
                '提取文件纯名

                Pos = InStrRev(NewImgURL, IO.Path.DirectorySeparatorChar)
                ' The name is stripped the same way before its digits are taken.
                NameDate = Mid(NewImgURL, Pos + 1)
                Pos = InStrRev(NameDate, ".")
                NameDate = Strings.Left(NameDate, Pos - 1)
                '提取出所有数字

                Dim tmp3 As String = ""
                ' Only the digits are kept, so "IMG_12-34" gives "1234".
                For Pos = 1 To Len(NameDate)

                    Dim OneChar As String
                    OneChar = Mid(NameDate, Pos, 1)
                    If OneChar >= "0" And OneChar <= "9" Then tmp3 &= OneChar
                Next

                '从其中提取日期,如不是日期，则滚
                Dim IsOk As Boolean
                Dim i2 As Long
                IsOk = False
                ' A 14-digit window slides over the digits and the first one IsDate accepts wins;
                ' the window 12345678901234 gives "1234-56-78 90:12:34", which fails, so the next
                ' start is tried.
                For i2 = 1 To Len(tmp3)
                    Dim tmpDat As String
                    tmpDat = Mid(tmp3, i2, 14)
                    tmpDat = Mid(tmpDat, 1, 4) & "-" & Mid(tmpDat, 5, 2) & "-" & Mid(tmpDat, 7, 2) & " " & Mid(tmpDat, 9, 2) & ":" & Mid(tmpDat, 11, 2) & ":" & Mid(tmpDat, 13, 2)
                    If IsDate(tmpDat) Then
                        ' EXIF dates use colons throughout, so the accepted text is turned into
                        ' "YYYY:MM:DD hh:mm:ss".
                        tmpDat = Replace(tmpDat, "-", ":")
                        IsOk = True
                        NameDate = tmpDat
                        Exit For
                    End If
                Next
                ' An empty NameDate means no date is written from the name.
                If Not IsOk Then NameDate = ""
            End If

            ' A photo that cannot be read is passed over, in the first round too, and named at
            ' the end.
            On Error Resume Next
            img = GdiPlus.FromFile(NewImgURL)

            '--------------------------------------------------------------------------------
            If ChNew.Checked Then
                Dim p As PropertyItem
                ' Every tag of the source photo is set on the target, replacing tags with the same
                ' id.
                For Each p In ImgNew.PropertyItems
                    img.SetPropertyItem(p)
                Next
                ' The Tmp.jpg of an earlier file goes first, so a photo that cannot be read or saved
                ' is not overwritten with it.
                File.Delete(AppPath & "\Tmp.jpg")
                GdiPlus.Save(img, AppPath & "\Tmp.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                img.Dispose()
                img = Nothing
                ' This On Error statement clears Err, so Err.Number below reflects only the copy.
                On Error Resume Next
                FileCopy(AppPath & "\Tmp.jpg", NewImgURL)
                If Err.Number <> 0 Then ErrFiles &= vbCrLf & NewImgURL
            Else


                Dim pv As PropertyItem
                Dim i2 As Long
                ' PropertyItem has no public constructor, so the first existing item serves as a
                ' template that each qualifying row rewrites; a photo without any property item
                ' gets none of the grid values.
                For Each pv In img.PropertyItems

                    For i2 = 0 To DG.Rows.Count - 1
                        Dim ItemName As String
                        ItemName = DG.Rows(i2).Cells(0).Value
                        ' And binds tighter than Or. Without ChSumAll or CHTitle, every editable
                        ' label qualifies. With ChSumAll, only the five summary labels do; with
                        ' CHTitle, only the title.
                        If InStr(" 设备制造商  相机型号 数码日期时间 原始日期时间 创建软件 图像说明 创建软件 软件版本 主题 关键字 作者 备注 标题  ", ItemName) And Not (ChSumAll.Checked Or CHTitle.Checked) Or ChSumAll.Checked And InStr(" 主题 关键字 作者 备注 标题 ", ItemName) Or CHTitle.Checked And ItemName = "标题" Then
                            ' The tag id comes from column 2, which is how the empty XP rows added
                            ' in CmdScr_Click reach their own tags.
                            pv.Id = CLng(DG.Rows(i2).Cells(2).Value)


                            '-------------------------------------------------------
                            If InStr(" 主题 关键字 作者 备注 标题 ", ItemName) > 0 Then
                                pv.Type = 1
                                Dim tmp As String
                                Dim tmp2() As Byte
                                ' In title mode only the title row qualifies, so it takes the
                                ' name-derived title instead of the cell.
                                If CHTitle.Checked Then
                                    tmp = NewTitle
                                Else
                                    tmp = DG.Rows(i2).Cells(1).Value
                                End If
                                tmp2 = System.Text.UnicodeEncoding.Unicode.GetBytes(tmp)
                                pv.Len = tmp2.Length
                                pv.Value = tmp2
                            Else
                                ' The software row is written as type 7 GB2312 bytes, the same
                                ' form CmdScr_Click decodes for type 7.
                                If ItemName = "创建软件" Then
                                    Dim tmp As Object
                                    tmp = DG.Rows(i2).Cells(1).Value
                                    Dim tmp2() As Byte
                                    tmp2 = System.Text.Encoding.GetEncoding("Gb2312").GetBytes(tmp)
                                    pv.Type = 7
                                    pv.Len = tmp2.Length
                                    pv.Value = tmp2
                                ElseIf InStr(" 数码日期时间 原始日期时间 ", ItemName) > 0 Then
                                    Dim tmp As String
                                    tmp = DG.Rows(i2).Cells(1).Value
                                    Dim Aenc As New ASCIIEncoding
                                    Dim DateBytes() As Byte
                                    DateBytes = Aenc.GetBytes(tmp)
                                    pv.Type = 2
                                    pv.Len = DateBytes.Length
                                    pv.Value = DateBytes


                                    bHadModDate = True
                                Else
                                    ' Every other editable row is written as type 2 GB2312 bytes.
                                    Dim tmp As Object

                                    tmp = DG.Rows(i2).Cells(1).Value
                                    pv.Type = 2
                                    Dim tmp2 As Object
                                    tmp2 = System.Text.Encoding.GetEncoding("Gb2312").GetBytes(tmp)
                                    pv.Len = tmp2.Length
                                    pv.Value = tmp2
                                End If
                            End If
                            '-------------------------------------------------------

                            GdiPlus.SetPropertyItem(img, pv)
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    Next
                    ' Only the first property item is used as the template; the rows above have
                    ' already been written through it.
                    Exit For
                Next
                ' A date found in the file name is written only when no date row was written from
                ' the grid.
                If NameDate <> "" And Not bHadModDate Then

                    For Each pv In img.PropertyItems
                        Dim Aenc As New ASCIIEncoding
                        Dim DateBytes() As Byte
                        DateBytes = Aenc.GetBytes(NameDate)
                        pv.Type = 2
                        pv.Len = DateBytes.Length
                        pv.Value = DateBytes
                        ' The date is set under 36867 and 36868, the original and digitized
                        ' date-time tags, by changing the Id of the same template between calls.
                        pv.Id = 36867
                        img.SetPropertyItem(pv)
                        pv.Id = 36868
                        img.SetPropertyItem(pv)
                        Exit For
                    Next
                End If


                File.Delete(AppPath & "\Tmp.jpg")
                GdiPlus.Save(img, AppPath & "\Tmp.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                img.Dispose()
                img = Nothing
                On Error Resume Next
                ' Disposing img first released the lock on NewImgURL so it can be overwritten. On
                ' failure the preview's picture is disposed and the copy is tried once more; a
                ' photo that still fails is named at the end.
                FileCopy(AppPath & "\Tmp.jpg", NewImgURL)
                If Err.Number <> 0 Then

                    PictureBox1.Image.Dispose()
                    PictureBox1.Image = Nothing
                    On Error Resume Next
                    FileCopy(AppPath & "\Tmp.jpg", NewImgURL)
                    If Err.Number <> 0 Then ErrFiles &= vbCrLf & NewImgURL
                End If

                If ChResetMod.Checked Then
                    On Error Resume Next
                    ' The photo's last write time is set to the date in TModData after the copy;
                    ' errors are passed over.
                    Directory.SetLastWriteTime(NewImgURL, CDate(TModData.Text))
                End If
            End If
        Next

        ' Photos that could not be written are named in any mode. Otherwise the message shows
        ' only in batch modes or when the first item was selected.
        If ErrFiles <> "" Then
            MsgBox("处理完毕，以下文件未能写入：" & ErrFiles, vbExclamation, "消息")
        ElseIf k = 0 Then
            MsgBox("处理完毕！", vbInformation, "消息")
        End If

        ' Me.Tag restores the caption that the progress text replaced.
        Me.Text = Me.Tag
        List1.Enabled = True
        DG.Enabled = True
        CmdApply.Enabled = True
        CmdAdd.Enabled = True
    End Sub

    Private Sub ChSumAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChSumAll.CheckedChanged
        ' Summary mode unchecks the ChNew and CHTitle options.
        If ChSumAll.Checked = True Then
            ChNew.Checked = False
            CHTitle.Checked = False

        End If
    End Sub

    Private Sub ChNew_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChNew.CheckedChanged
        ' The source picker button is enabled only in ChNew mode, the one mode that copies from
        ' the shown photo; CmdAdd_Click and List1_DoubleClick call its handler directly either
        ' way.
        If ChNew.Checked = True Then
            CmdScr.Enabled = True
            ChSumAll.Checked = False

        Else
            CmdScr.Enabled = False
        End If
    End Sub

    Private Sub CHTitle_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHTitle.CheckedChanged
        ' Title mode unchecks ChNew and ChSumAll.
        If CHTitle.Checked = True Then
            ChNew.Checked = False
            ChSumAll.Checked = False

        End If
    End Sub

    Private Sub ChResetMod_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChResetMod.CheckedChanged
        ' Each toggle resets the date box to the default kept in its Tag; when enabled, its text
        ' is selected for typing over.
        TModData.Text = TModData.Tag
        If ChResetMod.Checked = True Then
            TModData.Enabled = True
            TModData.SelectAll()

        Else
            TModData.Enabled = False
        End If
    End Sub

    Private Sub TModData_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TModData.KeyPress
        ' Only digits, colon, dash and space are let through; any other key beeps and is
        ' swallowed.
        If (InStr("0123456789:- ", e.KeyChar) = 0) Then
            Beep()
            e.Handled = True
        End If
    End Sub

    Private Sub TModData_TextChanged(sender As System.Object, e As System.EventArgs) Handles TModData.TextChanged

    End Sub

    Private Sub TModData_Validated(sender As System.Object, e As System.EventArgs) Handles TModData.Validated
        ' Text that IsDate rejects goes back to the Tag default when the box loses focus, so
        ' CmdApply_Click reads a date from it.
        If Not IsDate(TModData.Text) Then
            Beep()
            TModData.Text = TModData.Tag
        End If
    End Sub
End Class
