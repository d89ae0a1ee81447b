''' <summary>
''' Checks TekOkLink's lookups of component and geometry rows in the test database.
''' GetTypeAndNameFromObjectId takes the type id and name from ANLEGGSDELER and the type name from
''' ANLEGGSDELTYPER, returning True when the component row exists; a missing type row gives the type
''' name "", and a missing component leaves every output as it was. GetPointXY fills X and Y from a
''' GNIS_Knutepunkt geometry and also leaves them alone when the ID is absent. LinkTable and
''' GnisTable map between a GNIS table and its link table in both directions. With a Text.GDatabase
''' connection, or none at all, GetOleDbConnection returns Nothing, and GISIDFromAnleggsdelerID sets
''' the GIS id to -1 and the table to "".
''' </summary>
Public Class TekOkLinkTests

    <Fact>
    Public Sub StoredComponentGivesTypeNameAndPosition()
        Dim h As New Host
        h.Sql("INSERT INTO ANLEGGSDELTYPER (ID, Anleggsdel) VALUES (5, 'Kabel')")
        h.Sql("INSERT INTO ANLEGGSDELER (ID, Komponentnavn, AnleggsdeltyperID) VALUES (100, 'K1', 5)")
        h.Sql("INSERT INTO GNIS_Knutepunkt (ID, Geometry) VALUES (7, 'POINT(10 20 0)')")
        Dim deltype As Integer, navn As String = "", typenavn As String = ""
        Assert.True(TekOkLink.GetTypeAndNameFromObjectId(h.Connection, 100, deltype, navn, typenavn))
        Assert.Equal({"5", "K1", "Kabel"}, {CStr(deltype), navn, typenavn})
        Dim x, y As Double
        Assert.True(TekOkLink.GetPointXY(h.Connection, 7, x, y))
        Assert.Equal({10.0, 20.0}, {x, y})
        ' Type 5 is a line type, so its links are in the trace tables.
        Assert.True(TekOkLink.LinjeObjekt(deltype))
        Assert.False(TekOkLink.PunktObjekt(deltype))
        Assert.Equal("NIS_TekOkTrase_Link", TekOkLink.LinkTable("gnis_trase"))
        Assert.Equal("GNIS_Trase", TekOkLink.GnisTable("NIS_TekOkTrase_Link"))
    End Sub

    <Fact>
    Public Sub MissingRowsLeaveOutputsUnchanged()
        Dim h As New Host
        h.Sql("INSERT INTO ANLEGGSDELER (ID, Komponentnavn, AnleggsdeltyperID) VALUES (100, 'K1', 99)")
        Dim deltype As Integer = 1, navn As String = "x", typenavn As String = "y"
        Assert.False(TekOkLink.GetTypeAndNameFromObjectId(h.Connection, 101, deltype, navn, typenavn))
        Assert.Equal({"1", "x", "y"}, {CStr(deltype), navn, typenavn})
        ' A component whose type has no row gets the type name "".
        Assert.True(TekOkLink.GetTypeAndNameFromObjectId(h.Connection, 100, deltype, navn, typenavn))
        Assert.Equal({"99", "K1", ""}, {CStr(deltype), navn, typenavn})
        Dim x As Double = 1, y As Double = 2
        Assert.False(TekOkLink.GetPointXY(h.Connection, 7, x, y))
        Assert.Equal({1.0, 2.0}, {x, y})
    End Sub

    <Fact>
    Public Sub UnsupportedDatabaseTypeGivesNoOleDbConnection()
        ' OLE DB throws in Mono (even its constructors), so only the path that stops before it runs.
        Dim h As New Host("Text.GDatabase")
        Assert.Null(TekOkLink.GetOleDbConnection(Nothing))
        Assert.Null(TekOkLink.GetOleDbConnection(h.Connection))
        Dim gisid As Integer = 3, table As String = Nothing
        TekOkLink.GISIDFromAnleggsdelerID(h.Connection, 100, gisid, table)
        Assert.Equal(-1, gisid)
        Assert.Equal("", table)
    End Sub
End Class
