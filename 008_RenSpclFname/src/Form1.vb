Imports System.Text.RegularExpressions
Public Class Form1
    ''' <summary>
    ''' PicCut records which registry app name, PicsCut or FilesBatRename, supplied the pending
    ''' name. NF holds the stored Uni start index into a folder's file list, where -1 means every
    ''' file is scanned.
    ''' </summary>
    Dim PicCut As Boolean, NF As Long
    ''' <summary>
    ''' Only the file name after the last directory separator is tested, and the pattern is wrapped
    ''' in ^ and $, so the whole name must match.
    ''' </summary>
    Private Function SearchStr(ByVal StrForSearch As String, ByVal SearchPattern As String, Optional ByVal IgnoreCase As Boolean = True, Optional ByVal Multilines As Boolean = True) As Boolean
        Dim pos As Long, re As Regex, opts As RegexOptions, FullMatch As Boolean
        ' For C:\a\b.txt, pos is 4 and Mid from 5 yields b.txt. With no separator, pos is 0 and
        ' the whole string is kept.
        pos = InStrRev(StrForSearch, IO.Path.DirectorySeparatorChar)
        StrForSearch = Mid$(StrForSearch, pos + 1)
        ' 设置选项
        If IgnoreCase And Multilines Then
            opts = RegexOptions.IgnoreCase Or RegexOptions.Multiline
        ElseIf IgnoreCase And Not Multilines Then
            opts = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        ElseIf Not IgnoreCase And Multilines Then
            opts = RegexOptions.Multiline
        Else    ' Not IngnorCase_Not Multilines
            opts = RegexOptions.None
        End If
        ' 模式匹配
        re = New Regex("^" & SearchPattern & "$", opts)
        '得到匹配结果
        FullMatch = re.IsMatch(StrForSearch)
        ' 首先检查整个字符串是否匹配
        If Not FullMatch Then Return False
        Return True
    End Function
    Sub SearchFile(ByVal folder As String, ByVal fileName As String, ByVal NewFile As String)
        ' 获取该目录下所有文件及子目录
        Dim fileNames() As String = System.IO.Directory.GetFiles(folder)
        Dim subFolders() As String = System.IO.Directory.GetDirectories(folder)
        Dim Found As Boolean, EndF, StaF As Long
        ' At most four files are checked, starting at index NF and clipped at the last index. For
        ' example, NF=2 with 10 files checks indices 2 to 5.
        StaF = NF : EndF = Math.Min(NF + 3, fileNames.GetUpperBound(0))
        If NF = -1 Then StaF = 0 : EndF = fileNames.GetUpperBound(0)
        For i As Long = StaF To EndF
            ' Found is False whenever this runs, because a match ends the program, so matching
            ' here is case-sensitive.
            Found = SearchStr(fileNames(i), fileName, Found)
            If Found Then
                On Error Resume Next
                Rename(fileNames(i), NewFile)
                ' Uni is cleared under the same app name the pending name came from. End then
                ' terminates the application.
                If PicCut Then
                    SaveSetting("PicsCut", "Default", "Uni", "")
                Else
                    SaveSetting("FilesBatRename", "Default", "Uni", "")
                End If
                End
            End If
        Next
        End
        For i As Integer = 0 To subFolders.GetUpperBound(0)
            SearchFile(subFolders(i), fileName, "")
        Next
    End Sub
    ''' <summary>
    ''' The pending full path is read from FilesBatRename first, then from PicsCut. If both are
    ''' empty, nothing is renamed and the application ends.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim now As String, need As String, ins As Integer
        need = GetSetting("FilesBatRename", "Default", "NeedRenF", "")
        If need = "" Then
            need = GetSetting("PicsCut", "Default", "NeedRenF", "")
            If need <> "" Then PicCut = True Else PicCut = False
        End If
        If need <> "" Then
            If PicCut Then
                NF = GetSetting("PicsCut", "Default", "Uni", "0")
            Else
                NF = GetSetting("FilesBatRename", "Default", "Uni", "0")
            End If
            ' The path is split at the last backslash. C:\x\a?b.jpg gives UP C:\x\ and Begin
            ' a?b.jpg, so the new name is C:\x\a b.jpg.
            ins = InStrRev(need, "\")
            Dim UP As String = Strings.Left(need, ins)
            Dim Begin As String = Mid(need, ins + 1)
            now = Replace(Begin, "?", " ")
            now = UP & now
            ''保护特殊字符
            Begin = Replace(Begin, "^", "\^")
            Begin = Replace(Begin, "$", "\$")
            Begin = Replace(Begin, "+", "\+")
            Begin = Replace(Begin, "{", "\{")
            Begin = Replace(Begin, "}", "\}")
            Begin = Replace(Begin, "=", "\=")
            Begin = Replace(Begin, "!", "\!")
            Begin = Replace(Begin, "(", "\(")
            Begin = Replace(Begin, ")", "\)")
            Begin = Replace(Begin, "-", "\-")
            Begin = Replace(Begin, ".", "\.")
            Begin = Replace(Begin, "[", "\[")
            Begin = Replace(Begin, "]", "\]")
            Begin = Replace(Begin, "*", "\*")
            Begin = Replace(Begin, "|", "\|")
            ' When NF is -1, each ? matches any non-space character; otherwise it matches any
            ' character.
            If NF = -1 Then Begin = Replace(Begin, "?", "[^ ]") Else Begin = Replace(Begin, "?", ".")
            ' A positive NF is lowered by one before it is used as the start of the window.
            If NF >= 1 Then NF -= 1
            SearchFile(UP, Begin, now)
        End If
        End
    End Sub
End Class
