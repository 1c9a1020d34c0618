' 008 RenSpclFname: the parent names a file with "?" for the characters it cannot write; the
' helper renames the file that fits, each ? becoming a space, and clears Uni.
Public Class RenSpclFnameTests

    ''' <summary>
    ''' Bare file names are sorted so that each test can compare them against a fixed expected
    ''' array, whatever order GetFiles returns them in.
    ''' </summary>
    Private Shared Function Names(ByVal folder As String) As String()
        Dim found As String() = IO.Directory.GetFiles(folder).Select(Function(f) IO.Path.GetFileName(f)).ToArray()
        Array.Sort(found)
        Return found
    End Function

    <Fact>
    Public Sub RenamesTheFileThatFitsAndClearsUni()
        Dim folder As String = NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(folder, "a_b.txt"), "x")
        IO.File.WriteAllText(IO.Path.Combine(folder, "other.txt"), "y")
        ' The "?" stands where the name has "_", so only a_b.txt fits a?b.txt and other.txt must
        ' keep its name. Uni is set to -1 beforehand, so an empty "Uni=" line in the output shows
        ' the helper cleared it.
        Dim output As String = RunParent("FilesBatRename", "NeedRenF=" & WinPath(folder) & "\a?b.txt", "Uni=-1", "RenSpclFname.exe")
        Assert.Equal({"a b.txt", "other.txt"}, Names(folder))
        Assert.Contains("Uni=" & vbLf, output.Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub ANameThatFitsNothingLeavesTheFolderAsItWas()
        Dim folder As String = NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(folder, "ab.txt"), "x")
        ' No file fits x?y.txt, so nothing may be renamed.
        RunParent("FilesBatRename", "NeedRenF=" & WinPath(folder) & "\x?y.txt", "Uni=-1", "RenSpclFname.exe")
        Assert.Equal({"ab.txt"}, Names(folder))
    End Sub

    <Fact>
    Public Sub TakesThePicsCutSectionWhenFilesBatRenameHasNone()
        Dim folder As String = NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(folder, "c#d.jpg"), "x")
        ' This first run empties NeedRenF in the FilesBatRename section, so the next run must make
        ' the helper fall back to the PicsCut section.
        RunParent("FilesBatRename", "NeedRenF=", "RenSpclFname.exe")
        ' Here "?" stands for "#", so any single character fits, not only "_".
        Dim output As String = RunParent("PicsCut", "NeedRenF=" & WinPath(folder) & "\c?d.jpg", "Uni=-1", "RenSpclFname.exe")
        Assert.Equal({"c d.jpg"}, Names(folder))
        Assert.Contains("Uni=" & vbLf, output.Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub OnlyAWholeNameFits()
        Dim folder As String = NewFolder()
        ' Two of these names hold a_b.txt inside a longer name, with a prefix or a suffix; neither
        ' may be renamed.
        For Each name As String In {"1a_b.txt", "a_b.txt", "a_b.txt.bak"}
            IO.File.WriteAllText(IO.Path.Combine(folder, name), "x")
        Next
        RunParent("FilesBatRename", "NeedRenF=" & WinPath(folder) & "\a?b.txt", "Uni=-1", "RenSpclFname.exe")
        Assert.Equal({"1a_b.txt", "a b.txt", "a_b.txt.bak"}, Names(folder))
    End Sub

    <Fact>
    Public Sub BracketsInTheNameAreNoCharacterClass()
        Dim folder As String = NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(folder, "Song L✓.txt"), "x")
        IO.File.WriteAllText(IO.Path.Combine(folder, "Song [Live]✓.txt"), "y")
        ' If "[Live]" were read as a character class, "Song [Live]?" would fit "Song L✓.txt". The
        ' expected names show that only the literal brackets fit.
        RunParent("FilesBatRename", "NeedRenF=" & WinPath(folder) & "\Song [Live]?.txt", "Uni=-1", "RenSpclFname.exe")
        Assert.Equal({"Song [Live] .txt", "Song L✓.txt"}, Names(folder))
    End Sub

    <Fact>
    Public Sub APipeInTheNameIsNoAlternative()
        Dim folder As String = NewFolder()
        Dim songs As New List(Of String) From {"Rock 1.mp3", "Rock 2.mp3", "Rock 3.mp3", "Rock 4.mp3", "Rock 5.mp3"}
        For Each name As String In songs.Concat({"Rock|Pop✓.mp3"})
            IO.File.WriteAllText(IO.Path.Combine(folder, name), "x")
        Next
        ' Read as an alternation, "Rock|Pop?.mp3" would fit every name holding "Rock", putting the
        ' five plain songs at risk. Only the file with the literal pipe may change.
        RunParent("FilesBatRename", "NeedRenF=" & WinPath(folder) & "\Rock|Pop?.mp3", "Uni=-1", "RenSpclFname.exe")
        ' The expected list is the untouched songs plus the one renamed file, sorted as Names
        ' sorts.
        songs.Add("Rock|Pop .mp3")
        songs.Sort()
        Assert.Equal(songs.ToArray(), Names(folder))
    End Sub

    ' Uni points into the folder's list; the four files from there may pass its end.
    <Fact>
    Public Sub AnIndexNearTheEndOfTheFolderEndsWithoutAnError()
        Dim folder As String = NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(folder, "a_b.txt"), "x")
        ' The folder holds one file, and Uni=1 starts there. No exception text may appear in what
        ' the parent printed, and the name fitting nothing leaves the file as it was.
        Dim output As String = RunParent("FilesBatRename", "NeedRenF=" & WinPath(folder) & "\x?y.txt", "Uni=1", "RenSpclFname.exe")
        Assert.DoesNotContain("Exception", output)
        Assert.Equal({"a_b.txt"}, Names(folder))
    End Sub

End Class
