' What the tests share: the suite's bin/ folder, and a run of a program through the parent's
' stand-in, as the parent starts a helper.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Suite

    Public ReadOnly BinDir As String = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Suite).Assembly.Location), "..", "..", "bin"))

    ''' <summary>Runs bin/FilesBatRename.exe with these arguments and returns what it printed.</summary>
    Public Function RunParent(ParamArray args() As String) As String
        Dim info As New ProcessStartInfo("mono")
        info.Arguments = """" & IO.Path.Combine(BinDir, "FilesBatRename.exe") & """"
        For Each a As String In args
            info.Arguments &= " """ & a.Replace("\", "\\").Replace("""", "\""") & """"
        Next
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd()
            If Not p.WaitForExit(300000) Then p.Kill()
            Return output
        End Using
    End Function

    ''' <summary>Runs a program (ffprobe, exiftool) and returns what it printed, trimmed.</summary>
    Public Function Output(ByVal program As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(program, arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p As Process = Process.Start(info)
            Return p.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    ''' <summary>A new empty folder for one test.</summary>
    Public Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "suite-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>An absolute path written with "\" as the parent writes it (MONO_IOMAP=all maps it).</summary>
    Public Function WinPath(ByVal path As String) As String
        Return path.Replace("/", "\")
    End Function

End Module
