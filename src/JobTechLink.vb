' Starts an external executable from a command template whose $ID placeholder is filled from an
' id, and logs each step to a file under TEMP. JobTechPath finds the executable through a registry
' open command or fixed install paths, and RunJobTech then launches it or shows a message.
Option Strict On
Imports System.IO
Imports Microsoft.Win32

Public Class JobTechLink
    Public Shared JTViewObjectCommand As String = "JTAppType=JTViewObject objectid=$ID"
    Public Shared JTNewWOCommand As String = "objectid=$ID JTAppType=JTNewWO"

    Protected Shared exepaths As String() = {"C:\Program Files (x86)\GARDETO JobTech\DLL\GARDETOJobTech.exe", "C:\Program Files\GARDETO JobTech\DLL\GARDETOJobTech.exe"}

    Public Shared Sub LogCommand(ByVal logstring As String)
        Dim fil As String = Environment.GetEnvironmentVariable("TEMP") & "\NisArbeidsordre.txt"
        ' The first call in a process overwrites the log, and later calls append to it.
        Static first As Boolean = True
        Dim sw As StreamWriter = New StreamWriter(fil, Not first)
        first = False
        sw.WriteLine(Format(Now(), "yyyy-MM-dd HH:mm:ss ") & logstring)
        sw.Close()
    End Sub
    Public Shared Sub RunJobTech(ByVal jobtechcommand As String, ByVal id As String)

        LogCommand("RunJobTech(""" & jobtechcommand & """," & id & ")")

        Dim jobtech As String = JobTechPath()
        LogCommand("JobTech.exe=""" & jobtech & """")

        If jobtech <> "" AndAlso File.Exists(jobtech) Then
            Dim cmd = """" & jobtech & """ " & jobtechcommand
            ' Quotes are stripped from id and a null id becomes empty, so id 12"3 gives
            ' objectid=123.
            cmd = cmd.Replace("$ID", If(id, "").Replace("""", ""))
            LogCommand("Starter:" & cmd)
            Shell(cmd, AppWinStyle.NormalFocus)
        Else
            MsgBox("GARDETO JobTech er ikke installert" & vbCrLf & "ID=" & id)
        End If
    End Sub

    Public Shared Function JobTechPath() As String
        Dim result As String = ""
        Dim key As RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey("JobTech versjon 7\shell\Open\command")
        If Not key Is Nothing Then
            result = CStr(key.GetValue(""))
            ' Keeps only the text before the first quote, so C:\a.exe "%1" gives C:\a.exe. A value
            ' that starts with a quote yields an empty string, which makes the fallback run.
            Dim q As Integer = result.IndexOf("""")
            If q >= 0 Then
                result = result.Substring(0, q)
            End If
            result = result.Trim
        End If
        If result = "" Then
            ' The paths are checked in order, and the first one that exists wins.
            For Each s As String In exepaths
                If File.Exists(s) Then
                    Return s
                End If
            Next
        End If
        Return result
    End Function

End Class
