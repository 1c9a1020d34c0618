' 005 BriveVo through its real form: the program's own default instance (My.Forms.Form1, as it
' starts), started unregistered (PicsCut/JpgToAvi = "0"). A timer answers the form's dialogs as a
' user would: a message box with its first button, a file dialog with the names the test gives, a
' folder dialog with OK on the folder already set in it, any other dialog with Cancel.
Public Class BriveVoTests
    Implements IDisposable

    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
    Private ReadOnly Main As Form
    Private ReadOnly Messages As New List(Of String)
    Private ReadOnly Pics As String = NewFolder()
    Private ReadOnly Out As String = NewFolder()
    Private FileAnswer As String
    ' What the user (or the parent) does while the form waits.
    Private Waiting As Action
    Private WithEvents Answerer As New Timer With {.Interval = 100}
    Private Shown As Form

    Public Sub New()
        SaveSetting("PicsCut", "Default", "JpgToAvi", "0")
        ' As the parent starts it: from its folder (CutMedia.exe), with Windows' programs on PATH.
        Environment.CurrentDirectory = BinDir
        Dim windows As String = IO.Path.GetFullPath(IO.Path.Combine(BinDir, "..", "stubs", "windows"))
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(windows) Then Environment.SetEnvironmentVariable("PATH", windows & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim forms As Object = Member(Nothing, "Forms", GetType(BriveVo.Form1).Assembly.GetType("BriveVo.My.MyProject"))
        Main = Member(forms, "Form1")
        Main.Show()
        ' In-process, Application.ExecutablePath is the test runner's: the program's folder is bin/.
        GetType(BriveVo.Form1).GetField("AppPath", Flags).SetValue(Main, BinDir & IO.Path.DirectorySeparatorChar)
        Answerer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Main.IsDisposed Then Main.Close()
        Answerer.Stop()
    End Sub

    Private Shared Function Member(ByVal target As Object, ByVal name As String, Optional ByVal type As Type = Nothing) As Object
        type = If(type, target.GetType())
        Dim p As Reflection.PropertyInfo = type.GetProperty(name, Flags)
        Return If(p IsNot Nothing, p.GetValue(target), type.GetField(name, Flags).GetValue(target))
    End Function

    ''' <summary>A control or a field of the form, by its name.</summary>
    Private Function F(ByVal name As String) As Object
        Return Member(Main, name, GetType(BriveVo.Form1))
    End Function

    Private Sub Answer() Handles Answerer.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot Main).ToArray()
            ' A dialog is answered once it has been on screen for a tick.
            If Not dialog.Visible Or dialog IsNot Shown Then
                Shown = If(dialog.Visible, dialog, Nothing)
                Return
            End If
            If dialog.GetType().Name = "MessageBoxForm" Then
                Messages.Add(Member(dialog, "msgbox_text"))
                dialog.Controls.OfType(Of Button)().First().PerformClick()
            ElseIf dialog.GetType().Name = "DialogForm" AndAlso TypeOf Member(dialog, "owner") Is FileDialog Then
                dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) And c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileAnswer
                dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
            ElseIf dialog.GetType().Name = "DialogForm" AndAlso TypeOf Member(dialog, "owner") Is FolderBrowserDialog Then
                dialog.DialogResult = DialogResult.OK
            Else
                dialog.DialogResult = DialogResult.Cancel
            End If
            Shown = Nothing
            Return
        Next
        If Waiting IsNot Nothing Then Waiting()
    End Sub

    Private Sub DoInvoke(ByVal control As Object, ByVal name As String, ByVal e As EventArgs)
        control.GetType().GetMethod(name, Flags).Invoke(control, {e})
    End Sub

    ''' <summary>A left click on the preview at (x, y).</summary>
    Private Sub ClickPreview(ByVal x As Integer, ByVal y As Integer)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        For Each name As String In {"OnMouseDown", "OnClick", "OnMouseUp"}
            DoInvoke(F("P"), name, e)
        Next
    End Sub

    ''' <summary>A picture in four quarters: red, green / blue, white.</summary>
    Private Function Picture(ByVal name As String, ByVal w As Integer, ByVal h As Integer) As String
        Dim path As String = IO.Path.Combine(Pics, name)
        Using b As New Bitmap(w, h), g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.White)
            g.FillRectangle(Brushes.Red, 0, 0, w \ 2, h \ 2)
            g.FillRectangle(Brushes.Lime, w \ 2, 0, w - w \ 2, h \ 2)
            g.FillRectangle(Brushes.Blue, 0, h \ 2, w \ 2, h - h \ 2)
            b.Save(path, If(path.EndsWith(".png"), Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg))
        End Using
        Return path
    End Function

    ''' <summary>The colour at (x, y) of an output picture, as "r", "g", "b", "rgb" (white)...</summary>
    Private Function Shade(ByVal name As String, ByVal x As Integer, ByVal y As Integer) As String
        Using b As New Bitmap(IO.Path.Combine(Out, name))
            Dim c As Color = b.GetPixel(x, y)
            Return If(c.R > 128, "r", "") & If(c.G > 128, "g", "") & If(c.B > 128, "b", "")
        End Using
    End Function

    Private Function SizeOf(ByVal name As String) As Size
        Using b As New Bitmap(IO.Path.Combine(Out, name))
            Return b.Size
        End Using
    End Function

    Private Function Outputs() As String()
        Return IO.Directory.GetFiles(Out).Select(Function(x) IO.Path.GetFileName(x)).OrderBy(Function(x) x).ToArray()
    End Function

    ''' <summary>Codec, width, height and frame count of a video, then its length in seconds.</summary>
    Private Shared Function Probe(ByVal video As String) As String
        Return Output("ffprobe", "-v error -count_frames -show_entries stream=codec_name,width,height,nb_read_frames:format=duration -of compact=p=0:nk=1 """ & video & """").Replace(vbLf, " ")
    End Function

    ''' <summary>The rows of the list as name|type|width|height.</summary>
    Private Function Rows() As List(Of String)
        Return CType(F("DG"), DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value & "|" & r.Cells(1).Value & "|" & r.Cells(3).Value & "|" & r.Cells(4).Value)).ToList()
    End Function

    ''' <summary>Reads the folder of pictures (CmdIn, CmdRead), as a user picks it.</summary>
    Private Sub ReadFolder()
        F("FFDG").SelectedPath = Pics
        F("CmdIn").PerformClick()
        F("CmdRead").PerformClick()
    End Sub

    ''' <summary>Crop only, into the output folder (CmdOutDir), at TW x TH.</summary>
    Private Sub CropOnlyInto(ByVal w As Integer, ByVal h As Integer)
        F("ChCutOnly").Checked = True
        F("FFDG").SelectedPath = Out
        F("CmdOutDir").PerformClick()
        F("TW").Value = w
        F("TH").Value = h
    End Sub

    <Fact>
    Public Sub ReadsAFolderPreviewsAndCropsEachPictureIntoAFolder()
        Picture("a.jpg", 800, 600)
        Picture("b.png", 400, 300)
        IO.File.WriteAllText(IO.Path.Combine(Pics, "note.txt"), "not a picture")
        ReadFolder()
        Dim listed As List(Of String) = Rows()
        Assert.Equal({"a|jpg|800|600", "b|png|400|300"}, listed.OrderBy(Function(r) r))
        ' A double click previews a row within 560 x 511.
        DoInvoke(F("DG"), "OnCellDoubleClick", New DataGridViewCellEventArgs(0, listed.IndexOf("b|png|400|300")))
        Assert.Equal(New Size(400, 300), F("P").Size)
        DoInvoke(F("DG"), "OnCellDoubleClick", New DataGridViewCellEventArgs(0, listed.IndexOf("a|jpg|800|600")))
        Assert.Equal(New Size(560, 420), F("P").Size)
        CropOnlyInto(200, 150)
        ' A click at (210, 154) of the preview puts the corner at (300, 220) of a.jpg: the crop
        ' takes a piece of each quarter. b.png is too small for a crop there: it gives nothing, and
        ' the run says so.
        ClickPreview(210, 154)
        F("CmdDo").PerformClick()
        Assert.Equal({"a.jpg"}, Outputs())
        Assert.Equal(New Size(200, 150), SizeOf("a.jpg"))
        Assert.Equal("r g b rgb", Shade("a.jpg", 5, 5) & " " & Shade("a.jpg", 195, 5) & " " & Shade("a.jpg", 5, 145) & " " & Shade("a.jpg", 195, 145))
        Assert.Equal({"文件添加完毕！", "处理完毕！"}, {Messages.First(), Messages.Last()})
        Assert.Equal(3, Messages.Count)
        Assert.StartsWith("保存失败：" & IO.Path.Combine(Out, "b.jpg"), Messages(1))
        ' Closing asks, then writes HighJPG "", DV "" and JpgToAvi "End".
        Main.Close()
        Assert.Equal("确定返回?", Messages.Last())
        Assert.Equal("End", GetSetting("PicsCut", "Default", "JpgToAvi"))
    End Sub

    <Fact>
    Public Sub AFolderWithoutPicturesLeavesTheListEmptyAndTheFormUsable()
        IO.File.WriteAllText(IO.Path.Combine(Pics, "note.txt"), "not a picture")
        ReadFolder()
        Assert.Empty(Rows())
        Assert.True(Main.Enabled)
        Assert.Equal({"文件添加完毕！"}, Messages)
    End Sub

    <Fact>
    Public Sub AddsFilesDeletesARowAndMakesAnAviOfTheRest()
        FileAnswer = String.Join(" ", {Picture("a.jpg", 800, 600), Picture("b.jpg", 640, 480), Picture("c.jpg", 700, 500)}.Select(Function(x) """" & x & """"))
        F("CmdAdd").PerformClick()
        F("DG").ClearSelection()
        F("DG").Rows(1).Selected = True
        F("CmdDelete").PerformClick()
        Assert.Equal({"a|jpg|800|600", "c|jpg|700|500"}, Rows())
        F("CmbS").SelectedIndex = 10
        F("PlayDur").Value = 2
        FileAnswer = IO.Path.Combine(Out, "v.avi")
        F("CmdOut").PerformClick()
        F("CmdDo").PerformClick()
        ' Two pictures of 2 seconds at 320x240 (the preset "320×240").
        Assert.Equal("mjpeg|320|240|2 4.000000", Probe(IO.Path.Combine(Out, "v.avi")))
        Assert.Equal("处理完毕！", Messages.Last())
    End Sub

    <Fact>
    Public Sub DeleteWithNoRowSelectedKeepsTheList()
        FileAnswer = String.Join(" ", {Picture("a.jpg", 800, 600), Picture("b.jpg", 640, 480)}.Select(Function(x) """" & x & """"))
        F("CmdAdd").PerformClick()
        F("DG").ClearSelection()
        F("CmdDelete").PerformClick()
        Assert.Equal({"a|jpg|800|600", "b|jpg|640|480"}, Rows())
    End Sub

    <Fact>
    Public Sub ADeletedPictureCanBeAddedAgain()
        Dim b As String = Picture("b.jpg", 640, 480)
        FileAnswer = String.Join(" ", {Picture("a.jpg", 800, 600), b}.Select(Function(x) """" & x & """"))
        F("CmdAdd").PerformClick()
        F("DG").ClearSelection()
        F("DG").Rows(1).Selected = True
        F("CmdDelete").PerformClick()
        FileAnswer = b
        F("CmdAdd").PerformClick()
        Assert.Equal({"a|jpg|800|600", "b|jpg|640|480"}, Rows())
    End Sub

    <Fact>
    Public Sub MakesAnMp4ThroughCutMedia()
        Picture("a.jpg", 800, 600)
        Picture("b.jpg", 800, 600)
        Picture("c.jpg", 800, 600)
        ReadFolder()
        F("OPPng").Checked = True
        FileAnswer = IO.Path.Combine(Out, "v.mp4")
        F("CmdOut").PerformClick()
        F("TW").Value = 400
        F("TH").Value = 300
        F("CmdDo").PerformClick()
        Assert.Equal("mpeg4|400|300|3 3.000000", Probe(IO.Path.Combine(Out, "v.mp4")))
    End Sub

    <Fact>
    Public Sub AVideoThatCannotBeSavedIsReportedAndKeptInTheWorkFolder()
        Picture("a.jpg", 800, 600)
        Picture("b.jpg", 800, 600)
        ReadFolder()
        F("CmbS").SelectedIndex = 10
        Dim folder As String = IO.Path.Combine(Out, "videos")
        IO.Directory.CreateDirectory(folder)
        FileAnswer = IO.Path.Combine(folder, "v.avi")
        F("CmdOut").PerformClick()
        ' The folder chosen for the video is gone (a drive taken out) before the run.
        IO.Directory.Delete(folder)
        F("CmdDo").PerformClick()
        Assert.DoesNotContain("处理完毕！", Messages)
        Assert.Contains(FileAnswer, Messages.Last())
        Assert.Equal("mjpeg|320|240|2 2.000000", Probe(IO.Path.Combine(IO.Path.GetPathRoot(BinDir), "JpgToAvi", "Avi.avi")))
    End Sub

    <Fact>
    Public Sub AVideoWithAFrameThatCannotBeCutEndsWithoutAVideo()
        FileAnswer = String.Join(" ", {Picture("a.jpg", 800, 600), Picture("b.jpg", 200, 150)}.Select(Function(x) """" & x & """"))
        F("CmdAdd").PerformClick()
        F("CmbS").SelectedIndex = 10
        FileAnswer = IO.Path.Combine(Out, "v.avi")
        F("CmdOut").PerformClick()
        F("CmdDo").PerformClick()
        ' b.jpg is smaller than 320 x 240: its frame is not saved, so no video is made.
        Assert.StartsWith("保存失败：", Messages.Last())
        Assert.DoesNotContain("处理完毕！", Messages)
        Assert.Empty(Outputs())
        Assert.True(Main.Enabled)
    End Sub

    <Fact>
    Public Sub PixelMarginsFollowADragUpAndLeftAndEachEditedMargin()
        Picture("a.jpg", 800, 600)
        ReadFolder()
        F("OPA").Checked = True
        F("ChCutOnly").Checked = True
        F("FFDG").SelectedPath = Out
        F("CmdOutDir").PerformClick()
        ' The preview is 560 x 420: a drag from (420, 315) up to (140, 105) marks 200 to 600 across
        ' and 150 to 450 down.
        For Each act As String In {"OnMouseDown 420 315", "OnMouseMove 140 105", "OnMouseUp 140 105"}
            Dim a As String() = act.Split(" "c)
            DoInvoke(F("P"), a(0), New MouseEventArgs(MouseButtons.Left, 1, CInt(a(1)), CInt(a(2)), 0))
        Next
        Dim margins As Func(Of String) = Function() String.Join(" ", {"TL", "TT", "TR", "TB", "TW", "TH"}.Select(Function(n) CInt(F(n).Value)))
        Assert.Equal("200 150 200 150 400 300", margins())
        F("TL").Value = 100
        Assert.Equal("100 150 200 150 500 300", margins())
        F("TR").Value = 100
        Assert.Equal("100 150 100 150 600 300", margins())
        F("CmdDo").PerformClick()
        Assert.Equal(New Size(600, 300), SizeOf("a.jpg"))
        Assert.Equal("r g b rgb", Shade("a.jpg", 2, 2) & " " & Shade("a.jpg", 597, 2) & " " & Shade("a.jpg", 2, 297) & " " & Shade("a.jpg", 597, 297))
    End Sub

    <Fact>
    Public Sub WritesTheTextWatermarkInTheChosenCorner()
        Using b As New Bitmap(800, 600), g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.White)
            b.Save(IO.Path.Combine(Pics, "a.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        ReadFolder()
        F("ChTxt").Checked = True
        F("CmbFont").Text = "Droid Sans Fallback"
        F("CmbFontSize").Text = "40"
        F("CmbPosTxt").SelectedIndex = 3
        F("TText").Text = "水印"
        CropOnlyInto(400, 300)
        F("CmdDo").PerformClick()
        ' Red text in the top-left corner, nothing at the bottom right.
        Dim red As Integer = 0
        Using b As New Bitmap(IO.Path.Combine(Out, "a.jpg"))
            For x As Integer = 0 To 399 Step 2
                For y As Integer = 0 To 299 Step 2
                    Dim c As Color = b.GetPixel(x, y)
                    If c.R > 150 And c.G < 100 And c.B < 100 Then
                        red += 1
                        Assert.True(x < 150 And y < 100, "red at " & x & "," & y)
                    End If
                Next
            Next
        End Using
        Assert.True(red > 50, red & " red points")
    End Sub

    <Fact>
    Public Sub SetsEachPictureInTheTemplateFrame()
        Picture("a.jpg", 400, 300)
        FileAnswer = IO.Path.Combine(NewFolder(), "mask.png")
        Using b As New Bitmap(500, 400), g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.Lime)
            b.Save(FileAnswer, Imaging.ImageFormat.Png)
        End Using
        ReadFolder()
        CropOnlyInto(200, 100)
        F("CmdMask").PerformClick()
        Assert.True(F("ChMask").Checked)
        F("CmdDo").PerformClick()
        ' The crop (200 x 100 at the corner: red) sits in the middle of the 500 x 400 frame (green).
        Assert.Equal(New Size(500, 400), SizeOf("a.jpg"))
        Assert.Equal("g r g", Shade("a.jpg", 10, 10) & " " & Shade("a.jpg", 200, 200) & " " & Shade("a.jpg", 250, 340))
    End Sub

    <Fact>
    Public Sub ManualModeCropsEachPictureWhereTheUserClicks()
        Picture("a.jpg", 800, 600)
        Picture("b.jpg", 800, 600)
        ReadFolder()
        CropOnlyInto(200, 150)
        F("Chman").Checked = True
        ' Preview 560 x 420 of 800 x 600: a click at (10, 10) gives the corner (14, 14), at
        ' (300, 220) the corner (429, 314). The user clicks once the form has waited a while.
        Dim clicks As New Queue(Of Point)({New Point(10, 10), New Point(300, 220)})
        Dim waited As Integer = 0
        Waiting = Sub()
                      waited = If(F("NextP"), 0, waited + 1)
                      If waited < 3 Or clicks.Count = 0 Then Return
                      Dim p As Point = clicks.Dequeue()
                      ClickPreview(p.X, p.Y)
                      F("CmdNext").PerformClick()
                  End Sub
        Dim first As String = F("DG").Rows(0).Cells(0).Value & ".jpg", second As String = F("DG").Rows(1).Cells(0).Value & ".jpg"
        F("CmdDo").PerformClick()
        Assert.Equal("r r", Shade(first, 2, 2) & " " & Shade(first, 197, 147))
        Assert.Equal("rgb rgb", Shade(second, 2, 2) & " " & Shade(second, 197, 147))
    End Sub

    <Fact>
    Public Sub HdModeHandsTheBmpPicturesToTheParent()
        Picture("a.jpg", 800, 600)
        Picture("b.jpg", 800, 600)
        ReadFolder()
        F("ChTxt").Checked = True
        F("ChHighJPG").Checked = True
        F("TText").Text = "水印"
        CropOnlyInto(200, 150)
        ' The parent's part: it finds the count and the folder in HighJPG, makes the pictures JPEG
        ' (here: only looks at them) and writes "".
        Dim asked As String = Nothing, found As String() = Nothing
        Waiting = Sub()
                      Dim ask As String = GetSetting("PicsCut", "Default", "HighJPG", "")
                      If ask = "" Then Return
                      asked = ask
                      found = Outputs()
                      SaveSetting("PicsCut", "Default", "HighJPG", "")
                  End Sub
        F("CmdDo").PerformClick()
        Assert.Equal("2|" & Out & "|ONLY", asked)
        Assert.Equal({"a.bmp", "b.bmp"}, found)
    End Sub

    <Fact>
    Public Sub UnregisteredCropsAtMostTwelvePictures()
        For i As Integer = 1 To 13
            Picture(i.ToString("00") & ".jpg", 120, 100)
        Next
        ReadFolder()
        CropOnlyInto(40, 40)
        F("CmdDo").PerformClick()
        Assert.Equal(12, Outputs().Length)
    End Sub

    <Fact>
    Public Sub TheCropStaysInsideTheShrunkPictureAndNeedsAnOutput()
        Picture("a.jpg", 800, 600)
        ReadFolder()
        F("ChCutOnly").Checked = True
        F("CmdDo").PerformClick()
        Assert.Equal("须先指定输出目录！", Messages.Last())
        ' Shrunk by half to 400 x 300, the corner back at (20, 20): at most 380 x 280 are left.
        F("ZoomR").Value = 50
        CropOnlyInto(5000, 5000)
        Assert.Equal(380, F("TW").Value)
        Assert.Equal(280, F("TH").Value)
        F("CmdDo").PerformClick()
        Assert.Equal(New Size(380, 280), SizeOf("a.jpg"))
        Assert.Equal("r g b rgb", Shade("a.jpg", 2, 2) & " " & Shade("a.jpg", 377, 2) & " " & Shade("a.jpg", 2, 277) & " " & Shade("a.jpg", 377, 277))
    End Sub

End Class
