' Stand-in for the JobTech program: it does no work order handling, it only appends the command
' line it was started with to JobTechCommandLine.txt beside itself, where a test can read it.
Module JobTech
    Sub Main()
        Dim log As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JobTechCommandLine.txt")
        IO.File.AppendAllText(log, String.Join(" ", Environment.GetCommandLineArgs().Skip(1)) & vbLf)
    End Sub
End Module
