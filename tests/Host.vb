Imports Intergraph.GeoMedia

' Test helper: does the host's part, as a WinMap command finds it. A new Elbase database made from
' the shipped schema, the GeoMedia stand-in application with a document whose connection "Elbase"
' points at it, gobjGeoApp set, and OpenNIS's database type read from that connection.
Public Class Host
    Public ReadOnly App As New GeoMedia.Application
    Public ReadOnly Connection As PClient.Connection
    Public ReadOnly DbFile As String

    Public Sub New(Optional connectionType As String = "Access.GDatabase", Optional connectInfo As String = "", Optional name As String = "Elbase")
        Environment.SetEnvironmentVariable("TEMP", IO.Path.GetTempPath())
        DbFile = IO.Path.Combine(IO.Path.GetTempPath(), "elbase-" & Guid.NewGuid().ToString("N") & ".db")
        Sql(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Elbase.sql")))
        Connection = New PClient.Connection With {.Name = name, .Type = connectionType, .Location = DbFile, .ConnectInfo = connectInfo}
        Connection.Connect()
        App.Document.Connections.Append(Connection)
        Gardeto.WinMap.Felles.gobjGeoApp = App
        Using New UiHelper
            OpenNIS.SetDbType()
        End Using
    End Sub

    ''' <summary>Runs SQL on the database file with values as @p0, @p1...; returns the first value.</summary>
    Public Function Sql(text As String, ParamArray values() As Object) As Object
        Using db As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DbFile)
            db.Open()
            Using cmd = db.CreateCommand()
                cmd.CommandText = text
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>A table of the database as a recordset through an originating pipe.</summary>
    Public Function Open(table As String) As PClient.GRecordset
        Dim pipe As PClient.OriginatingPipe = Nothing
        Connection.CreateOriginatingPipe(pipe)
        pipe.Table = table
        Return pipe.OutputRecordset
    End Function

    ''' <summary>Shows a feature table of the database in the map view's legend.</summary>
    Public Function ShowInLegend(table As String) As PView.LegendEntry
        Dim entry As New PView.LegendEntry(Open(table), table)
        App.ActiveWindow.MapView.Legend.LegendEntries.Append(entry)
        Return entry
    End Function
End Class
