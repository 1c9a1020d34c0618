<Assembly: Runtime.CompilerServices.InternalsVisibleTo("Tests")>
''' <summary>
''' The main window: the files and the output folder, the mode in CmbReplType and its choices.
''' BRun hands each file to the module 通用 as its comments ask: ReadTxt leaves the text in
''' HasDoneStr for SaveTxt, split writes its own pieces, add goes through MyAddTxt and convert
''' through TxtConvertEncoding.
''' </summary>
Public Class FMain

    Private Sub BAddFiles_Click(sender As Object, e As EventArgs) Handles BAddFiles.Click
        If OpenFiles.ShowDialog() = DialogResult.OK Then LFiles.Items.AddRange(OpenFiles.FileNames)
    End Sub

    Private Sub BOut_Click(sender As Object, e As EventArgs) Handles BOut.Click
        If FolderOut.ShowDialog() = DialogResult.OK Then LOut.Text = FolderOut.SelectedPath
    End Sub

    Private Sub BImport_Click(sender As Object, e As EventArgs) Handles BImport.Click
        OpenFiles.Multiselect = False
        If OpenFiles.ShowDialog() = DialogResult.OK Then ImportList(OpenFiles.FileName)
        OpenFiles.Multiselect = True
    End Sub

    ''' <summary>Reads a list of "find<Tab>replace" lines into LV.</summary>
    Friend Sub ImportList(ByVal listFile As String)
        ReadType = "导入操作列表"
        ReadTxt(listFile, "")
        ReadType = "读取文件"
    End Sub

    Private Sub BAddRow_Click(sender As Object, e As EventArgs) Handles BAddRow.Click
        LVAdd.Items.Add(TAddNo.Text).SubItems.Add(TAddLine.Text)
    End Sub

    Private Sub CmbReplType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbReplType.SelectedIndexChanged
        CmbConv.Items.Clear()
        If CmbReplType.SelectedIndex = 1 Then CmbConv.Items.AddRange({"ANSI", "Unicode", "Unicode big endian", "Utf-8"})
        If CmbReplType.SelectedIndex = 6 Then CmbConv.Items.AddRange({"中文简体", "中文繁体", "半角", "全角", "全小写", "全大写"})
        If CmbConv.Items.Count > 0 Then CmbConv.SelectedIndex = 0
    End Sub

    Private Sub FMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CmbReplType.SelectedIndex = 0
        CmbSplit.SelectedIndex = 1
    End Sub

    Private Sub BRun_Click(sender As Object, e As EventArgs) Handles BRun.Click
        If LFiles.Items.Count = 0 Or LOut.Text = "" Then
            MsgBox("请先添加要处理的文件并选择输出文件夹。", vbExclamation, Tag)
            Exit Sub
        End If
        DelC = 0
        ReadType = "读取文件"
        SplitType = CmbSplit.SelectedIndex + 1
        For Each f As String In LFiles.Items
            SrcFile = f
            Dim outFile As String = IO.Path.Combine(LOut.Text, IO.Path.GetFileName(f))
            Select Case CmbReplType.SelectedIndex
                Case 1, 6
                    TxtConvertEncoding(f, outFile, CmbConv.Text)
                Case 5
                    ReadTxt(f, "")
                Case 7
                    ReadTxt(f, "")
                    MyAddTxt(HasDoneStr, f, outFile)
                Case Else
                    ReadTxt(f, "")
                    ' Op17 and Op18 (without ChReserve) delete whole files and leave no text.
                    If Not (CmbReplType.SelectedIndex = 3 And (Op17.Checked Or Op18.Checked And Not ChReserve.Checked)) Then
                        SaveTxt(outFile, HasDoneStr, "Utf-8")
                    End If
            End Select
        Next
        MsgBox("处理完成。" & If(DelC > 0, "已删除文件" & DelC & "个。", ""), vbInformation, Tag)
    End Sub

End Class
