' Batch text helpers driven by the controls on FMain. ReadTxt reads a file and, depending on the
' CmbReplType index, either applies find-and-replace pairs, inserts text into lines, hands the
' whole text to DeleteRows or MySplitTxt, or imports tab-separated replace pairs into FMain.LV.
' Text passes between these methods mostly through the module field HasDoneStr, and ReadTxt itself
' returns an empty string. SearchStr exchanges its replacement and its result through DoneSLine in
' the same way, and Pos is shared scratch state. SaveTxt and TxtConvertEncoding write line by line
' and offer a retry when a line write fails with error 61, while the remaining helpers convert
' between Simplified and Traditional Chinese, split text into files and test whether a registry
' key exists.
Imports System.Math
Imports Microsoft.Win32
Imports Microsoft.Win32.RegistryKey
Module 通用
    ''' <summary>
    ''' Win32 imports for registry, folder, path and ANSI string calls; lstrlen, aliased to lstrlenA
    ''' with a String argument, is what SimpOrTradChinese uses to size its buffer.
    ''' </summary>
    Public Declare Function RegOpenKey _
                Lib "advapi32.dll" _
                Alias _
                "RegOpenKeyA" (ByVal hKey As Long, _
                ByVal lpSubKey As String, _
                ByVal phkResult As Long) As Long
    Public Declare Function MakeSureDirectoryPathExists Lib "imagehlp.dll " _
                                      (ByVal DirPath As String) As Long  '创建文件夹
    Public Declare Function PathFileExists Lib "shlwapi" Alias "PathFileExistsA" (ByVal pszPath As String) As Long '判断文件或文件夹是否存在
    Public objWordP, objWordDoc As Object
    ''' <summary>
    ''' Split mode that ReadTxt passes to MySplitTxt when CmbReplType is 5.
    ''' </summary>
    Public SplitType As Integer
    Public ReturnRexStr, Strdir As String

    Private Declare Function LCMapString Lib "kernel32" Alias "LCMapStringA" (ByVal Locale As Int32, ByVal dwMapFlags As Int32, ByVal lpSrcStr As String, ByVal cchSrc As Int32, ByVal lpDestStr As String, ByVal cchDest As Int32) As Int32

    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_CURRENT_USER = &H80000001
    Public Declare Function lstrlenA Lib "kernel32" (ByVal lpString As Long) As Long
    Public Declare Function lstrlenW Lib "kernel32" (ByVal lpString As Long) As Long
    Public Declare Function lstrlen Lib "kernel32" Alias "lstrlenA" (ByVal lpString As String) As Integer
    Public Declare Function lstrcpyA Lib "kernel32" (ByVal lpString1 As Long, ByVal lpString2 As Long) As Long
    Public Declare Function lstrcpyW Lib "kernel32" (ByVal lpString1 As Long, ByVal lpString2 As Long) As Long

    ''' <summary>
    ''' With CmbReplType 2 and neither ChHead nor ChEnd checked, AddList True makes ReadTxt take the
    ''' whole file unchanged into HasDoneStr instead of inserting LVAdd text line by line.
    ''' </summary>
    Public AddLists, AddList, Win7OrAbove As Boolean

    ''' <summary>
    ''' The values equal those of VbStrConv.SimplifiedChinese and VbStrConv.TraditionalChinese.
    ''' </summary>
    Public Enum LanguageTo
        SimplifiedChinese = &H100
        TraditionnalChinese = &H200
    End Enum
    ''' <summary>
    ''' Shadows Microsoft.VisualBasic.StrConv inside this module, so an unqualified StrConv here
    ''' takes a LanguageTo and goes to ChineseStrConv.StrConv with a fixed third argument; the case
    ''' and width conversions in TxtConvertEncoding therefore name Microsoft.VisualBasic.StrConv in
    ''' full.
    ''' </summary>
    Public Function StrConv(inputStr As String, TargetLanguage As LanguageTo) As String
        StrConv = ChineseStrConv.StrConv(inputStr, TargetLanguage, 1033)
    End Function
    ''' <summary>
    ''' Maps text between Simplified and Traditional Chinese through the Win32 LCMapString call,
    ''' with a fixed locale and a flag chosen by ConvertToSimpleChinese.
    ''' </summary>
    Public Function SimpOrTradChinese(StrToConvert As String, Optional ConvertToSimpleChinese As Boolean = True) As String
        Dim sString As String = StrToConvert
        ' lstrlenA counts ANSI bytes, not characters, and that one count sizes both the source and
        ' the space-filled destination buffer.
        Dim inLen As Long = lstrlen(StrToConvert)
        Dim sHolder As String = Space(inLen)
        If ConvertToSimpleChinese Then
            Call LCMapString(&H804, &H2000000, sString, inLen, sHolder, inLen)
        Else
            Call LCMapString(&H804, &H4000000, sString, inLen, sHolder, inLen)
        End If
        SimpOrTradChinese = sHolder
    End Function

    Public Sub WaitTime(ByVal Delay As Single)
    End Sub

    ''' <summary>
    ''' Searches Text for the regular expression Pattern. Found tells whether it matched; on a match
    ''' DoneSLine, loaded by the caller with the replacement, becomes Text with every match replaced.
    ''' The replacement may name the groups $1 to $Groups.
    ''' </summary>
    Public Sub SearchStr(ByVal Text As String, ByVal Pattern As String, ByRef Found As Boolean, ByVal IgnoreCase As Boolean, ByVal MultiLine As Boolean, ByVal Groups As Integer)
        Found = False
        Dim Options As System.Text.RegularExpressions.RegexOptions = System.Text.RegularExpressions.RegexOptions.None
        If IgnoreCase Then Options = Options Or System.Text.RegularExpressions.RegexOptions.IgnoreCase
        ' Multiline lets ^ and $ match at each line break, which matters when a whole text is
        ' searched in one call.
        If MultiLine Then Options = Options Or System.Text.RegularExpressions.RegexOptions.Multiline
        ' The pattern is compiled anew on every call; an invalid pattern throws from this
        ' constructor.
        Dim Rex As New System.Text.RegularExpressions.Regex(Pattern, Options)
        Found = Rex.IsMatch(Text)
        ' A Nothing replacement is treated as an empty one, so each match is simply removed.
        If Found Then DoneSLine = Rex.Replace(Text, If(DoneSLine, ""))
    End Sub

    Public Fi, Cp, Rc As Long
    Public Ld, ls, L, MeRun As Boolean
    ''' <summary>
    ''' Pos is shared module state, reused as a string index, a MsgBox result and a byte offset in
    ''' MySplitTxt. Its value is not meaningful between calls.
    ''' </summary>
    Public Pos As Long
    ''' <summary>
    ''' HasDoneStr is the shared text buffer that ReadTxt, DeleteRows, MyAddTxt and MySplitTxt build
    ''' or consume. Ops collects each imported pair line followed by a CRLF and is searched to skip
    ''' duplicates. ReadType picks the ReadTxt line mode by its Chinese label.
    ''' </summary>
    Public ExistFiles, Ops, ReadType, SaveType, HasDoneStr, DoneSLine As String
    ''' <summary>
    ''' ReadTxt checks Abort after each line to stop early, and resets it to False when it finishes.
    ''' </summary>
    Public Abort, Pause As Boolean
    Public VLD As Boolean
    Public WordInstall, OfficeVer, XlsInstall, PPTInstall As String
    Public OffVerNum As Integer
    Public ObjSearch As String
    ''' <summary>
    ''' Count of files deleted by DeleteRows; ReadTxt passes this field ByRef, so the increments
    ''' land here.
    ''' </summary>
    Public DelC As Long
    Private WordP, WordDoc As Object
    ''' <summary>
    ''' Reads strFilePath with Encoding.Default and leaves its output in HasDoneStr. CmbReplType 2,
    ''' 3, 4, 5 and 7 may take the whole file at once and jump to ReadDone, while every other case
    ''' reads line by line, where ReadType chooses between importing replace pairs and processing
    ''' the file's lines.
    ''' </summary>
    Public Function ReadTxt(ByVal strFilePath As String, EncodingName As String) As String
        Dim s As Integer = 0
        Dim strReadLine As String
        Dim strReadLine2 As String = ""
        Dim o, m, j As Integer
        Dim lineNo As Long
        Dim found, addDone, lineBreak As Boolean
        Dim cw As System.DateTime
        Dim objReader As System.IO.StreamReader
        ReadTxt = ""
        HasDoneStr = ""
        objReader = New System.IO.StreamReader(strFilePath, System.Text.Encoding.Default)
        ' Only indices 2, 3, 4, 5 and 7 are tested here; any other index goes straight to the line
        ' loop.
        If FMain.CmbReplType.SelectedIndex = 5 Or FMain.CmbReplType.SelectedIndex = 2 Or FMain.CmbReplType.SelectedIndex = 3 Or FMain.CmbReplType.SelectedIndex = 4 Or FMain.CmbReplType.SelectedIndex = 7 Then
            ' Whole-file path: the text is read in one piece whenever a head or end insert is
            ' wanted, or the type is 3, 5 or 7.
            If FMain.ChEnd.Checked Or FMain.ChHead.Checked Or FMain.CmbReplType.SelectedIndex = 3 Or FMain.CmbReplType.SelectedIndex = 5 Or FMain.CmbReplType.SelectedIndex = 7 Then
                ' From here on, a runtime error in this function is skipped and execution resumes
                ' at the next statement.
                On Error Resume Next
                HasDoneStr = objReader.ReadToEnd
                If FMain.CmbReplType.SelectedIndex = 3 Then
                    ' Op17 and Op18 may delete the source file inside DeleteRows, so the reader is
                    ' closed before that call.
                    If FMain.Op17.Checked Or FMain.Op18.Checked Then
                        objReader.Close()
                    End If
                    ' DeleteRows gets the text by value and rebuilds HasDoneStr itself, so its
                    ' return value is not needed; the file it may delete is the module field
                    ' SrcFile, not strFilePath.
                    DeleteRows(HasDoneStr, SrcFile, DelC)
                ElseIf FMain.CmbReplType.SelectedIndex = 5 Then
                    ' MySplitTxt splits HasDoneStr, not its SourceStr argument. Split type 5 also
                    ' reopens this same file by path, so the reader is closed first.
                    objReader.Close()
                    MySplitTxt(HasDoneStr, strFilePath, FMain.LOut.Text, SplitType)
                    GoTo ReadDone
                ElseIf FMain.CmbReplType.SelectedIndex = 7 Then
                    ' Type 7 leaves the whole file in HasDoneStr unchanged.
                    objReader.Close()
                    GoTo ReadDone
                Else
                    ' ChEnd wins when both ChEnd and ChHead are checked; the TAdd text goes on its
                    ' own line.
                    If FMain.ChEnd.Checked Then
                        HasDoneStr = HasDoneStr & vbCrLf & FMain.TAdd.Text
                    Else
                        HasDoneStr = FMain.TAdd.Text & vbCrLf & HasDoneStr
                    End If
                End If
                GoTo ReadDone

            ElseIf FMain.CmbReplType.SelectedIndex = 4 Or AddList Then
                On Error Resume Next
                HasDoneStr = objReader.ReadToEnd
                GoTo ReadDone
            End If
        End If
        ' The body runs at least once, so an empty file still yields one empty line: ReadLine
        ' returns Nothing and Trim turns that into "".
        Do
            On Error Resume Next
            strReadLine = objReader.ReadLine
            ' In every line mode, leading and trailing spaces are removed from each line.
            strReadLine = Trim(strReadLine)
            ' Import mode, whose label means "import operation list"; blank lines are skipped.
            If Not strReadLine = "" And ReadType = "导入操作列表" Then
                Dim arrStr() As String = Split(strReadLine, vbTab)
                Dim x As Integer = arrStr.Length
                ' And binds tighter than Or. A line is accepted if it is not yet in Ops and has at
                ' most one tab, or if it has exactly three tab-separated fields, in which case
                ' duplicates are not checked.
                If InStr(Ops, strReadLine & vbCrLf) = 0 And InStr(strReadLine, vbTab) = InStrRev(strReadLine, vbTab) Or x = 3 Then
                    Pos = InStr(strReadLine, vbTab)
                    ' The find text before the first tab must not be empty and must differ from
                    ' everything after that tab. For "1<Tab>foo<Tab>bar" this compares "1" with
                    ' "foo<Tab>bar", and the item then takes "foo" and "bar" from fields 1 and 2.
                    If Not Left(strReadLine, Pos - 1) = "" And Not Left(strReadLine, Pos - 1) = Mid(strReadLine, Pos + 1) Then
                        Ops = Ops & strReadLine & vbCrLf
                        j += 1
                        FMain.Text = FMain.Tag & "已导入" & j & "条查找替换操作对"
                        Dim lv As ListViewItem
                        ' The first column is the 1-based position in the list, not text from the
                        ' file.
                        lv = FMain.LV.Items.Add(FMain.LV.Items.Count + 1)
                        If x = 3 Then
                            lv.SubItems.Add(arrStr(1))
                            lv.SubItems.Add(arrStr(2))
                        Else
                            lv.SubItems.Add(Left(strReadLine, Pos - 1))
                            lv.SubItems.Add(Mid(strReadLine, Pos + 1))
                        End If
                    End If
                    ' Lets the form repaint and handle input while a long list is imported.
                    Application.DoEvents()
                End If
            ElseIf ReadType = "读取文件" Then
                If FMain.CmbReplType.SelectedIndex = 2 Then
                    ' s is the index of the next LVAdd item still waiting, and addDone turns True
                    ' once the last item is used. Because the scan never goes back, a line can
                    ' take at most one insert.
                    If addDone = False Or FMain.ChAddAll.Checked = True Then
                        Dim n As Integer
                        If FMain.ChAddAll.Checked = True Then s = 0
                        ' ChAddAll restarts at item 0 and accepts the first item tried, with an
                        ' empty insert text, as long as LVAdd is not empty.
                        For n = s To FMain.LVAdd.Items.Count - 1
                            Dim lv As ListViewItem, t1, t2 As String
                            If FMain.ChAddAll.Checked = False Then
                                lv = FMain.LVAdd.Items.Item(n)
                                t1 = lv.SubItems(0).Text
                                t2 = lv.SubItems(1).Text
                            Else
                                t1 = "0"
                                t2 = ""
                            End If
                            If t1 = lineNo + 1 Or FMain.ChAddAll.Checked = True Then
                                lineBreak = False
                                ' A literal backslash-r in the insert text asks for a line break
                                ' instead of a space: "abc\r" at the head of "xyz" gives "abc", a
                                ' CRLF, then "xyz".
                                If InStr(t2, "\r") Then
                                    lineBreak = True
                                    t2 = Replace(t2, "\r", "")
                                End If
                                If FMain.OpAddHead.Checked Then
                                    If lineBreak = True Then
                                        strReadLine = t2 & vbCrLf & strReadLine
                                    Else
                                        strReadLine = t2 & " " & strReadLine
                                    End If
                                Else
                                    If FMain.OpAddEnd.Checked Then
                                        If lineBreak = True Then
                                            strReadLine = strReadLine & vbCrLf & t2
                                        Else
                                            strReadLine = strReadLine & " " & t2
                                        End If
                                    Else
                                        ' Middle insert. Rnd with the current second as argument
                                        ' gives a value in [0, 1), and when the second is 0,
                                        ' Rnd(0) repeats the last number drawn. Pos therefore runs
                                        ' from 0 to Len. Pos 0 or 1 inserts at the head; otherwise
                                        ' the text goes after character Pos, so "abcdef" with Pos
                                        ' 3 and text X becomes "abc X def".
                                        cw = Now()
                                        Pos = Int(Rnd(cw.Second) * Len(strReadLine) + 0.5)
                                        If lineBreak Then
                                            If Pos <= 1 Then
                                                strReadLine = t2 & vbCrLf & strReadLine
                                            Else
                                                strReadLine = Left(strReadLine, Pos) & vbCrLf & t2 & vbCrLf & Mid(strReadLine, Pos + 1)
                                            End If
                                        Else
                                            If Pos <= 1 Then
                                                strReadLine = t2 & " " & strReadLine
                                            Else
                                                strReadLine = Left(strReadLine, Pos) & " " & t2 & " " & Mid(strReadLine, Pos + 1)
                                            End If
                                        End If
                                    End If
                                End If
                                If FMain.ChAddAll.Checked = False Then
                                    s = n + 1
                                    If n = FMain.LVAdd.Items.Count - 1 Then addDone = True
                                End If
                                Exit For
                            End If
                        Next
                    End If
                    ' Each line, changed or not, is appended with a CRLF, so HasDoneStr ends with
                    ' a line break.
                    HasDoneStr = HasDoneStr & strReadLine & vbCrLf
                Else
                    ' Blank lines skip the replacements but are still written.
                    If Not Trim(strReadLine) = "" Then
                        ' When Nums contains "0" followed by a carriage return, the last FMain.LV
                        ' pair is left out.
                        If InStr(Nums, 0 & vbCr) Then
                            o = FMain.LV.Items.Count - 2
                        Else
                            o = FMain.LV.Items.Count - 1
                        End If

                        ' Pairs run in list order, and each works on the previous result, so "a"
                        ' to "b" followed by "b" to "c" turns "a" into "c".
                        For m = 0 To o
                            Dim lvi As ListViewItem, tb1, tb2 As String
                            lvi = FMain.LV.Items.Item(m)
                            tb1 = lvi.SubItems(1).Text
                            tb2 = lvi.SubItems(2).Text
                            ' With ChRex, each pair is a regular expression and its replacement,
                            ' case-insensitive unless ChCase is checked.
                            If FMain.ChRex.Checked Then
                                DoneSLine = tb2
                                ' DoneSLine is loaded with the replacement before the call and
                                ' read back as the new line only when found comes back True.
                                Call SearchStr(strReadLine, tb1, found, Not FMain.ChCase.Checked, False, 7)
                                If found Then
                                    strReadLine = DoneSLine
                                End If
                            Else
                                ' ChW replaces every occurrence; otherwise the Count argument of 1
                                ' replaces only the first. The compare value -(Not ChCase.Checked)
                                ' is 1 (text compare, ignoring case) when ChCase is unchecked and
                                ' 0 (binary, case-sensitive) when it is checked.
                                If FMain.ChW.Checked = True Then
                                    strReadLine = Replace(strReadLine, tb1, tb2, , , -(Not FMain.ChCase.Checked))
                                Else
                                    strReadLine = Replace(strReadLine, tb1, tb2, , 1, -(Not FMain.ChCase.Checked))
                                End If
                            End If
                        Next
                    End If
                    HasDoneStr = HasDoneStr & strReadLine & vbCrLf
                End If
            End If

            ' lineNo counts every line read, blank ones included; strReadLine2 keeps the last line
            ' for the step after ReadDone.
            lineNo += 1
            FMain.Text = FMain.Tag & "   正在处理第" & lineNo & "行"
            strReadLine2 = strReadLine
        Loop Until (objReader.EndOfStream = True Or Abort = True)
ReadDone:
        objReader.Close()
        ' Puts the last LVAdd item's text into the last line, always joined with a space. For
        ' "a<CRLF>xyz<CRLF>" with last line "xyz", the cut keeps 8 - 3 - 2 = 3 characters,
        ' "a<CRLF>", and the rebuilt line is appended.
        If Abort = False And InStr(Nums, 0 & vbCr) And Not FMain.ChHead.Checked And Not FMain.ChEnd.Checked And Not FMain.ChAddAll.Checked Then
            Dim lvi As ListViewItem, t2 As String
            ' The last LVAdd item, the one for the last line (items are in ascending line order).
            lvi = FMain.LVAdd.Items.Item(FMain.LVAdd.Items.Count - 1)
            t2 = lvi.SubItems(1).Text
            ' The loop has already written the last line: it is taken off and written below with
            ' the insert.
            HasDoneStr = Left(HasDoneStr, Len(HasDoneStr) - Len(strReadLine2) - 2)
            If FMain.OpAddHead.Checked Then
                strReadLine2 = t2 & " " & strReadLine2
            Else
                If FMain.OpAddEnd.Checked Then
                    strReadLine2 = strReadLine2 & " " & t2
                Else
                    cw = Now()
                    Pos = Int(Rnd(cw.Second) * Len(strReadLine2) + 0.5)
                    If Pos <= 1 Then
                        strReadLine2 = t2 & " " & strReadLine2
                    Else
                        strReadLine2 = Left(strReadLine2, Pos) & " " & t2 & " " & Mid(strReadLine2, Pos + 1)
                    End If
                End If
            End If
            HasDoneStr = HasDoneStr & strReadLine2 & vbCrLf
        End If
        ' Reset so that the next run does not stop at once.
        Abort = False
        FMain.Text = FMain.Tag
        ' ReadTxt was set to "" at the start and never changed, so the processed text is found in
        ' HasDoneStr.
        Return ReadTxt
    End Function
    ''' <summary>
    ''' Writes strText to strFilePath in the named encoding, replacing any existing file, one
    ''' CRLF-separated piece per WriteLine. A text ending in CRLF splits into a trailing empty
    ''' piece, so "a&lt;CRLF&gt;b&lt;CRLF&gt;" is written as three lines, the last one empty. For
    ''' CmbReplType 4, pieces are laid out TRows to a row, separated by two tabs. Returns True even
    ''' when the user cancels after a full disk.
    ''' </summary>
    Public Function SaveTxt(ByVal strFilePath As String, ByVal strText As String, EncodingName As String) As Boolean
        If Not Dir(strFilePath) = "" Then
            System.IO.File.Delete(strFilePath)
        End If
        Dim o, L, h, R As Long
        Dim x As Integer
        '打开文本文件
        Dim objWriter As New System.IO.StreamWriter(strFilePath, False, System.Text.Encoding.GetEncoding(EncodingName))
        Dim SplitedStr() As String = Split(strText, vbCrLf)
        Dim ReturnLine As String = ""
        o = 0
        L = UBound(SplitedStr) + 1
        R = L
        ' L is the step between items placed on one row, rounded up: 25 lines with TRows 10 give 3,
        ' 20 give 2, and 30 give 3.
        L = Ceiling(L / FMain.TRows.Text)
        For x = 0 To UBound(SplitedStr)
            If FMain.CmbReplType.SelectedIndex = 4 Then
                ' The vertical layout fills columns: row x takes items x, x + L, x + 2L and so on.
                ' With 5 items and TRows 2, L is 3 and the rows hold items (0, 3), (1, 4) and (2,
                ' none).
                If FMain.ChVerticel.Checked Then
                    For h = 0 To FMain.TRows.Text - 1
                        ' An index past the end raises an error that is skipped, which leaves Err
                        ' set, so the cell is written as two empty tabs instead. Repeating On
                        ' Error Resume Next clears Err before each attempt.
                        On Error Resume Next
                        ReturnLine = ReturnLine & SplitedStr(x + L * h) & vbTab & vbTab
                        If Err().Number Then
                            On Error Resume Next
                            ReturnLine = ReturnLine & vbTab & vbTab
                        End If
                    Next
                    Do
                        On Error Resume Next
                        objWriter.WriteLine(ReturnLine)
                        ' Error 61 is reported as a full disk on the drive whose letter starts the
                        ' path. Retry repeats the same write; Cancel leaves the outer For, so
                        ' later lines are dropped, but the file is still closed.
                        If Err().Number = 61 Then
                            Pos = MsgBox(Left(strFilePath, 1) & "磁盘空间已满，请清理释放空间后重试保存！", vbExclamation + vbRetryCancel, "消息")
                            If Pos = vbRetry Then
                                Continue Do
                            Else
                                Exit For
                            End If
                        Else
                            Exit Do
                        End If
                    Loop
                    ReturnLine = ""
                    ' Stops after L output rows.
                    If x >= L - 1 Then Exit For
                Else
                    ' The horizontal layout fills rows: with TRows 3, items a to e give a, b, c on
                    ' one row and d, e on the next, each item followed by two tabs.
                    On Error Resume Next
                    ReturnLine = ReturnLine & SplitedStr(x) & vbTab & vbTab
                    o = o + 1
                    If o >= Val(FMain.TRows.Text) Then
                        o = 0
                        Do
                            On Error Resume Next
                            objWriter.WriteLine(ReturnLine)
                            If Err().Number = 61 Then
                                Pos = MsgBox(Left(strFilePath, 1) & "磁盘空间已满，请清理释放空间后重试保存！", vbExclamation + vbRetryCancel, "消息")
                                If Pos = vbRetry Then
                                    Continue Do
                                Else
                                    Exit For
                                End If
                            Else
                                Exit Do
                            End If
                        Loop
                        ReturnLine = ""
                    End If
                End If
            Else
                ' Every other type writes each piece as its own line, with the same disk-full
                ' retry.
                Do
                    On Error Resume Next
                    objWriter.WriteLine(SplitedStr(x))
                    If Err().Number = 61 Then
                        Pos = MsgBox(Left(strFilePath, 1) & "磁盘空间已满，请清理释放空间后重试保存！", vbExclamation + vbRetryCancel, "消息")
                        If Pos = vbRetry Then
                            Continue Do
                        Else
                            Exit For
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            End If
        Next
        ' A last merged row with fewer than TRows lines is written too.
        If Not ReturnLine = "" Then objWriter.WriteLine(ReturnLine)

        objWriter.Close()
        Return True
    End Function
    ''' <summary>
    ''' Encoding either picks the output encoding or names a per-line transform. Transforms keep
    ''' Encoding.Default for output. The source is always read as Encoding.Default. No value is ever
    ''' assigned, so the result is always False.
    ''' </summary>
    Public Function TxtConvertEncoding(ByVal SourceFile As String, ByVal OutFile As String, Optional Encoding As String = "Utf-8") As Boolean
        Dim encodetype As System.Text.Encoding = System.Text.Encoding.Default
        Dim strText As String
        If Encoding = "ANSI" Then
            ' The system's ANSI code page (GBK on a Chinese Windows).
            encodetype = System.Text.Encoding.Default
        ElseIf Encoding = "Unicode" Then
            encodetype = System.Text.Encoding.Unicode
        ElseIf Encoding = "Unicode big endian" Then
            encodetype = System.Text.Encoding.BigEndianUnicode
        ElseIf Encoding = "Utf-8" Then
            encodetype = System.Text.Encoding.UTF8
        ElseIf Encoding = "中文简体" Then
        ElseIf Encoding = "中文繁体" Then
        End If

        Dim objreader As New System.IO.StreamReader(SourceFile, System.Text.Encoding.Default)
        ' Opening the writer with append False truncates OutFile before the source is read.
        Dim objWriter As New System.IO.StreamWriter(OutFile, False, encodetype)

        strText = objreader.ReadToEnd()
        objreader.Close()
        Dim SplitedStr() As String = Split(strText, vbCrLf)
        Dim m As Integer
        For m = 0 To UBound(SplitedStr)
            ' The Do loop serves only the disk-full retry; Continue Do runs the transform again on
            ' the already converted line before writing it once more.
            Do
                ' 中文简体 and 中文繁体 convert to Simplified or Traditional Chinese, 半角 and 全角 to narrow
                ' or wide forms, and 全小写 and 全大写 to lower or upper case. Any other value writes
                ' the lines unchanged.
                If Encoding = "中文简体" Then
                    SplitedStr(m) = StrConv(SplitedStr(m), LanguageTo.SimplifiedChinese)
                ElseIf Encoding = "中文繁体" Then
                    SplitedStr(m) = StrConv(SplitedStr(m), LanguageTo.TraditionnalChinese)
                ElseIf Encoding = "半角" Then
                    SplitedStr(m) = Microsoft.VisualBasic.StrConv(SplitedStr(m), vbNarrow)
                ElseIf Encoding = "全角" Then
                    SplitedStr(m) = Microsoft.VisualBasic.StrConv(SplitedStr(m), vbWide)
                ElseIf Encoding = "全小写" Then
                    SplitedStr(m) = Microsoft.VisualBasic.StrConv(SplitedStr(m), vbLowerCase)
                ElseIf Encoding = "全大写" Then
                    SplitedStr(m) = Microsoft.VisualBasic.StrConv(SplitedStr(m), vbUpperCase)
                End If
                On Error Resume Next
                objWriter.WriteLine(SplitedStr(m))
                If Err().Number = 61 Then
                    Pos = MsgBox(Left(OutFile, 1) & "磁盘空间已满，请清理释放空间后重试保存！", vbExclamation + vbRetryCancel, "消息")
                    If Pos = vbRetry Then
                        Continue Do
                    Else
                        Exit For
                    End If
                Else
                    Exit Do
                End If
            Loop
        Next
        objWriter.Close()
    End Function
    ''' <summary>
    ''' Converts to Traditional characters, encodes them as GB2312, converts those bytes to Big5 and
    ''' decodes them. A character GB2312 cannot encode is replaced by the encoder's fallback before
    ''' the byte conversion.
    ''' </summary>
    Private Function ToBig5(ByVal source As String) As String
        Dim GbBytes, ChineBytes As Byte()
        Dim Gb2312 As System.Text.Encoding = System.Text.Encoding.GetEncoding("gb2312")
        Dim Big5 As System.Text.Encoding = System.Text.Encoding.GetEncoding("big5")
        GbBytes = Gb2312.GetBytes(StrConv(source, LanguageTo.TraditionnalChinese))
        ChineBytes = System.Text.Encoding.Convert(Gb2312, Big5, GbBytes)
        Return Big5.GetString(ChineBytes)
    End Function
    ''' <summary>
    ''' Inserts text into SourceStr as chosen by the OpAdd radio buttons, builds the result in
    ''' HasDoneStr and saves it as UTF-8 to Outdir, which is a file path. Line positions are 0-based
    ''' indexes into the CRLF split, whose last element is empty when the text ends with a line
    ''' break. The function value is never set, so it is False.
    ''' </summary>
    Public Function MyAddTxt(ByVal SourceStr As String, ByVal Filename As String, ByVal Outdir As String) As Boolean
        Dim TxtArr() As String = Split(SourceStr, vbCrLf)
        Dim t, i As Long
        Dim n As String
        t = UBound(TxtArr)
        HasDoneStr = ""
        ' OpAdd1 puts TAdd1 on its own line before index Val(TAdd3). "2" puts it before the third
        ' line, an empty or non-numeric field gives 0 (the first line), and an index past the end
        ' appends it.
        If FMain.OpAdd1.Checked Then
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                If i = Val(FMain.TAdd3.Text) Then
                    HasDoneStr = HasDoneStr & FMain.TAdd1.Text & vbCrLf & TxtArr(i) & vbCrLf
                Else
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
                End If
            Next
            If t < Val(FMain.TAdd3.Text) Then
                HasDoneStr = HasDoneStr & FMain.TAdd1.Text & vbCrLf
            End If
        ElseIf FMain.OpAdd2.Checked Then
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                If i = t - Val(FMain.TAdd4.Text) Then
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf & FMain.TAdd1.Text & vbCrLf
                Else
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
                End If
            Next
            If t < Val(FMain.TAdd4.Text) Then
                HasDoneStr = FMain.TAdd1.Text & vbCrLf & HasDoneStr
            End If
        ElseIf FMain.OpAdd3.Checked Then
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                If InStr(TxtArr(i), FMain.TAdd1.Text) Then
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf & FMain.TAdd2.Text & vbCrLf
                Else
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
                End If
            Next

        ElseIf FMain.OpAdd4.Checked Then
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                If InStr(TxtArr(i), FMain.TAdd1.Text) Then
                    HasDoneStr = HasDoneStr & FMain.TAdd2.Text & vbCrLf & TxtArr(i) & vbCrLf
                Else
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
                End If
            Next
        ElseIf FMain.OpAdd5.Checked Then
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                Pos = InStr(TxtArr(i), FMain.TAdd1.Text)
                If Pos Then
                    Pos = Pos + Len(FMain.TAdd1.Text) - 1
                    HasDoneStr = HasDoneStr & Left(TxtArr(i), Pos) & FMain.TAdd2.Text & Mid(TxtArr(i), Pos + 1) & vbCrLf
                Else
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
                End If
            Next
        ElseIf FMain.OpAdd6.Checked Then
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                Pos = InStr(TxtArr(i), FMain.TAdd1.Text)
                If Pos Then
                    HasDoneStr = HasDoneStr & Left(TxtArr(i), Pos - 1) & FMain.TAdd2.Text & Mid(TxtArr(i), Pos) & vbCrLf
                Else
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
                End If
            Next
        ElseIf FMain.OpAdd7.Checked Then
            Pos = InStrRev(Outdir, IO.Path.DirectorySeparatorChar)
            HasDoneStr = Mid(Outdir, Pos + 1)
            Pos = InStrRev(HasDoneStr, ".")
            HasDoneStr = Left(HasDoneStr, Pos - 1) & vbCrLf

            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
            Next
        ElseIf FMain.OpAdd8.Checked Then
            Pos = InStrRev(Outdir, IO.Path.DirectorySeparatorChar)
            n = Mid(Outdir, Pos + 1)
            Pos = InStrRev(n, ".")
            n = Left(n, Pos - 1)
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
            Next
            HasDoneStr = HasDoneStr & n
        ElseIf FMain.OpAdd10.Checked Then
            Dim r As Long
            r = Int(Rnd() * (t + 1))
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                If i = r Then
                    ' Character position from 0 to Len - 1, in Pos so that r keeps the line. Left(Pos
                    ' - 1) plus Mid(Pos) inserts before character Pos, so the text is never placed
                    ' after the last character.
                    Pos = Int(Len(TxtArr(i)) * Rnd())
                    If Pos = 0 Then
                        HasDoneStr = HasDoneStr & FMain.TAdd1.Text & TxtArr(i) & vbCrLf
                    Else
                        HasDoneStr = HasDoneStr & Left(TxtArr(i), Pos - 1) & FMain.TAdd1.Text & Mid(TxtArr(i), Pos) & vbCrLf
                    End If
                Else
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
                End If
            Next
        ElseIf FMain.OpAdd9.Checked Then
            HasDoneStr = FMain.TAdd1.Text & vbCrLf
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"

                HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
            Next
            HasDoneStr = HasDoneStr & vbCrLf & FMain.TAdd2.Text
        ElseIf FMain.OpAdd11.Checked Then
            Dim r As Long
            r = Int(Rnd() * (t + 1))
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                If i = r Then
                    HasDoneStr = HasDoneStr & FMain.TAdd1.Text & TxtArr(i) & vbCrLf
                Else
                    HasDoneStr = HasDoneStr & TxtArr(i) & vbCrLf
                End If
            Next
        ElseIf FMain.OpAdd12.Checked Then
            For i = 0 To t
                FMain.Text = FMain.Tag & "   正在处理" & i + 1 & "/" & t + 1 & "行"
                If FMain.TAdd2.Text = "0" Then
                    ' + binds tighter than &, so the number is added before it is joined to the
                    ' text.
                    HasDoneStr = HasDoneStr & i + Val(FMain.TAdd1.Text) & " " & TxtArr(i) & vbCrLf
                Else
                    HasDoneStr = HasDoneStr & Format(i + Val(FMain.TAdd1.Text), Left("00000000000000000000000000000000", FMain.TAdd2.Text)) & " " & TxtArr(i) & vbCrLf
                End If
            Next
        End If

        ' Saved through SaveTxt, which overwrites an existing file.
        SaveTxt(Outdir, HasDoneStr, "Utf-8")
    End Function
    ''' <summary>
    ''' Splits HasDoneStr, not SourceStr. SplitType 1 splits on a delimiter, 2 by line count, 3 by
    ''' characters per file, 4 rewraps into one file, and 5 splits by raw size in KB.
    ''' </summary>
    Public Function MySplitTxt(ByVal SourceStr As String, ByVal Filename As String, ByVal Outdir As String, Optional ByVal SplitType As Integer = 2) As Boolean
        Dim TxtArr() As String
        Dim h, i, k, L As Long
        Dim n As String
        Dim objreader As System.IO.FileStream
        ' The size and full path are taken before Filename is cut down to a bare name; split type
        ' 5 reads the file through Fn.
        Dim FLS As Long = FileLen(Filename)
        Dim Fn As String = Filename
        i = 1
        L = InStrRev(Filename, IO.Path.DirectorySeparatorChar)
        Filename = Mid(Filename, L + 1)
        ' Type 4 writes one file, Outdir\(按字数重新分段)name.ext, where the prefix means re-paragraphed
        ' by character count. Other types get a folder named after the file without its extension,
        ' and pieces named name_分割1.txt, name_分割2.txt and so on: "C:\t\book.txt" with Outdir
        ' "D:\o" gives D:\o\book\book_分割1.txt.
        If SplitType = 4 Then
            Outdir = Outdir & "\(按字数重新分段)" & Filename
        Else
            L = InStrRev(Filename, ".")
            Filename = Left(Filename, L - 1)
            If Dir(Outdir & "\" & Filename, vbDirectory) = "" Then
                IO.Directory.CreateDirectory(Outdir & "\" & Filename & "\")
            End If
            Outdir = Outdir & "\" & Filename & "\" & Filename & "_分割"

            ' Of the split types, only the line-count split uses TxtArr and L from here.
            If Not SplitType = 5 And Not SplitType = 1 Then
                TxtArr = Split(HasDoneStr, vbCrLf)
                L = UBound(TxtArr)
            End If
        End If

        Select Case SplitType
            ' Each piece is saved as soon as it is cut off, with i counting from 1; the remainder
            ' after the last delimiter is written as the final numbered file, even when it is
            ' empty.
            Case 1 '内容段分割法
                Pos = InStr(HasDoneStr, FMain.TSpit.Text)
                Do Until Pos = 0
                    FMain.Text = FMain.Tag & "  已分切" & i
                    ' Each piece ends with the delimiter. "ab|cd" split on "|" gives "ab|", and
                    ' "cd" remains.
                    n = Left(HasDoneStr, Pos - 1 + Len(FMain.TSpit.Text))
                    HasDoneStr = Mid(HasDoneStr, Pos + Len(FMain.TSpit.Text))
                    SaveTxt(Outdir & i & ".txt", n, "Utf-8")
                    i += 1
                    Pos = InStr(HasDoneStr, FMain.TSpit.Text)
                Loop
                SaveTxt(Outdir & i & ".txt", HasDoneStr, "Utf-8")
            ' Every TSToken elements make one file: with TSToken 10 and 25 elements, files 1 and 2
            ' take 10 lines each and file 3 the remaining 5. Len(n) > 1 skips the write when
            ' nothing is left over.
            Case 2 '行数分割法
                For h = 0 To L
                    n = n & TxtArr(h) & vbCrLf
                    k += 1
                    If k >= Val(FMain.TSToken.Text) Then
                        FMain.Text = FMain.Tag & "  正在处理" & h + 1 & "/" & L + 1 & "，已分切" & i
                        SaveTxt(Outdir & i & ".txt", n, "Utf-8")
                        k = 0
                        n = ""
                        i += 1
                    End If
                Next

                If Len(n) > 1 Then
                    SaveTxt(Outdir & i & ".txt", n, "Utf-8")
                End If
            ' Cuts the text into lines of TSToken characters: "abcdefg" with 3 gives "abc", "def",
            ' "g". Line breaks already in the text stay inside the chunks and count as characters.
            Case 4 '按内容字数分割法

                k = 1
                Do
                    On Error Resume Next
                    n = n & Mid(HasDoneStr, k, FMain.TSToken.Text) & vbCrLf
                    k = k + FMain.TSToken.Text
                Loop Until k > Len(HasDoneStr)
                SaveTxt(Outdir, n, "Utf-8")
            ' Cuts files of TSToken characters each: 2,500 characters with 1000 give 1000, 1000
            ' and 500. The body runs once even for empty text, writing one empty file.
            Case 3
                Do
                    FMain.Text = FMain.Tag & "  已分切" & i
                    n = Left(HasDoneStr, FMain.TSToken.Text)
                    SaveTxt(Outdir & i & ".txt", n, "Utf-8")
                    i += 1

                    HasDoneStr = Mid(HasDoneStr, FMain.TSToken.Text + 1)
                Loop While HasDoneStr = vbCrLf Or Len(HasDoneStr) > 0
            ' Works on the file's bytes, not on HasDoneStr. Each round reopens the file, seeks to
            ' Pos and copies TSToken KB, so a 2,600-byte file split by 1 KB gives pieces of 1,024,
            ' 1,024 and 552 bytes. A cut can fall inside a multibyte character.
            Case 5 '按文件大小平均分割法
                Pos = 0
                Do
                    FMain.Text = FMain.Tag & "  已分切" & i
                    objreader = New System.IO.FileStream(Fn, IO.FileMode.Open)
                    Dim ST As New IO.BinaryReader(objreader)
                    ST.BaseStream.Position = Pos
                    Dim ReadBuffer As Byte() = ST.ReadBytes(FMain.TSToken.Text * 1024) '给流赋值
                    ST.Close()
                    objreader.Close()
                    Pos = Pos + FMain.TSToken.Text * 1024
                    Dim Writer As New IO.FileStream(Outdir & i & ".txt", IO.FileMode.Create) '以新的文件名创建一个空的.txt文件
                    Dim WT As New IO.BinaryWriter(Writer)
                    WT.BaseStream.Position = 0
                    WT.Write(ReadBuffer) '开始将流写入到新文件
                    WT.Close()
                    Writer.Close()
                    i += 1
                Loop Until Pos >= FLS
        End Select
    End Function
    ''' <summary>
    ''' The reverse of ToBig5: encodes as Big5, converts the bytes to GB2312, decodes them and then
    ''' maps the result to Simplified characters.
    ''' </summary>
    Private Function ToGb2312(ByVal source As String) As String
        Dim GbBytes, ChineBytes As Byte()
        Dim Gb2312 As System.Text.Encoding = System.Text.Encoding.GetEncoding("gb2312")
        Dim Big5 As System.Text.Encoding = System.Text.Encoding.GetEncoding("big5")
        ChineBytes = Big5.GetBytes(source)
        GbBytes = System.Text.Encoding.Convert(Big5, Gb2312, ChineBytes)
        Return StrConv(Gb2312.GetString(GbBytes), LanguageTo.SimplifiedChinese)
    End Function
    ''' <summary>
    ''' True when SubKey opens read-only under HKEY_CURRENT_USER (when MyUser is True) or else under
    ''' HKEY_LOCAL_MACHINE; a missing key leaves the function value False.
    ''' </summary>
    Public Function OfficeInstall(ByVal MyUser As Boolean, ByVal MyMachine As Boolean, ByVal SubKey As String) As Boolean
        Dim MachineRoot As Microsoft.Win32.RegistryKey
        Dim MachineKey As Microsoft.Win32.RegistryKey
        Dim UserRoot As Microsoft.Win32.RegistryKey
        Dim UserKey As Microsoft.Win32.RegistryKey
        If MyUser Then
            UserRoot = Microsoft.Win32.Registry.CurrentUser
            UserKey = UserRoot.OpenSubKey(SubKey, False)
            If Not UserKey Is Nothing Then OfficeInstall = True
        Else
            MachineRoot = Microsoft.Win32.Registry.LocalMachine
            MachineKey = MachineRoot.OpenSubKey(SubKey, False)
            If Not MachineKey Is Nothing Then OfficeInstall = True
        End If
    End Function
    ''' <summary>
    ''' SrcFile is the file that DeleteRows may delete when ReadTxt runs type 3. ReadTxt searches
    ''' Nums for "0" followed by a carriage return to change how it uses its lists.
    ''' </summary>
    Public SrcFile, DestFile, Nums As String
    ''' <summary>
    ''' Removes lines or characters from s according to the first checked option from Op1 to Op18,
    ''' rebuilding HasDoneStr and returning it. Op17 and Op18 can instead delete sFileForDelete and
    ''' count that in DelC. Rows come from splitting on CRLF, and each kept row is written back with
    ''' a CRLF.
    ''' </summary>
    Function DeleteRows(ByVal s As String, Optional sFileForDelete As String = "", Optional ByRef DelC As Long = 0) As String
        Dim arrRows() As String = Split(s, vbCrLf)
        HasDoneStr = ""
        Dim cC As String
        Dim n, m, k, o, p As Long
        Dim firstDropped As Boolean, Ts As String = ""
        o = UBound(arrRows)
        ' Op1 drops only the first non-blank line, and blank lines before it stay: "", "a", "b"
        ' gives "", "b".
        If FMain.Op1.Checked Then
            For m = 0 To o
                If Not Trim(arrRows(m)) = "" And Not firstDropped Then
                    firstDropped = True
                Else
                    HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
                End If
            Next
        ElseIf FMain.OP2.Checked Then
            Dim En As Long
            For m = o To 0 Step -1
                If Not Trim(arrRows(m)) = "" Then
                    En = m
                    Exit For
                End If
            Next
            For m = 0 To o
                If Not m = En Then
                    HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
                End If
            Next
        ElseIf FMain.Op3.Checked Then
            HasDoneStr = ""
            For m = 0 To o - 1
                If (Trim(arrRows(m)) = "" And Not Trim(arrRows(m + 1)) = "") Or Not Trim(arrRows(m)) = "" Then
                    HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
                End If
            Next
            ' And and AndAlso share a precedence level and group left to right, so when o is 0 the
            ' And of the first two tests is False and AndAlso skips arrRows(o - 1).
            If (Trim(arrRows(o)) = "" And o > 0 AndAlso Not Trim(arrRows(o - 1)) = "") Or Not Trim(arrRows(o)) = "" Then
                HasDoneStr = HasDoneStr & arrRows(o) & vbCrLf
            End If
        ElseIf FMain.Op4.Checked Then
            HasDoneStr = ""
            For m = 0 To o
                If Not Trim(arrRows(m)) = "" Then
                    HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
                End If
            Next

        ElseIf FMain.Op5.Checked Then
            HasDoneStr = ""
            For m = 0 To o
                If Trim(arrRows(m)) = "" Then
                    p = m + 1
                Else
                    Exit For
                End If

            Next
            k = o
            For m = o To 0 Step -1
                If Trim(arrRows(m)) = "" Then
                    k = m - 1
                Else
                    Exit For
                End If
            Next
            For m = p To k
                HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
            Next
        ElseIf FMain.Op6.Checked Then
            Dim deletedRows As String
            ' Indexes are kept as a CR-delimited list such as "<CR>9<CR>8<CR>", and the lookup
            ' wraps each index in CRs so that 1 does not match 11.
            deletedRows = vbCr
            Dim NA As Long = 0
            If FMain.ChRevert.Checked = True Then
                For m = o To 0 Step -1
                    If Not Trim(arrRows(m)) = "" And NA < Val(FMain.TDeleteRows.Text) Then
                        NA += 1
                        deletedRows = deletedRows & m & vbCr
                    Else
                        If NA >= Val(FMain.TDeleteRows.Text) Then
                            Exit For
                        End If
                    End If
                Next
                For m = 0 To o
                    If InStr(deletedRows, vbCr & m & vbCr) = 0 Then
                        HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
                    End If
                Next
            Else
                For m = 0 To o
                    If Not Trim(arrRows(m)) = "" And NA < Val(FMain.TDeleteRows.Text) Then
                        NA += 1
                    Else
                        HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
                    End If
                Next
            End If
        ElseIf FMain.Op7.Checked Then
            If FMain.ChRevert.Checked Then
                For m = 0 To o
                    ' From-end range. With o = 10 (the text ends in a line break, so element 10 is
                    ' empty), TDelete2 1 and TDelete3 2 skip indices 9 and 8, the last two lines.
                    If m >= o - Val(FMain.TDelete3.Text) And m <= o - Val(FMain.TDelete2.Text) Then
                        Continue For
                    Else
                        HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
                    End If
                Next
            Else
                For m = 0 To o
                    If m >= Val(FMain.TDelete2.Text) - 1 And m <= Val(FMain.TDelete3.Text) - 1 Then
                        Continue For
                    Else
                        HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
                    End If
                Next
            End If
        ElseIf FMain.Op8.Checked Or FMain.Op17.Checked Then
            Dim b As Boolean = False

            If FMain.Op17.Checked Then
                SearchStr(s, FMain.TDelete5.Text, b, Not FMain.ChCase.Checked, True, 7)
                If b Then
                    If Not FMain.ChContEx.Checked Then
                        On Error Resume Next
                        System.IO.File.Delete(sFileForDelete)
                        DelC += 1
                    End If
                Else
                    If FMain.ChContEx.Checked Then
                        On Error Resume Next
                        System.IO.File.Delete(sFileForDelete)
                        DelC += 1
                    End If
                End If
            Else

                ' Op8 tests each row, with DoneSLine cleared first so that matches are removed. By
                ' default, matched text is cut from the row; ChDelRow drops matching rows; ChDelEx
                ' keeps only the matching rows, with their matched text removed.
                For m = 0 To o
                    DoneSLine = ""
                    b = False
                    SearchStr(arrRows(m), FMain.TDelete4.Text, b, Not FMain.ChCase.Checked, False, 7)
                    If b Then
                        If Not FMain.ChDelRow.Checked Or FMain.ChDelEx.Checked Then
                            HasDoneStr = HasDoneStr & DoneSLine & vbCrLf
                        End If
                    Else
                        If Not FMain.ChDelEx.Checked Then
                            HasDoneStr = HasDoneStr & arrRows(m) & vbCrLf
                        End If
                    End If
                Next
            End If

        ElseIf FMain.Op9.Checked Then
            For m = 0 To o
                For n = 1 To Len(arrRows(m))
                    cC = Mid(arrRows(m), n, 1)
                    If cC > "9" Or cC < "0" Then
                        Ts = Ts & cC
                    End If
                Next
                HasDoneStr = HasDoneStr & Ts & vbCrLf
                Ts = ""
            Next
        ElseIf FMain.Op10.Checked Then
            For m = 0 To o
                For n = 1 To Len(arrRows(m))
                    cC = Mid(arrRows(m), n, 1)
                    If LCase(cC) > "z" Or LCase(cC) < "a" Then
                        Ts = Ts & cC
                    End If
                Next
                HasDoneStr = HasDoneStr & Ts & vbCrLf
                Ts = ""
            Next
        ElseIf FMain.Op11.Checked Then
            For m = 0 To o
                For n = 1 To Len(arrRows(m))
                    cC = Mid(arrRows(m), n, 1)
                    If (LCase(cC) > "z" Or LCase(cC) < "a") And (cC > "9" Or cC < "0") Then
                        Ts = Ts & cC
                    End If
                Next
                HasDoneStr = HasDoneStr & Ts & vbCrLf
                Ts = ""
            Next
        ElseIf FMain.Op12.Checked Then
            For m = 0 To o
                For n = 1 To Len(arrRows(m))
                    cC = Mid(arrRows(m), n, 1)
                    If LCase(cC) <= "z" And LCase(cC) >= "a" Then
                        Ts = Ts & cC
                    End If
                Next
                HasDoneStr = HasDoneStr & Ts & vbCrLf
                Ts = ""
            Next
        ElseIf FMain.Op13.Checked Then
            For m = 0 To o
                For n = 1 To Len(arrRows(m))
                    cC = Mid(arrRows(m), n, 1)
                    If cC <= "9" And cC >= "0" Then
                        Ts = Ts & cC
                    End If
                Next
                HasDoneStr = HasDoneStr & Ts & vbCrLf
                Ts = ""
            Next
        ElseIf FMain.Op14.Checked Then
            For m = 0 To o
                For n = 1 To Len(arrRows(m))
                    cC = Mid(arrRows(m), n, 1)
                    If (LCase(cC) <= "z" And LCase(cC) >= "a") Or (cC <= "9" And cC >= "0") Then
                        Ts = Ts & cC
                    End If
                Next
                HasDoneStr = HasDoneStr & Ts & vbCrLf
                Ts = ""
            Next
        ElseIf FMain.Op15.Checked Then
            For m = 0 To o
                For n = 1 To Len(arrRows(m))
                    cC = Mid(arrRows(m), n, 1)
                    If (AscW(cC) > -40870 And AscW(cC) < -19967) Or (AscW(cC) < 40870 And AscW(cC) > 19967) Then
                        Continue For
                    End If
                    Ts = Ts & cC
                Next
                HasDoneStr = HasDoneStr & Ts & vbCrLf
                Ts = ""
            Next
        ElseIf FMain.Op16.Checked Then '保留汉字
            For m = 0 To o
                For n = 1 To Len(arrRows(m))
                    cC = Mid(arrRows(m), n, 1)
                    If (AscW(cC) > -40870 And AscW(cC) < -19967) Or (AscW(cC) < 40870 And AscW(cC) > 19967) Then
                        Ts = Ts & cC
                    End If
                Next
                HasDoneStr = HasDoneStr & Ts & vbCrLf
                Ts = ""
            Next
        ElseIf FMain.Op18.Checked Then
            Dim lCount As Long
            If FMain.ChReserve.Checked Then
                Dim lLen As Long = FMain.TDeleteW.Text
                For m = 0 To o
                    If FMain.ChByte.Checked Then
                        lCount = System.Text.Encoding.Default.GetByteCount(arrRows(m))
                    Else
                        lCount = Len(arrRows(m))
                    End If
                    On Error Resume Next
                    HasDoneStr = HasDoneStr & Left(arrRows(m), lLen) & vbCrLf
                    lLen -= lCount
                    If lLen <= 0 Then Exit For
                Next
            Else
                If FMain.ChByte.Checked Then
                    lCount = System.Text.Encoding.Default.GetByteCount(s) - 1
                    If lCount < Val(FMain.TDeleteW.Text) Then
                        On Error Resume Next
                        My.Computer.FileSystem.DeleteFile(sFileForDelete)
                        DelC += 1
                    End If

                Else
                    On Error Resume Next
                    If Len(s) < Val(FMain.TDeleteW.Text) Then
                        On Error Resume Next
                        My.Computer.FileSystem.DeleteFile(sFileForDelete)
                        DelC += 1
                    End If

                End If
            End If
        End If

        ' The same text stays in HasDoneStr for callers that read the field.
        Return HasDoneStr
    End Function
End Module
