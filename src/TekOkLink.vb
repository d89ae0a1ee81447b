' Links asset parts (Anleggsdeler rows) to map geometry in four GNIS tables through matching link
' tables, and translates IDs in both directions. Lookups open their own OleDbConnection, built by
' GetOleDbConnection from the GeoMedia Connection's ConnectInfo, and run SQL against it, while map
' selection and recordsets come from OpenNIS and the GeoMedia recordset helpers. GIS-to-part
' lookups pick the link table from the feature class name. Part-to-GIS lookups either take a given
' table name or choose candidate tables from the part's type, using LinjeObjekt and PunktObjekt.
' The shared table-pair constants and query templates carry \G and \L placeholders that
' GISIDFromAnleggsdelerID fills in.
Imports Gardeto.WinMap.Felles.GeoMediaExtensions
Imports Gardeto.WinMap.Felles.modUtilGM
Imports Gardeto.WinMap.Felles.modRecordset
Imports Intergraph.GeoMedia.PClient
Imports Gardeto.WinMap.Felles.modWinMapFelles
Imports Gardeto.WinMap.RalnoLix.Felles.GeoMediaExtensionsNIS
Imports Intergraph.GeoMedia.PBasic
Imports Intergraph.GeoMedia.MapviewLib
Imports Gardeto.WinMap.Felles
Imports System.Data.OleDb

