' 007 CharsReplacer: each text job through the real window FMain (the default instance that the
' module 通用 reads): choose the files and the output folder, set the mode and its choices, click
' 开始处理 (BRun), close the message box, read the output. An expected text writes "|" for each line end.
Public Class CharsReplacerTests
    Implements IDisposable

    ''' <summary>
    ''' The My.Forms default instance: the test sets controls on the very form the program's own
    ''' code works with.
    ''' </summary>
    Private ReadOnly Main As CharsReplacer.FMain = CharsReplacer.My.MyProject.Forms.FMain
    Private ReadOnly Folder As String = NewFolder()
    ''' <summary>
    ''' Outputs go in a subfolder of the sources, so a source never lands among the files a test
    ''' counts in Out.
    ''' </summary>
    Private ReadOnly Out As String = IO.Path.Combine(Folder, "out")
    ''' <summary>
    ''' Three lines joined by CRLF with no line end after the last, so expected texts show what a
    ''' job adds at the end.
    ''' </summary>
    Private Const Text3 As String = "l1" & vbCrLf & "l2" & vbCrLf & "l3"

    Public Sub New()
        IO.Directory.CreateDirectory(Out)
        Main.Show()
        ' Setting LOut's text sets the output folder without going through a folder dialog.
        Main.LOut.Text = Out
        ' Ops is cleared so that a value left by an earlier test on the shared module cannot reach
        ' this one.
        CharsReplacer.Ops = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the default instance makes the next access through My.Forms create a fresh
        ' form for the next test.
        Main.Dispose()
    End Sub

    ''' <summary>Writes a source file and adds it to the form's file list.</summary>
    Private Function AddFile(ByVal name As String, ByVal text As String) As String
        Dim path As String = IO.Path.Combine(Folder, name)
        ' WriteAllText writes UTF-8 without a byte order mark.
        IO.File.WriteAllText(path, text)
        Main.LFiles.Items.Add(path)
        Return path
    End Function

    ''' <summary>Sets controls by name: "ChW" checks a box or option, "TRows=3" fills a text box or picks an item.</summary>
    Private Sub SetUp(ByVal mode As Integer, ByVal settings As String)
        ' The mode is chosen by its index in CmbReplType; the tests use 0 to 7.
        Main.CmbReplType.SelectedIndex = mode
        ' Empty entries are dropped, so an empty settings string sets only the mode.
        For Each setting As String In settings.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            ' The split stops at the first "=", so a value may itself hold "=".
            Dim parts As String() = setting.Split({"="c}, 2)
            ' The search covers nested containers, and the first control with that name is used.
            Dim c As Control = Main.Controls.Find(parts(0), True)(0)
            If TypeOf c Is CheckBox Then
                ' Check boxes and option buttons are only checked; a value given after "=" is
                ' ignored for them.
                DirectCast(c, CheckBox).Checked = True
            ElseIf TypeOf c Is RadioButton Then
                DirectCast(c, RadioButton).Checked = True
            ElseIf TypeOf c Is ComboBox Then
                ' A combo box is set by its item text, which must match an item exactly, for
                ' example "按字数".
                DirectCast(c, ComboBox).SelectedItem = parts(1)
            Else
                c.Text = parts(1)
            End If
        Next
    End Sub

    ''' <summary>Clicks a button and closes every message box it shows; returns how many it showed.</summary>
    Private Function Click(ByVal button As Button) As Integer
        Dim boxes As Integer = 0
        ' PerformClick blocks while a modal message box is open. The timer still ticks inside that
        ' box's message loop, so it can close the box and let the click return.
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       ' Every open form other than Main counts as one box and is
                                       ' closed.
                                       If f IsNot Main Then boxes += 1 : f.Close()
                                   Next
                               End Sub
            t.Start()
            button.PerformClick()
        End Using
        Return boxes
    End Function

    ''' <summary>An output file's text with "|" for each line end, as on Windows or here.</summary>
    Private Shared Function Lines(ByVal path As String) As String
        ' CR is removed before LF becomes "|", so "a" CRLF "b" CRLF and "a" LF "b" LF both read
        ' "a|b|".
        Return IO.File.ReadAllText(path).Replace(vbCr, "").Replace(vbLf, "|")
    End Function

    Private Function Run(ByVal mode As Integer, ByVal settings As String, ByVal text As String) As String
        AddFile("a.txt", text)
        SetUp(mode, settings)
        ' Exactly one message box is expected for a finished job; a second box would mean an error
        ' was reported.
        Assert.Equal(1, Click(Main.BRun))
        Return Lines(IO.Path.Combine(Out, "a.txt"))
    End Function

    <Theory>
    <InlineData("ChW", "bar bar 苹果 bar||")>
    <InlineData("", "bar foo 苹果 foo||")>
    <InlineData("ChW;ChCase", "Foo bar 苹果 bar||")>
    <InlineData("ChRex", "bar bar [果] bar||")>
    <InlineData("ChRex;ChCase", "Foo bar [果] bar||")>
    Public Sub ImportsTheListAndReplaces(ByVal settings As String, ByVal expected As String)
        Dim list As String = IO.Path.Combine(Folder, "list.txt")
        ' The third row repeats the first, and the second is a pattern with the group "(果)" and
        ' the replacement "[$1]".
        IO.File.WriteAllText(list, "foo" & vbTab & "bar" & vbCrLf & "苹(果)" & vbTab & "[$1]" & vbCrLf & "foo" & vbTab & "bar" & vbCrLf)
        Main.ImportList(list)
        ' The first item shows its number, its find text and its replacement.
        Assert.Equal({"1", "foo", "bar"}, Main.LV.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        ' The duplicate row is not added, so only two rows remain.
        Assert.Equal(2, Main.LV.Items.Count)
        ' The regex cases turn 苹果 into "[果]" through $1, while the others leave it as it is.
        ' ChCase keeps "Foo" unchanged.
        Assert.Equal(expected, Run(0, settings, "  Foo foo 苹果 foo  "))
    End Sub

    <Theory>
    <InlineData("ChHead;TAdd=首", "首|l1|l2|l3|")>
    <InlineData("ChEnd;TAdd=尾", "l1|l2|l3|尾|")>
    <InlineData("OpAddHead", "l1|新 l2|l3||")>
    <InlineData("OpAddEnd", "l1|l2 新|l3||")>
    Public Sub InsertsAtTheHeadTheEndOrALine(ByVal settings As String, ByVal expected As String)
        Main.TAddNo.Text = "2"
        Main.TAddLine.Text = "新"
        Main.BAddRow.PerformClick()
        Assert.Equal(expected, Run(2, settings, Text3))
    End Sub

    <Fact>
    Public Sub AnOwnLineMarkHoldsForItsRowAlone()
        For Each row As String() In {({"2", "A\r"}), ({"3", "B"})}
            Main.TAddNo.Text = row(0)
            Main.TAddLine.Text = row(1)
            Main.BAddRow.PerformClick()
        Next
        Assert.Equal("l1|A|l2|B l3||", Run(2, "OpAddHead", Text3))
    End Sub

    ''' <summary>
    ''' Its lines are "", "ab12 汉字", "", "", "Cd34", "end 9", and an empty line after the final
    ''' CRLF. Each leading "|" in the expectations is that opening blank line.
    ''' </summary>
    Private Const Rows As String = vbCrLf & "ab12 汉字" & vbCrLf & vbCrLf & vbCrLf & "Cd34" & vbCrLf & "end 9" & vbCrLf

    <Theory>
    <InlineData("Op1", "|||Cd34|end 9|||")>
    <InlineData("Op2", "|ab12 汉字|||Cd34|||")>
    <InlineData("Op3", "|ab12 汉字||Cd34|end 9|||")>
    <InlineData("Op4", "ab12 汉字|Cd34|end 9||")>
    <InlineData("Op5", "ab12 汉字|||Cd34|end 9||")>
    <InlineData("Op6;TDeleteRows=2", "|||end 9|||")>
    <InlineData("Op6;TDeleteRows=2;ChRevert", "|ab12 汉字|||||")>
    <InlineData("Op7;TDelete2=2;TDelete3=4", "|Cd34|end 9|||")>
    <InlineData("Op7;TDelete2=2;TDelete3=4;ChRevert", "|ab12 汉字|end 9|||")>
    <InlineData("Op8;TDelete4=\d+", "|ab 汉字|||Cd|end |||")>
    <InlineData("Op8;TDelete4=\d+;ChDelRow", "|||||")>
    <InlineData("Op8;TDelete4=\d+;ChDelEx", "ab 汉字|Cd|end ||")>
    <InlineData("Op9", "|ab 汉字|||Cd|end |||")>
    <InlineData("Op10", "|12 汉字|||34| 9|||")>
    <InlineData("Op11", "| 汉字|||| |||")>
    <InlineData("Op12", "|ab|||Cd|end|||")>
    <InlineData("Op13", "|12|||34|9|||")>
    <InlineData("Op14", "|ab12|||Cd34|end9|||")>
    <InlineData("Op15", "|ab12 |||Cd34|end 9|||")>
    <InlineData("Op16", "|汉字|||||||")>
    <InlineData("Op17;TDelete5=CD\d", "(deleted)")>
    <InlineData("Op17;TDelete5=CD\d;ChCase", "(kept)")>
    <InlineData("Op17;TDelete5=CD\d;ChContEx", "(kept)")>
    <InlineData("Op18;TDeleteW=40", "(deleted)")>
    <InlineData("Op18;TDeleteW=20", "(kept)")>
    <InlineData("Op18;TDeleteW=31;ChByte", "(kept)")>
    <InlineData("Op18;TDeleteW=6;ChReserve", "|ab12 汉||")>
    Public Sub DeletesLinesCharactersOrFiles(ByVal settings As String, ByVal expected As String)
        ' Expectations in brackets are for jobs that delete source files: only whether a.txt still
        ' exists is checked, and nothing may be written to Out.
        If expected.StartsWith("(") Then
            Dim source As String = AddFile("a.txt", Rows)
            SetUp(3, settings)
            Assert.Equal(1, Click(Main.BRun))
            ' Rows has 28 characters and 32 UTF-8 bytes. So a limit of 40 deletes the file, 20
            ' keeps it, and 31 counted in bytes keeps it too.
            Assert.Equal(expected = "(kept)", IO.File.Exists(source))
            Assert.Empty(IO.Directory.GetFiles(Out))
        Else
            Assert.Equal(expected, Run(3, settings, Rows))
        End If
    End Sub

    <Fact>
    Public Sub KeepsTheOnlyLineWhenBlankLinesCollapse()
        ' A single line with no line end is still kept when blank lines collapse.
        Assert.Equal("hello||", Run(3, "Op3", "hello"))
    End Sub

    <Theory>
    <InlineData("TRows=3", "1" & vbTab & vbTab & "2" & vbTab & vbTab & "3" & vbTab & vbTab & "|4" & vbTab & vbTab & "5" & vbTab & vbTab & "6" & vbTab & vbTab & "|7" & vbTab & vbTab & "|")>
    <InlineData("TRows=3;ChVerticel", "1" & vbTab & vbTab & "4" & vbTab & vbTab & "7" & vbTab & vbTab & "|2" & vbTab & vbTab & "5" & vbTab & vbTab & vbTab & vbTab & "|3" & vbTab & vbTab & "6" & vbTab & vbTab & vbTab & vbTab & "|")>
    Public Sub MergesLinesIntoRows(ByVal settings As String, ByVal expected As String)
        ' Seven lines with no line end after the last fill three rows, and each cell ends with two
        ' tabs. Vertically they fill columns of three, so 7 sits alone at the top of the third
        ' column.
        Assert.Equal(expected, Run(4, settings, "1" & vbCrLf & "2" & vbCrLf & "3" & vbCrLf & "4" & vbCrLf & "5" & vbCrLf & "6" & vbCrLf & "7"))
    End Sub

    <Theory>
    <InlineData(9, "L1,L5,L9,|L2,L6,,|L3,L7,,|L4,L8,,|")>
    <InlineData(12, "L1,L6,L11,|L2,L7,L12,|L3,L8,,|L4,L9,,|L5,L10,,|")>
    <InlineData(8, "L1,L4,L7,|L2,L5,L8,|L3,L6,,|")>
    Public Sub MergesVerticallyEveryLineOnce(ByVal count As Integer, ByVal expected As String)
        ' Each line here ends with CRLF, which adds an empty last line. For 9 lines that makes 10
        ' to place, so there are 4 rows; 12 give 13 and 5 rows, and 8 give 9 and 3 rows.
        Dim text As String = String.Concat(Enumerable.Range(1, count).Select(Function(i) "L" & i & vbCrLf))
        ' Each cell's two tabs become a comma, so an empty cell shows as ",,".
        Assert.Equal(expected, Run(4, "TRows=3;ChVerticel", text).Replace(vbTab & vbTab, ","))
    End Sub

    <Theory>
    <InlineData("按分隔符;TSpit=#", "ab#|;cd#|;ef|gh||")>
    <InlineData("按行数;TSToken=2", "ab#cd#ef|gh||;||")>
    <InlineData("按字数;TSToken=4", "ab#c|;d#ef|;|gh|;||")>
    <InlineData("按字数;TSToken=13", "ab#cd#ef|gh|;||")>
    <InlineData("按字数重新分段;TSToken=5", "ab#cd|#ef||gh|||")>
    Public Sub SplitsIntoPiecesInTheOutputFolder(ByVal settings As String, ByVal expected As String)
        AddFile("a.txt", "ab#cd#ef" & vbCrLf & "gh" & vbCrLf)
        ' The split method is picked by its item text in CmbSplit; the rest of the settings string
        ' follows it.
        SetUp(5, "CmbSplit=" & settings)
        Assert.Equal(1, Click(Main.BRun))
        Dim pieces As String() = IO.Directory.GetFiles(Out, "*", IO.SearchOption.AllDirectories)
        If settings.StartsWith("按字数重新分段") Then
            ' This method writes a single file beside the others, not a folder of pieces.
            Assert.Equal({IO.Path.Combine(Out, "(按字数重新分段)a.txt")}, pieces)
        Else
            ' The pieces are numbered from 1 with no gap. Sorting by length first puts a_分割10
            ' after a_分割9, which plain text order would not.
            Assert.Equal(Enumerable.Range(1, pieces.Length).Select(Function(i) IO.Path.Combine(Out, "a", "a_分割" & i & ".txt")), pieces.OrderBy(Function(p) p.Length).ThenBy(Function(p) p))
        End If
        ' The pieces are joined with ";" in their numbered order, so each expectation reads piece
        ' by piece.
        Assert.Equal(expected, String.Join(";", pieces.OrderBy(Function(p) p.Length).ThenBy(Function(p) p).Select(AddressOf Lines)))
    End Sub

    <Fact>
    Public Sub SplitsBySizeInKilobytes()
        ' 500 characters of three UTF-8 bytes each make 1500 bytes.
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(New String("汉"c, 500))
        IO.File.WriteAllBytes(IO.Path.Combine(Folder, "a.txt"), bytes)
        Main.LFiles.Items.Add(IO.Path.Combine(Folder, "a.txt"))
        SetUp(5, "CmbSplit=按大小(KB);TSToken=1")
        Assert.Equal(1, Click(Main.BRun))
        Dim piece1 As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(Out, "a", "a_分割1.txt"))
        Dim piece2 As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(Out, "a", "a_分割2.txt"))
        ' The first piece holds exactly 1024 bytes, which is not a multiple of 3, so the cut falls
        ' inside a character.
        Assert.Equal(1024, piece1.Length)
        ' Together the two pieces must give back the source bytes unchanged, the second holding
        ' 476 of them.
        Assert.Equal(bytes, piece1.Concat(piece2))
    End Sub

    <Theory>
    <InlineData("OpAdd1;TAdd1=X;TAdd3=1", "l1|X|l2|l3||")>
    <InlineData("OpAdd1;TAdd1=X;TAdd3=5", "l1|l2|l3|X||")>
    <InlineData("OpAdd2;TAdd1=X;TAdd4=1", "l1|l2|X|l3||")>
    <InlineData("OpAdd2;TAdd1=X;TAdd4=5", "X|l1|l2|l3||")>
    <InlineData("OpAdd3;TAdd1=l2;TAdd2=Y", "l1|l2|Y|l3||")>
    <InlineData("OpAdd4;TAdd1=l2;TAdd2=Y", "l1|Y|l2|l3||")>
    <InlineData("OpAdd5;TAdd1=l;TAdd2=-", "l-1|l-2|l-3||")>
    <InlineData("OpAdd6;TAdd1=2;TAdd2=-", "l1|l-2|l3||")>
    <InlineData("OpAdd7", "a|l1|l2|l3||")>
    <InlineData("OpAdd8", "l1|l2|l3|a|")>
    <InlineData("OpAdd9;TAdd1=H;TAdd2=E", "H|l1|l2|l3||E|")>
    <InlineData("OpAdd12;TAdd1=1;TAdd2=3", "001 l1|002 l2|003 l3||")>
    <InlineData("OpAdd12;TAdd1=0;TAdd2=0", "0 l1|1 l2|2 l3||")>
    Public Sub AddsTextAtItsPosition(ByVal settings As String, ByVal expected As String)
        Assert.Equal(expected, Run(7, settings, Text3))
    End Sub

    <Fact>
    Public Sub AddsTextAtARandomPlaceOnce()
        ' The same seed gives the job the same two draws: its line, and a place in that line long
        ' enough that the place's number is the next line's.
        Rnd(-1) : Randomize(5)
        ' These are the two draws the job will make: a line from 0 to 9, then a fraction of that
        ' line's length.
        Dim line As Integer = Int(Rnd() * 10), at As Single = Rnd()
        Dim text As String = String.Join(vbCrLf, Enumerable.Range(0, 10).Select(Function(i) If(i = line, New String("a"c, CInt(Math.Ceiling((line + 1) / at))), "b")))
        ' The generator is reset again, so the job draws the same two values.
        Rnd(-1) : Randomize(5)
        ' The drawn line must have a next line after it.
        Assert.InRange(line, 0, 8)
        ' X must appear once in the whole output.
        Assert.Equal(1, Run(7, "OpAdd10;TAdd1=X", text).Count(Function(c) c = "X"c))
    End Sub

    <Theory>
    <InlineData(1, "ANSI", "ab|汉字|", "")>
    <InlineData(1, "Unicode", "ab|汉字|", "FF-FE")>
    <InlineData(1, "Unicode big endian", "ab|汉字|", "FE-FF")>
    <InlineData(6, "全角", "ａｂ|汉字|", "")>
    <InlineData(6, "全大写", "AB|汉字|", "")>
    <InlineData(6, "中文繁体", "ab|漢字|", "")>
    <InlineData(6, "中文简体", "ab|汉字|", "")>
    Public Sub ConvertsEncodingOrCharacters(ByVal mode As Integer, ByVal target As String, ByVal expected As String, ByVal bom As String)
        ' The traditional-to-simplified case starts from 漢字 so the change shows; every other case
        ' starts from 汉字.
        Assert.Equal(expected, Run(mode, "CmbConv=" & target, "ab" & vbCrLf & If(target = "中文简体", "漢字", "汉字")))
        ' BitConverter.ToString gives hyphenated hex, so the Unicode outputs must begin with the
        ' FF FE or FE FF byte order mark.
        Assert.StartsWith(bom, BitConverter.ToString(IO.File.ReadAllBytes(IO.Path.Combine(Out, "a.txt"))))
    End Sub

    <Fact>
    Public Sub NoFileChosenOnlyTellsSo()
        ' With no file chosen, the click only shows its one message box.
        Assert.Equal(1, Click(Main.BRun))
        ' Nothing at all may be written to the output folder.
        Assert.Empty(IO.Directory.GetFileSystemEntries(Out))
    End Sub

End Class
