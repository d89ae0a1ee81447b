' Job 29: RunJobTech starts the JobTech stand-in (stubs/JobTech, copied beside the tests), found
' through the registry value or the default folders, and logs to TEMP.
Public Class JobTechLinkTests
    Implements IDisposable

    ''' <summary>
    ''' The key lives under HKEY_CLASSES_ROOT, and Dispose deletes its whole tree after each test.
    ''' </summary>
    Private Const KeyName As String = "JobTech versjon 7"
    Private ReadOnly exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GARDETOJobTech.exe")
    Private ReadOnly missing As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Mangler.exe")
    Private ReadOnly started As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JobTechCommandLine.txt")
    Private ReadOnly temp As String = IO.Path.Combine(IO.Path.GetTempPath(), "JobTechLinkTests")
    ''' <summary>
    ''' Read as the instance is built, before the constructor points TEMP at the test folder, so
    ''' Dispose can put back the value from outside.
    ''' </summary>
    Private ReadOnly oldTemp As String = Environment.GetEnvironmentVariable("TEMP")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own TEMP and no command
    ''' line left from earlier.
    ''' </summary>
    Public Sub New()
        IO.Directory.CreateDirectory(temp)
        Environment.SetEnvironmentVariable("TEMP", temp)
        IO.File.Delete(started)
    End Sub

    ''' <summary>
    ''' TEMP is restored last because LogFile reads TEMP and must still resolve to the test folder
    ''' when the log is deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If My.Computer.Registry.ClassesRoot.OpenSubKey(KeyName) IsNot Nothing Then
            My.Computer.Registry.ClassesRoot.DeleteSubKeyTree(KeyName)
        End If
        Folders.Reset()
        IO.File.Delete(started)
        IO.File.Delete(LogFile)
        IO.Directory.Delete(temp, True)
        Environment.SetEnvironmentVariable("TEMP", oldTemp)
    End Sub

    <Fact>
    Public Sub RunJobTechStartsTheRegisteredProgramWithTheCommand()
        SetRegistry(exe & " ""%1""")
        Using ui As New UiHelper
            ' The view command puts JTAppType first, while the new work-order command puts
            ' objectid first and removes the quotes around 45.
            JobTechLink.RunJobTech(JobTechLink.JTViewObjectCommand, "123")
            Assert.Equal("JTAppType=JTViewObject objectid=123", WaitForStart())
            JobTechLink.RunJobTech(JobTechLink.JTNewWOCommand, """45""")
            Assert.Equal("objectid=45 JTAppType=JTNewWO", WaitForStart())
            Assert.Equal("", ui.Message)
        End Using
        ' The log under TEMP records the start as "Starter:", followed by the quoted program path
        ' and its arguments.
        Assert.Contains("Starter:""" & exe & """ objectid=45 JTAppType=JTNewWO", IO.File.ReadAllText(LogFile))
    End Sub

    <Fact>
    Public Sub QuotedRegistryValueFallsBackToTheDefaultFoldersElseNotInstalled()
        ' This registry value is quoted, and the start still succeeds, through the second default
        ' folder after the missing one.
        SetRegistry("""" & exe & """ ""%1""")
        Folders.Use({missing, exe})
        Using ui As New UiHelper
            JobTechLink.RunJobTech(JobTechLink.JTViewObjectCommand, "7")
            Assert.Equal("JTAppType=JTViewObject objectid=7", WaitForStart())
            ' With only a missing default folder, and then a registry value that points at a
            ' missing file, each call reports "not installed" with its ID instead of starting
            ' anything.
            Folders.Use({missing})
            JobTechLink.RunJobTech(JobTechLink.JTNewWOCommand, "8")
            SetRegistry(missing)
            JobTechLink.RunJobTech(JobTechLink.JTNewWOCommand, "9")
            Dim notInstalled = "Gardeto.WinMap.RalnoLix.Felles: GARDETO JobTech er ikke installert" & vbCrLf & "ID="
            Assert.Equal(notInstalled & "8" & vbLf & notInstalled & "9", ui.Message)
        End Using
        ' Only the first call started the program, and its file was removed by WaitForStart.
        Assert.False(IO.File.Exists(started))
    End Sub

    Private ReadOnly Property LogFile As String
        Get
            ' Built from the current TEMP each time it is read, so its result depends on when it
            ' is called.
            Return Environment.GetEnvironmentVariable("TEMP") & "\NisArbeidsordre.txt"
        End Get
    End Property

    Private Shared Sub SetRegistry(value As String)
        ' CreateSubKey opens the key if it already exists, so a second call in one test overwrites
        ' the default value.
        Using key = My.Computer.Registry.ClassesRoot.CreateSubKey(KeyName & "\shell\Open\command")
            key.SetValue("", value)
        End Using
    End Sub

    ''' <summary>Waits (at most 30 s) for the started program's command line, then removes it.</summary>
    Private Function WaitForStart() As String
        Dim watch = Stopwatch.StartNew()
        ' The program must end its line with a line feed, so a half-written line is never read.
        Do Until IO.File.Exists(started) AndAlso IO.File.ReadAllText(started).EndsWith(vbLf)
            ' After 30 seconds the method returns this text, so the assertion fails with a
            ' readable value instead of hanging.
            If watch.Elapsed.TotalSeconds > 30 Then Return "(not started)"
            Threading.Thread.Sleep(100)
        Loop
        Dim line = IO.File.ReadAllText(started).TrimEnd()
        ' The file is deleted so the next wait sees only the next start.
        IO.File.Delete(started)
        Return line
    End Function

    ' Points the default folders (exepaths) at the stand-in.
    Private Class Folders
        Inherits JobTechLink
        ''' <summary>
        ''' Folders inherits JobTechLink to reach the shared exepaths field; Reset writes back the
        ''' array held here.
        ''' </summary>
        Private Shared ReadOnly original As String() = exepaths

        Public Shared Sub Use(paths As String())
            exepaths = paths
        End Sub

        Public Shared Sub Reset()
            exepaths = original
        End Sub
    End Class
End Class