Public Class TekOkLink
    Public Shared TekOkIDFieldName As String = "OBJEKT_ID"
    Public Shared WorkOrderIDFieldName As String = "JOBTECHID"
    Public Shared EnableCheckInterval As Long = 3000000
    ''' <summary>
    ''' Template where \G becomes the geometry table and \L the link table, and the caller appends a
    ''' WHERE clause. For the pair "GNIS_Skare\NIS_TekOkSkare_Link" it becomes "SELECT GNIS_Skare.ID
    ''' FROM NIS_TekOkSkare_Link INNER JOIN GNIS_Skare ON NIS_TekOkSkare_Link.GIS_ID = GNIS_Skare.ID
    ''' ".
    ''' </summary>
    Protected Shared QueryGISID As String = "SELECT \G.ID FROM \L INNER JOIN \G ON \L.GIS_ID = \G.ID "
    ''' <summary>
    ''' Uses the same \L placeholder convention as QueryGISID, but selects the Anleggsdeler side of
    ''' the link.
    ''' </summary>
    Protected Shared QueryTekOkID As String = "SELECT Anleggsdeler.ID FROM \L INNER JOIN Anleggsdeler ON \L.OBJEKT_ID = Anleggsdeler.ID "
    ''' <summary>
    ''' Each pair is "geometry table\link table". GISIDFromAnleggsdelerID splits it on the
    ''' backslash, using part 0 for \G and part 1 for \L.
    ''' </summary>
    Protected Const PunktTabeller As String = "GNIS_Knutepunkt\NIS_TekOkPunkt_Link"
    Protected Const SkareTabeller As String = "GNIS_Skare\NIS_TekOkSkare_Link"
    Protected Const TraseTabeller As String = "GNIS_Trase\NIS_TekOkTrase_Link"
    Protected Const SnittTabeller As String = "GNIS_Snitt\NIS_TekOkSnitt_Link"
    ''' <summary>
    ''' These fixed joins serve GISIDFromAnleggsdelerID when the caller already names the geometry
    ''' table. The geometry ID is the first selected column, and the caller appends a WHERE on
    ''' OBJEKT_ID.
    ''' </summary>
    Protected Const QueryKnutepunkt As String = "SELECT GNIS_Knutepunkt.ID, Anleggsdeler.ID FROM (Anleggsdeler INNER JOIN NIS_TekOkPunkt_Link ON Anleggsdeler.ID = NIS_TekOkPunkt_Link.OBJEKT_ID)INNER JOIN GNIS_Knutepunkt ON NIS_TekOkPunkt_Link.GIS_ID = GNIS_Knutepunkt.ID "
    Protected Const QuerySkare As String = "SELECT GNIS_Skare.ID, Anleggsdeler.ID  FROM (Anleggsdeler INNER JOIN NIS_TekOkSkare_Link ON Anleggsdeler.ID = NIS_TekOkSkare_Link.Objekt_ID)  INNER JOIN GNIS_Skare ON NIS_TekOkSkare_Link.GIS_ID = GNIS_Skare.ID "
    Protected Const QueryTrase As String = "SELECT GNIS_Trase.ID, Anleggsdeler.ID FROM (Anleggsdeler INNER JOIN NIS_TekOkTrase_Link ON Anleggsdeler.ID = NIS_TekOkTrase_Link.OBJEKT_ID) INNER JOIN GNIS_Trase ON NIS_TekOkTrase_Link.GIS_ID = GNIS_Trase.ID "
    Protected Const QuerySnitt As String = "SELECT GNIS_Snitt.ID, Anleggsdeler.ID FROM (Anleggsdeler INNER JOIN NIS_TekOkSnitt_Link ON Anleggsdeler.ID = NIS_TekOkSnitt_Link.OBJEKT_ID)  INNER JOIN GNIS_Snitt ON NIS_TekOkSnitt_Link.GIS_ID = GNIS_Snitt.ID "
    ''' <summary>
    ''' GeografiTabeller and LinkTabeller are parallel: index i of one pairs with index i of the
    ''' other, the same mapping LinkTable and GnisTable give.
    ''' </summary>
    Public Shared ReadOnly GeografiTabeller As String() = {"GNIS_Knutepunkt", "GNIS_Skare", "GNIS_Trase", "GNIS_Snitt"}
    Public Shared ReadOnly LinkTabeller As String() = {"NIS_TekOkPunkt_Link", "NIS_TekOkSkare_Link", "NIS_TekOkTrase_Link", "NIS_TekOkSnitt_Link"}


    ''' <summary>
    ''' Resolves a GIS ID in the given feature class to its asset part, then reads the part's plant
    ''' (Anlegg) ID, parent plant, plant type and Morpost in one joined query.
    ''' </summary>
    Public Shared Sub HentAnleggsID(ByVal connection As OleDbConnection,
                                    ByVal featureclass As String,
                                    ByVal gisid As Integer, ByRef moranleggid As Integer,
                                    ByRef morpostid As Integer, ByRef anleggid As Integer,
                                    ByRef anleggstypeid As Integer)
        ' All outputs are zeroed first, so callers see 0s when no link exists or the feature class
        ' is not recognised.
        morpostid = 0
        anleggid = 0
        anleggstypeid = 0
        moranleggid = 0
        Dim AnleggsdelerID As Integer = AnleggsdelerIDFromGISID(connection, featureclass, gisid)
        ' Excludes both 0 (no link row) and -1 (unrecognised feature class) from
        ' AnleggsdelerIDFromGISID.
        If AnleggsdelerID > 0 Then
            Dim sql As String
            sql = "Select Anlegg.ID, Anlegg.MoranleggID, Anlegg.AnleggstyperID, Anleggsdeler.Morpost from Anlegg, Anleggsdeler  where Anlegg.ID=Anleggsdeler.AnleggID and Anleggsdeler.ID=" & AnleggsdelerID
            Dim rs = connection.ExecuteReader(sql)
            ' Only the first row is read, and the columns are taken by position in the SELECT
            ' order.
            If rs.HasData Then
                rs.Read()
                anleggid = rs.GetInteger(0)
                moranleggid = rs.GetInteger(1)
                anleggstypeid = rs.GetInteger(2)
                morpostid = rs.GetInteger(3)
            End If
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Picks the link table by the lower-cased suffix of the feature class name, so "GNIS_Trase"
    ''' and any other name ending in "trase" match. Returns -1 for an unrecognised name, 0 when no
    ''' link row exists, otherwise the Anleggsdeler ID.
    ''' </summary>
    Public Shared Function AnleggsdelerIDFromGISID(ByVal connection As OleDbConnection, ByVal featureclass As String, ByVal gisid As Integer) As Integer
        Dim result As Integer = 0
        Dim lcfc As String = featureclass.ToLower
        Dim sql As String
        If lcfc.EndsWith("skare") Then
            sql = "SELECT AD.ID from Anleggsdeler AD,NIS_TekOkSkare_Link NT, GNIS_Skare GNIS where AD.ID=NT.Objekt_ID and GNIS.ID=NT.GIS_ID and gnis.id="
        ElseIf lcfc.EndsWith("trase") Then
            sql = "SELECT AD.ID from Anleggsdeler AD,NIS_TekOkTrase_Link NT,GNIS_Trase GNIS where AD.ID=NT.Objekt_ID and GNIS.ID=NT.GIS_ID and gnis.id="
        ElseIf lcfc.EndsWith("knutepunkt") Then
            sql = "SELECT AD.ID from Anleggsdeler AD,NIS_TekOkPunkt_Link NT,GNIS_Knutepunkt GNIS where AD.ID=NT.Objekt_ID and GNIS.ID=NT.GIS_ID and gnis.id="
        ElseIf lcfc.EndsWith("snitt") Then
            sql = "SELECT AD.ID from Anleggsdeler AD,NIS_TekOkSnitt_Link NT,GNIS_Snitt GNIS where AD.ID=NT.Objekt_ID and GNIS.ID=NT.GIS_ID and gnis.id="
        Else
            Return -1
        End If
        ' The GIS ID is appended to the open "gnis.id=" condition at the end of the chosen query.
        sql &= gisid
        Dim resString = connection.ExecuteScalar(sql)
        ' ExecuteScalar yields a string here, and an empty string means no row. The non-empty
        ' value is converted implicitly to Integer.
        If resString <> "" Then
            result = resString
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads the one selected map object from OpenNIS. Returns True only when that recordset exists
    ''' and has idfieldname, and then puts that field's value in objectid. Otherwise objectid stays
    ''' 0 and gisid stays -1.
    ''' </summary>
    Public Shared Function SelectedObjectID(ByVal idfieldname As String, ByRef objectid As Integer, ByRef gisid As Integer) As Boolean
        Dim GFields As GFields = Nothing
        Dim hasfields = False
        objectid = 0
        gisid = -1

        Dim GRecordset As GRecordset = OpenNIS.SelectedSingleObject()
        hasfields = (GRecordset IsNot Nothing AndAlso GRecordset.HasField(idfieldname))
        If hasfields Then
            ' gisid is filled only when the recordset also has an "ID" column, so it can be -1
            ' even when the function returns True.
            If GRecordset.HasField("ID") Then
                gisid = GRecordset.GetInteger("ID")
            End If
            GFields = GRecordset.GFields
            objectid = GFields(idfieldname).Value
            NOReleaseComObject(GFields)
        End If
        ' The recordset is released on both the found and the not-found paths.
        NOReleaseComObject(GRecordset)
        Return hasfields
    End Function

    ''' <summary>
    ''' Hent alle anleggsdeler som er valgt (via samles informasjon på geografi)
    ''' </summary>
    Public Shared Function GetSelectedObjects(ByVal conn As Connection) As Generic.List(Of Integer)
        ' Collects the selected IDs from all four geometry tables. Each ID is tried against the
        ' tables where it is selected, in GeografiTabeller order, and the loop stops at the first
        ' table with a link row for it. One connection serves the whole loop and is closed at the end.
        Dim searchsGADI As New Generic.List(Of Integer)
        Dim connTekOk As OleDbConnection
        Dim result As New Generic.List(Of Integer)
        connTekOk = GetOleDbConnection(conn)
        ' The overload returns the selected GIS IDs from all four tables, deduplicated. An ID
        ' selected in two tables therefore appears only once, which is why each table is rechecked
        ' below.
        searchsGADI = GetSelectedObjects(conn, GeografiTabeller, "ID")
        'Føring av gisid id i anleggsdelerid
        For Each gisid As Integer In searchsGADI
            Dim anleggsdelerid As Integer
            For Each tabelnavn As String In GeografiTabeller
                ' The same numeric ID can exist in several geometry tables, so only the tables
                ' where it is actually selected are queried.
                If Not OpenNIS.GetSelectedObjects(tabelnavn, "ID").Contains(CStr(gisid)) Then Continue For
                anleggsdelerid = AnleggsdelerIDFromGISID(connTekOk, tabelnavn, gisid)
                ' Selected objects without a link row are dropped. The result is not deduplicated,
                ' so two geometries linked to one part add that part twice.
                If anleggsdelerid > 0 Then
                    result.Add(anleggsdelerid)
                    Exit For
                End If
            Next
        Next
        ' Closes the connection opened by GetOleDbConnection at the start, which this method owns.
        connTekOk.Close()
        connTekOk = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Hent alle anleggsdeler som er valgt (via samles informasjon på geografi)
    ''' Returnerer også gisid
    ''' </summary>
    ''' <param name="featureclasses">Tabellene der objektene skal sorteres ut fra</param>
    ''' <param name="idfieldname">Verdi fra dette feltet i tabellen returneres som gisid, hvis dette finnes der</param>
    Public Shared Function GetSelectedObjects(ByVal conn As Connection, featureclasses As String(), ByVal idfieldname As String) As Generic.List(Of Integer)
        Dim result As New Generic.List(Of Integer)
        For Each gnistable As String In featureclasses
            Dim listOfSelectedObjectsFromPCLientDB As Generic.List(Of String) = OpenNIS.GetSelectedObjects(gnistable, idfieldname)
            For Each idfieldvalueString As String In listOfSelectedObjectsFromPCLientDB
                ' CInt throws on a value that is not numeric, which ends the whole collection.
                Dim idfieldvalue As Integer = CInt(idfieldvalueString)
                Dim connTekOKFromGNIS As OleDbConnection
                connTekOKFromGNIS = TekOkLink.GetOleDbConnection(conn)
                AnleggsdelerIDFromGISID(connTekOKFromGNIS, gnistable, idfieldvalue)
                connTekOKFromGNIS.Close()
                connTekOKFromGNIS = Nothing
                ' Negative values are skipped. AddToList then discards duplicates, so the same
                ' value from a second table is not added again.
                If idfieldvalue >= 0 Then
                    AddToList(result, idfieldvalue)
                End If
            Next
        Next
        Return result
    End Function


    ''' <summary>
    ''' Henter type og komponentnavn for aktuell anleggsdel gitt med GADI-IDen
    ''' </summary>
    ''' <param name="connection">Forbindelsen til GeoMedia</param>
    ''' <param name="objektid">ID til anleggsdel i GADI-tabellen</param>
    ''' <param name="anleggsdeltype">Første returparameter,  type anleggsdel</param>
    ''' <param name="objektnavn">Andre returparameter, Komponenetnavn</param>
    ''' <param name="objekttype">Type anleggsdel som streng</param>
    Public Shared Function GetTypeAndNameFromObjectId(ByVal connection As Connection, ByVal objektid As Integer, ByRef anleggsdeltype As Integer, ByRef objektnavn As String, ByRef objekttype As String) As Boolean
        Dim result As Boolean = False
        Dim rs As GRecordset
        rs = OpenNIS.CreateTableRS(connection, "Anleggsdeler", "ID=" & objektid)
        If rs.HasData Then
            anleggsdeltype = rs.GetInteger("AnleggsDeltyperID")
            objektnavn = rs.GetString("Komponentnavn")
            objekttype = GetAnleggsDeltype(connection, anleggsdeltype)
            result = True
        End If
        NOFinalReleaseComObject(rs)
        Return result
    End Function
    ''' <summary>
    ''' Henter type/sub-type for aktuell anleggsdel Type/subtype gitt med GADI-IDen
    ''' </summary>
    ''' <param name="connection">Forbindelsen til GeoMedia</param>
    ''' <param name="anleggsdeltype">Id til anleggsdeltype</param>
    ''' <returns>Type/sub-type som streng</returns>
    Public Shared Function GetAnleggsDeltype(ByVal connection As Connection, ByVal anleggsdeltype As Integer) As String
        Dim result As String = ""
        Dim rs As GRecordset
        rs = OpenNIS.CreateTableRS(connection, "Anleggsdeltyper", "ID=" & anleggsdeltype)
        If rs.HasData Then
            result = rs.GetString("Anleggsdel")
        End If
        NOFinalReleaseComObject(rs)
        Return result
    End Function

    ''' <summary>
    ''' Reads the GNIS_Knutepunkt row with this ID and returns its point geometry's origin. With no
    ''' row it returns False and x and y keep their incoming values.
    ''' </summary>
    Public Shared Function GetPointXY(ByVal connection As Connection, ByVal gisid As Integer, ByRef x As Double, ByRef y As Double) As Boolean
        Dim result As Boolean = False
        Dim rs As GRecordset = Nothing
        modRecordset.CreateRecordset(Nothing, connection, "GNIS_Knutepunkt", "ID=" & gisid, rs)
        If rs.HasData Then
            Dim peg As PointGeometry = Nothing
            rs.GetGeometryObject(peg)
            x = peg.Origin.X
            y = peg.Origin.Y
            result = True
            NOReleaseComObject(peg)
        End If
        NOReleaseComObject(rs)
        Return result
    End Function

    ''' <summary>
    ''' Passing an empty table name makes GISIDFromAnleggsdelerID choose the geometry table from the
    ''' part's type, and that table and ID then drive a geometry recordset in the active map view.
    ''' Returns Nothing when no row is found.
    ''' </summary>
    Public Shared Function GetPolyline(ByVal connection As Connection, ByVal anleggsdelerid As Integer) As Intergraph.GeoMedia.PBasic.PolylineGeometry
        Dim poly As Intergraph.GeoMedia.PBasic.PolylineGeometry = Nothing
        Dim tabellnavn As String = ""
        Dim gisid As Integer = 0
        GISIDFromAnleggsdelerID(connection, anleggsdelerid, gisid, tabellnavn)
        Dim rs As GRecordset = OpenNIS.CreateGeometryRS(gobjGeoApp.GetMapView(), connection, tabellnavn, "ID=" & gisid)
        If rs.HasData Then
            rs.MoveFirst()
            rs.GetGeometryObject(poly)
        End If
        NOReleaseComObject(rs)
        Return poly
    End Function

    ''' <summary>
    ''' Works in two modes. With an empty or Nothing tablename, it searches candidate tables picked
    ''' by the part's type and writes back the geometry table where the link was found. With a named
    ''' table, it runs only that table's fixed query. gisid is -1 when nothing is found, and an
    ''' unknown table name also leaves gisid at -1.
    ''' </summary>
    Public Shared Sub GISIDFromAnleggsdelerID(ByVal connection As Connection, ByVal anleggsdelerid As Integer, ByRef gisid As Integer, ByRef tablename As String)
        Dim anleggsdeltypeid As Integer
        ' GNIS_Snitt appears in both lists, so a cross-section link is found whether the type
        ' counts as point or line.
        Dim ListKnutepunkt As String() = {PunktTabeller, SnittTabeller}
        Dim ListLinje As String() = {SkareTabeller, TraseTabeller, SnittTabeller}
        Dim connTekOk As OleDbConnection = GetOleDbConnection(connection)
        Dim reader As OleDbDataReader = Nothing
        If tablename Is Nothing Then tablename = ""
        gisid = -1
        ' GetOleDbConnection returns Nothing for unsupported connection types, leaving gisid at
        ' -1.
        If connTekOk Is Nothing Then Exit Sub
        If connTekOk.State = ConnectionState.Closed Then connTekOk.Open()
        Dim sql As String
        If tablename = "" Then
            anleggsdeltypeid = GetAnleggsdeltyperID(connTekOk, anleggsdelerid)
            ' The \L in this WHERE text is replaced together with the template. For pair
            ' "GNIS_Trase\NIS_TekOkTrase_Link" and part 42, the condition becomes " Where
            ' NIS_TekOkTrase_Link.OBJEKT_ID=42".
            sql = " Where \L.OBJEKT_ID=" & anleggsdelerid
            Dim tables As String()
            ' A type ID of -1 (part not found) is not in LinjeObjekt's list, so it counts as a
            ' point and the point tables are searched.
            If PunktObjekt(anleggsdeltypeid) Then
                tables = ListKnutepunkt
            Else
                tables = ListLinje
            End If
            ' Tables are tried in list order, and the first one with a link row wins.
            For Each s As String In tables
                Dim query = QueryGISID & sql
                query = query.Replace("\G", s.Split("\")(0))
                query = query.Replace("\L", s.Split("\")(1))
                reader = connTekOk.ExecuteSingle(query)
                If reader.HasData Then
                    gisid = reader.GetInteger()
                    tablename = s.Split("\")(0)
                    Exit For
                End If
            Next
        Else
            sql = " Where OBJEKT_ID=" & anleggsdelerid
            ' The table name is matched case-insensitively. Any other name leaves reader as
            ' Nothing.
            Select Case tablename.ToLower
                Case "gnis_knutepunkt"
                    reader = connTekOk.ExecuteSingle(QueryKnutepunkt & sql)
                Case "gnis_skare"
                    reader = connTekOk.ExecuteSingle(QuerySkare & sql)
                Case "gnis_trase"
                    reader = connTekOk.ExecuteSingle(QueryTrase & sql)
                Case "gnis_snitt"
                    reader = connTekOk.ExecuteSingle(QuerySnitt & sql)
                Case Else
                    reader = Nothing
            End Select
            If reader.HasData Then gisid = reader.GetInteger()
        End If
        If reader IsNot Nothing Then reader.Close()
        If Not connTekOk Is Nothing Then
            connTekOk.Close()
            connTekOk = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 when no Anleggsdeler row has this ID.
    ''' </summary>
    Public Shared Function GetAnleggsdeltyperID(ByVal oledbconnection As OleDbConnection, ByVal anleggsdelerid As Integer) As Integer
        Dim anleggsdeltypeid As Integer = -1
        Dim reader = oledbconnection.ExecuteSingle("Select AnleggsdeltyperID from Anleggsdeler  Where ID=" & anleggsdelerid)
        If reader.HasData Then
            anleggsdeltypeid = reader.GetInteger()
        End If
        If Not reader Is Nothing Then reader.Close()
        Return anleggsdeltypeid
    End Function


    ''' <summary>
    ''' Builds and opens an OleDbConnection matching the GeoMedia connection. The caller owns it and
    ''' must close it, and Nothing is returned for a null connection or an unsupported type.
    ''' </summary>
    Public Shared Function GetOleDbConnection(ByVal Conn As Connection) As OleDbConnection
        Dim DBConnString As String = ""
        Dim ConnInfoDel() As String
        Dim ConnInfoDel2() As String
        Dim Server As String = ""
        Dim Database As String = ""
        Dim TrustedConn As String = ""
        Dim Password As String = ""
        Dim Username As String = ""
        If Conn Is Nothing Then Return Nothing
        ' ConnectInfo is split into "key=value" pairs on ";". Keys are matched case-insensitively,
        ' and only the text between the first and second "=" is kept. For example,
        ' "Server=S1;Database=D1" gives Server "S1" and Database "D1".
        ConnInfoDel = Conn.ConnectInfo.Split(";")
        For Each Info As String In ConnInfoDel
            If Info.Length > 0 Then
                ConnInfoDel2 = Info.Split("=")
                If (ConnInfoDel2.Length > 1) Then
                    Select Case ConnInfoDel2(0).ToLower
                        Case "server", "data source"
                            Server = ConnInfoDel2(1)
                        Case "trusted_connection"
                            TrustedConn = ConnInfoDel2(1)
                        Case "database", "initial catalog"
                            Database = ConnInfoDel2(1)
                        Case "uid"
                            Username = ConnInfoDel2(1)
                        Case "password"
                            Password = ConnInfoDel2(1)
                    End Select
                End If
            End If
        Next
        ' For Access, the Jet data source is the connection's Location, and the parsed ConnectInfo
        ' parts are not used.
        If (Conn.Type = "Access.GDatabase") Then
            DBConnString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source="
            DBConnString = DBConnString + Conn.Location
        ElseIf (Conn.Type = "SQLServerRW.GDatabase") Or
                (Conn.Type = "SQLServerSpatialRW.GDatabase") Or
                (Conn.Type = "SQLServerRO.GDatabase") Or
                (Conn.Type = "SQLServerSpatialRO.GDatabase") Then
            ' For SQL Server types, the raw ConnectInfo is reused after the SQLOLEDB provider
            ' prefix.
            DBConnString = "Provider=SQLOLEDB;" + Conn.ConnectInfo
        ElseIf (Conn.Type = "OracleORW.GDatabase") Or
                    (Conn.Type = "OracleRRW.GDatabase") Then
            ' For Oracle types, the string is rebuilt from the parsed parts. Integrated Security
            ' is appended only when trusted_connection was present.
            DBConnString = "Provider=msdaora;Data Source=" + Server + ";Database=" + Database + ";User ID=" + Username + ";Password=" + Password
            If (Not TrustedConn = "") Then
                DBConnString = DBConnString + ";Integrated Security=" + TrustedConn
            End If
        End If
        If (Not DBConnString = "") Then
            Dim oledbconnection As New OleDbConnection
            oledbconnection.ConnectionString = DBConnString
            ' Open is called before returning, so connection errors surface here as exceptions.
            oledbconnection.Open()
            Return oledbconnection
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Exactly twelve listed Anleggsdeltyper IDs count as line objects. Every other value,
    ''' including unknown ones, is treated as a point by PunktObjekt.
    ''' </summary>
    Public Shared Function LinjeObjekt(ByVal anleggsdeltyperid As Integer) As Boolean
        Return (anleggsdeltyperid = 5 _
                OrElse anleggsdeltyperid = 7 _
                OrElse anleggsdeltyperid = 9 _
                OrElse anleggsdeltyperid = 11 _
                OrElse anleggsdeltyperid = 14 _
                OrElse anleggsdeltyperid = 17 _
                OrElse anleggsdeltyperid = 27 _
                OrElse anleggsdeltyperid = 30 _
                OrElse anleggsdeltyperid = 40 _
                OrElse anleggsdeltyperid = 43 _
                OrElse anleggsdeltyperid = 54 _
                OrElse anleggsdeltyperid = 57 _
            )
    End Function

    Public Shared Function PunktObjekt(ByVal anleggsdeltyperid As Integer) As Boolean
        Return (Not LinjeObjekt(anleggsdeltyperid))
    End Function

    ''' <summary>
    ''' Maps a geometry table name to its link table case-insensitively, returning "" for an unknown
    ''' name. GnisTable is the inverse mapping.
    ''' </summary>
    Public Shared Function LinkTable(ByVal gnistable As String) As String
        Select Case gnistable.ToLower
            Case "gnis_knutepunkt"
                Return "NIS_TekOkPunkt_Link"
            Case "gnis_skare"
                Return "NIS_TekOkSkare_Link"
            Case "gnis_trase"
                Return "NIS_TekOkTrase_Link"
            Case "gnis_snitt"
                Return "NIS_TekOkSnitt_Link"
        End Select
        Return ""
    End Function

    Public Shared Function GnisTable(ByVal linktable As String) As String
        Select Case linktable.ToLower
            Case "nis_tekokpunkt_link"
                Return "GNIS_Knutepunkt"
            Case "nis_tekokskare_link"
                Return "GNIS_Skare"
            Case "nis_tekoktrase_link"
                Return "GNIS_Trase"
            Case "nis_tekoksnitt_link"
                Return "GNIS_Snitt"
        End Select
        Return ""
    End Function


    ''' <summary>
    ''' Returns the first connection, in the 1-based collection order, whose name starts with
    ''' "elbase" in any letter case, or Nothing if there is none.
    ''' </summary>
    Public Shared Function ElbaseConnection() As Connection
        Dim result As Connection = Nothing
        For i As Integer = 1 To GetConnections.Count
            If (GetConnections.Item(i).Name.ToLower.StartsWith("elbase")) Then
                result = GetConnections.Item(i)
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Adds only values not already present, using a linear IndexOf, so insertion order is kept and
    ''' each value appears once.
    ''' </summary>
    Protected Shared Sub AddToList(Of T)(ByVal thelist As Generic.List(Of T), ByVal value As T)
        If thelist.IndexOf(value) < 0 Then thelist.Add(value)
    End Sub


End Class
