' Test helper: while the code under test runs a modal loop, a Windows Forms timer closes each
' message box (noting its title and text) and hands each dialog a test names to its handler.
Public Class UiHelper
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly handlers As New Dictionary(Of String, Action(Of Form))
    Private WithEvents timer As New Timer With {.Interval = 50}

    Public Sub New()
        timer.Start()
    End Sub

    ''' <summary>Runs handler once on the open form with this title.</summary>
    Public Sub OnForm(title As String, handler As Action(Of Form))
        handlers(title) = handler
    End Sub

    ''' <summary>The messages shown, each as "title: text".</summary>
    Public ReadOnly Property Message As String
        Get
            Return String.Join(vbLf, Messages)
        End Get
    End Property

    Private Sub Tick(sender As Object, e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible Then Continue For
            If handlers.ContainsKey(f.Text) Then
                Dim handler = handlers(f.Text)
                handlers.Remove(f.Text)
                ' Run after this tick, so a message box the handler opens gets ticks too.
                f.BeginInvoke(handler, f)
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(f.Text & ": " & CStr(field.GetValue(f)))
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class
