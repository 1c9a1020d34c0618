' STAND-IN for the suite's parent program FilesBatRename.exe (and PicsCut.exe), which is not in
' this repo. It does only the parent's part in the helpers' jobs, and no more:
'   FilesBatRename.exe <Section> <Key>=<Value>... [<Program.exe> [<job>]]
' writes each value with SaveSetting(<Section>, "Default", ...), starts <Program.exe> from this
' program's own folder with <job> as ONE argument, waits for it to end while it answers the two
' hand-shakes below, then prints every value of <Section>.
' - Pros (004): once it holds 修改成功 or 修改失败, prints that reply and writes "over".
' - PicsCut/HighJPG (005): "<count>|<folder>[|ONLY]" asks for the folder's .bmp pictures as .jpg;
'   writes "<done>|<folder>" as it goes, then "".
' It never writes a value that unlocks a registered version: PicCut, JpgToAvi and DV are written
' as "0", DocOver as "False", whatever the command line says.
Module StandIn

    Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.WriteLine("FilesBatRename.exe <Section> <Key>=<Value>... [<Program.exe> [<job>]]")
            Return 2
        End If
        Dim section As String = args(0)
        Dim i As Integer = 1
        Do While i < args.Length AndAlso InStr(args(i), "=") > 0 AndAlso Not args(i).EndsWith(".exe", StringComparison.OrdinalIgnoreCase)
            Dim key As String = Split(args(i), "=", 2)(0)
            Dim value As String = Split(args(i), "=", 2)(1)
            Select Case key
                Case "PicCut", "JpgToAvi", "DV" : value = "0"
                Case "DocOver" : value = "False"
            End Select
            SaveSetting(section, "Default", key, value)
            i += 1
        Loop
        Dim code As Integer = 0
        If i < args.Length Then
            Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
            Dim info As New ProcessStartInfo(IO.Path.Combine(folder, args(i)))
            info.WorkingDirectory = folder
            info.UseShellExecute = False
            If i + 1 < args.Length Then info.Arguments = """" & args(i + 1).Replace("\", "\\") & """"
            Dim p As Process = Process.Start(info)
            Do Until p.WaitForExit(100)
                AnswerHandShakes(section)
            Loop
            code = p.ExitCode
        End If
        Dim all(,) As String = GetAllSettings(section, "Default")
        If all IsNot Nothing Then
            For k As Integer = 0 To all.GetUpperBound(0)
                Console.WriteLine(all(k, 0) & "=" & all(k, 1))
            Next
        End If
        Return code
    End Function

    ' A value read while the child writes it may be half there: read again on the next round.
    Private Function Read(ByVal section As String, ByVal key As String) As String
        Try
            Return GetSetting(section, "Default", key, "")
        Catch
            Return ""
        End Try
    End Function

    Private Sub AnswerHandShakes(ByVal section As String)
        Dim pros As String = Read(section, "Pros")
        If pros = "修改成功" Or pros = "修改失败" Then
            Console.WriteLine("Pros=" & pros)
            SaveSetting(section, "Default", "Pros", "over")
        End If
        Dim high() As String = Split(Read("PicsCut", "HighJPG"), "|")
        If high.Length < 2 OrElse Not IsNumeric(high(0)) Then Exit Sub
        Dim folder As String = high(1)
        If IO.Path.DirectorySeparatorChar = "/" Then folder = folder.Replace("\", "/")
        Dim done As Integer = 0
        For Each bmp As String In IO.Directory.GetFiles(folder, "*.bmp")
            Using picture As Image = Image.FromFile(bmp)
                picture.Save(IO.Path.ChangeExtension(bmp, ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
            IO.File.Delete(bmp)
            done += 1
            SaveSetting("PicsCut", "Default", "HighJPG", done & "|" & high(1))
        Next
        SaveSetting("PicsCut", "Default", "HighJPG", "")
    End Sub

End Module
