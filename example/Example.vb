' The start: does the host's part as GeoMedia and a WinMap command would, then runs a few of the
' library's jobs on the Elbase database and prints what they returned.
' Usage: Example.exe [elbase.db]   (no argument: a new database made from Elbase.sql, with a few rows)
Module Example

    Private DbFile As String

    Function Main(args As String()) As Integer
        ' The database: the file given, or a new one made from the shipped schema with a few rows.
        If args.Length > 0 Then
            DbFile = IO.Path.GetFullPath(args(0))
            If Not IO.File.Exists(DbFile) Then
                Console.Error.WriteLine("No such database file: " & DbFile)
                Return 1
            End If
            Console.WriteLine("Database: " & DbFile)
        Else
            DbFile = IO.Path.Combine(IO.Path.GetTempPath(), "elbase-example-" & Guid.NewGuid().ToString("N") & ".db")
            Sql(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Elbase.sql")))
            Sql("INSERT INTO ANLEGGSTYPER (ID, Anleggstype) VALUES (1, 'Nettstasjon')")
            Sql("INSERT INTO ANLEGGSDELTYPER (ID, Anleggsdel, AnleggstyperID) VALUES (10, 'Transformator', 1)")
            Sql("INSERT INTO ANLEGG (ID, Anlegg, AnleggstyperID) VALUES (1, 'NS 1001 Sentrum', 1)")
            Sql("INSERT INTO ANLEGGSDELER (ID, Komponentnavn, AnleggsdeltyperID, AnleggID) VALUES (100, 'T1', 10, 1)")
            Sql("INSERT INTO GNIS_Knutepunkt (ID, Navn, Geometry) VALUES (5, 'NS 1001', 'POINT(100 200 0)')")
            Sql("INSERT INTO GNIS_Knutepunkt (ID, Navn, Geometry) VALUES (6, 'NS 1001 T2', 'POINT(120 200 0)')")
            Sql("INSERT INTO NIS_TekOkPunkt_Link (GIS_ID, Objekt_ID) VALUES (5, 100)")
            Console.WriteLine("Database: " & DbFile & " (new, from Elbase.sql)")
        End If

        ' The host: GeoMedia with an open document whose connection "Elbase" is the database.
        Dim app As New GeoMedia.Application
        Dim conn As New PClient.Connection With {.Name = "Elbase", .Type = "Access.GDatabase", .Location = DbFile}
        conn.Connect()
        app.Document.Connections.Append(conn)
        Gardeto.WinMap.Felles.gobjGeoApp = app

        ' A WinMap command opens the NIS base, then uses OpenNIS and EnergyUtils.
        Dim nis As New clsOpenNIS
        Console.WriteLine("clsOpenNIS.Open_Base: " & nis.Open_Base("Data Source=" & DbFile, "") &
                          " (ADO connection open: " & (nis.ADO_Connection.State = ADODB.ObjectStateEnum.adStateOpen) & ")")
        Console.WriteLine("OpenNIS.DBType: " & OpenNIS.DBType() & " (" & conn.Type & ")")
        Console.WriteLine("Tables: " & OpenNIS.TekOkAnleggsdeler() & ", " & OpenNIS.PointLinkTekOkTableName() &
                          ", " & OpenNIS.TraceLinkTekOkTableName() & ", " & OpenNIS.GAliasTableName())

        ' The inputs: the first point link row, and the next GIS id after the linked ones.
        Dim first As Object = Sql("SELECT GIS_ID FROM NIS_TekOkPunkt_Link ORDER BY ID LIMIT 1")
        If first Is Nothing OrElse IsDBNull(first) Then
            Console.Error.WriteLine("No rows in NIS_TekOkPunkt_Link to look up.")
            Return 1
        End If
        Dim gisId As Integer = CInt(first)
        Dim newGisId As Integer = CInt(Sql("SELECT MAX(GIS_ID) + 1 FROM NIS_TekOkPunkt_Link"))

        Dim eu As New EnergyUtils
        Dim objectId As Integer = eu.GetTekOkObjectIdFromPointId(gisId)
        Console.WriteLine("GIS id " & gisId & " -> object id " & objectId & " (GetTekOkObjectIdFromPointId)")
        Console.WriteLine("Object id " & objectId & " -> GIS id " & eu.GetPointIdFromTekOkObjectId(objectId) & " (GetPointIdFromTekOkObjectId)")
        Console.WriteLine("Name: " & eu.GetTekOkNameFromPointId(gisId) & ", installation: " & eu.GetTekOkAnleggNameFromPointId(gisId) &
                          ", type: " & eu.GetPointTypeName(eu.GetTekOkTypeFromObjectId(objectId)))
        Console.WriteLine("SaveTekokPointLinkEx(GIS id " & newGisId & ", object id " & objectId & "): " &
                          eu.SaveTekokPointLinkEx(conn, newGisId, objectId))
        Console.WriteLine("GIS id " & newGisId & " -> object id " & eu.GetTekOkObjectIdFromPointId(newGisId) & " (read back)")
        Return 0
    End Function

    ''' <summary>Runs SQL on the database file; returns the first value.</summary>
    Private Function Sql(text As String) As Object
        Using db As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DbFile)
            db.Open()
            Using cmd = db.CreateCommand()
                cmd.CommandText = text
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

End Module
