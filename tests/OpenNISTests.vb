Imports Intergraph.GeoMedia
Imports Gardeto.WinMap.Felles

' Jobs 1-6: OpenNIS names and recordsets, data sources, selection and locate.
Public Class OpenNISTests

    <Fact>
    Public Sub NamesFollowTheElbaseConnectionType()
        ' A Host built without arguments gives DBTYPE_ACCESS and unqualified mixed-case names; the
        ' class-name checks ignore case, so "gnis_knutepunkt" still counts as a point object.
        Dim h As New Host
        Assert.Equal(OpenNIS.DBTYPE_ACCESS, OpenNIS.DBType())
        Assert.Equal("GNIS_Trase", OpenNIS.TraceTableName())
        Assert.Equal("ANLEGGSDELER", OpenNIS.TekOkAnleggsdeler())
        Assert.Equal("GAliasTable", OpenNIS.GAliasTableName())
        Assert.True(OpenNIS.IsElectricObject("GNIS_Skare"))
        Assert.False(OpenNIS.IsElectricObject("GNIS_Plan"))
        Assert.True(OpenNIS.IsElectricPointObject("gnis_knutepunkt"))
        Assert.False(OpenNIS.IsElectricPointObject("GNIS_Trase"))
        Assert.True(OpenNIS.IsElectricTraceObject("GNIS_Trase"))
        Assert.False(OpenNIS.IsElectricTraceObject("GNIS_Skare"))

        ' DBType follows the newest Host. With Oracle the names are upper-cased and carry the
        ' schema taken from the user in ConnectInfo ("nis/pw@db" gives "NIS."), GAliasTable moves
        ' to GDOSYS, and the bare view name "trase" also counts as a trace object.
        h = New Host("OracleORW.GDatabase", "nis/pw@db")
        Assert.Equal(OpenNIS.DBTYPE_ORACLE, OpenNIS.DBType())
        Assert.Equal("NIS.GNIS_TRASE", OpenNIS.TraceTableName())
        Assert.Equal("NIS.NIS_TEKOK_PUNKT_LINK", OpenNIS.PointLinkTekOkTableName())
        Assert.Equal("NIS.TRASE", OpenNIS.TraceViewName())
        Assert.Equal("GDOSYS.GALIASTABLE", OpenNIS.GAliasTableName())
        Assert.True(OpenNIS.IsElectricTraceObject("trase"))

        ' Without "Elbase" the type comes from "WinMap VA".
        h = New Host("SQLServerRW.GDatabase", name:="WinMap VA")
        ' SQL Server keeps the same unqualified names as Access, as PointTableName shows.
        Assert.Equal(OpenNIS.DBTYPE_SQL_SERVER, OpenNIS.DBType())
        Assert.Equal("GNIS_Knutepunkt", OpenNIS.PointTableName())

        ' An unknown type shows a message and keeps the type found before.
        h = New Host("Foo.GDatabase")
        ' UiHelper closes the message box that SetDbType raises and records its text, so the test
        ' does not block on it.
        Using ui As New UiHelper
            OpenNIS.SetDbType()
            Assert.Contains("unhandled database type Foo.GDatabase", ui.Message)
        End Using
        ' Foo was rejected, so DBType still reports SQL Server from the previous Host.
        Assert.Equal(OpenNIS.DBTYPE_SQL_SERVER, OpenNIS.DBType())

        ' Oracle without a user in ConnectInfo leaves the type unset: plain names.
        h = New Host("OracleORW.GDatabase", "nis@db")
        Assert.Equal(OpenNIS.DBTYPE_NOT_SET, OpenNIS.DBType())
        ' An unset type gives the same names as Access, "GNIS_Trase" as at the start.
        Assert.Equal("GNIS_Trase", OpenNIS.TraceTableName())
    End Sub

    <Fact>
    Public Sub TextToNumberAndSmallHelpers()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' nb-NO uses a comma as decimal separator, yet both "3.2" and "3,2" must parse to 3.2;
            ' unparsable text such as "x" gives 0 instead of an exception.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("nb-NO")
            ' initFloatConversion is called again after each culture change so the conversions
            ' pick up the new separator.
            OpenNIS.initFloatConversion()
            Assert.Equal(3.2F, OpenNIS.MyCSng("3.2"))
            Assert.Equal(3.2F, OpenNIS.MyCSng("3,2"))
            Assert.Equal(1.25, OpenNIS.MyCDbl("1.25"))
            Assert.Equal(0.0, OpenNIS.MyCDbl("x"))
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
            OpenNIS.initFloatConversion()
            Assert.Equal(1.25, OpenNIS.MyCDbl("1.25"))
        Finally
            ' Restoring the culture and rerunning initFloatConversion keeps the nb-NO setting from
            ' leaking into tests that run later on this thread.
            Threading.Thread.CurrentThread.CurrentCulture = culture
            OpenNIS.initFloatConversion()
        End Try

        Assert.Equal(DBNull.Value, OpenNIS.ToNull(""))
        Assert.Equal("a", OpenNIS.ToNull("a"))
        Dim col As New Collection
        col.Add(1, "a")
        ' ItemInCol looks the Collection up by key: "a" was added as a key, "b" was not.
        Assert.True(OpenNIS.ItemInCol("a", col))
        Assert.False(OpenNIS.ItemInCol("b", col))
        Assert.True(OpenNIS.IsSerialObject(48))
        Assert.False(OpenNIS.IsSerialObject(47))

        Dim h As New Host
        ' IsValidRecord is False on the empty table's recordset and True once AddPoints has added
        ' rows, so it depends on the rows, not only on getting a recordset back.
        Assert.False(OpenNIS.IsValidRecord(OpenNIS.CreateTableRS(h.Connection, "GNIS_Knutepunkt")))
        AddPoints(h)
        Assert.True(OpenNIS.IsValidRecord(OpenNIS.CreateTableRS(h.Connection, "GNIS_Knutepunkt")))
    End Sub

    <Fact>
    Public Sub TableRecordsetsFilterOrFallBackToTheWholeTable()
        Dim h As New Host
        AddPoints(h)
        ' Of the three AddPoints rows only ID 2, named B, meets the filter.
        Dim rs = OpenNIS.CreateTableRS(h.Connection, "GNIS_Knutepunkt", "ID = 2")
        Assert.Equal(1, rs.RecordCount)
        Assert.Equal("B", rs.GetString("Navn"))
        ' A filter the database rejects gives the whole table.
        Assert.Equal(3, OpenNIS.CreateTableRS(h.Connection, "GNIS_Knutepunkt", "Nosuchfield = 1").RecordCount)

        ' CreateGeometryRS also takes the map view and filters the same way; GetField finds "navn"
        ' regardless of case, but only when the table name given matches the recordset's table,
        ' otherwise it returns Nothing.
        rs = OpenNIS.CreateGeometryRS(GeoMediaExtensionsNIS.GetMapView(), h.Connection, "GNIS_Knutepunkt", "ID = 3")
        Assert.Equal(1, rs.RecordCount)
        Assert.Equal("C", rs.GetString("Navn"))
        Assert.Equal("Navn", OpenNIS.GetField(rs, "navn", "gnis_knutepunkt").Name)
        Assert.Null(OpenNIS.GetField(rs, "Navn", "GNIS_Trase"))

        ' EnergyUtils' union of a table queried in chunks of ids holds each row once.
        Dim union = GetType(EnergyUtils).GetMethod("CreateUnionRecordset", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' CreateUnionRecordset is non-public, so it is called through reflection on a new
        ' EnergyUtils; with the ids "1,2,3" on field "ID", a RecordCount of 3 means no row was
        ' lost or doubled.
        rs = union.Invoke(New EnergyUtils, New Object() {2, Nothing, h.Connection, "GNIS_Knutepunkt", "1,2,3", "ID", False})
        Assert.Equal(3, rs.RecordCount)
    End Sub

    <Fact>
    Public Sub DataSourcesOfTheDocument()
        Dim h As New Host
        ' A second connection named "WinMap VA" over the same database file lets the VA lookup be
        ' tested next to the Elbase one; with both present GetConnections counts 2.
        Dim va As New PClient.Connection With {.Name = "WinMap VA", .Type = "Access.GDatabase", .Location = h.DbFile}
        h.App.Document.Connections.Append(va)
        Using ui As New UiHelper
            ' With a connection named exactly Elbase, every lookup returns that same connection
            ' object and no message box appears.
            Assert.Same(h.Connection, OpenNIS.MapElConnection())
            Assert.Same(h.Connection, OpenNIS.MapElConnection2())
            Assert.Same(va, OpenNIS.MapVaConnection2())
            Assert.Same(h.Connection, TekOkLink.ElbaseConnection())
            Assert.Equal(2, GeoMediaExtensionsNIS.GetConnections().Count)
            Assert.Empty(ui.Messages)
        End Using

        ' MapElConnection wants the exact name "Elbase"; ElbaseConnection takes any "elbase..." name.
        h = New Host(name:="Elbase 2")
        Using ui As New UiHelper
            ' MapElConnection returns Nothing and shows a message naming the required name.
            Assert.Null(OpenNIS.MapElConnection())
            Assert.Equal("WinMap Energi: Datakilde for el-kartet finnes ikke. Skal ha navnet Elbase", ui.Message)
            Assert.Null(OpenNIS.MapElConnection2())
            Assert.Null(OpenNIS.MapVaConnection2())
            ' ElbaseConnection still finds "Elbase 2" by its prefix.
            Assert.Same(h.Connection, TekOkLink.ElbaseConnection())
        End Using
    End Sub

    <Fact>
    Public Sub SelectionReadersWithTwoOneAndNoSelectedFeatures()
        Dim h As New Host
        ' Three pipe rows with Objekt_ID 11, 12 and 13; the cursor is moved to the first and then
        ' the last row, so the selection holds IDs 1 and 3.
        h.Sql("INSERT INTO GNIS_Ror (ID, Objekt_ID, Geometry) VALUES (1, 11, 'POINT(10 10 0)'), (2, 12, 'POINT(20 20 0)'), (3, 13, 'POINT(30 30 0)')")
        Dim rs = OpenNIS.CreateTableRS(h.Connection, "GNIS_Ror")
        Dim selected = h.App.Document.SelectedObjects
        rs.MoveFirst()
        selected.Add(New PView.GeometryObject(rs))
        rs.MoveLast()
        selected.Add(New PView.GeometryObject(rs))
        Dim objectid, gisid As Integer

        ' Values come back as strings in selection order; the table name matches regardless of
        ' case, and a single name works as well as an array.
        Assert.Equal({"11", "13"}, OpenNIS.GetSelectedObjects({"GNIS_ROR"}, "Objekt_ID"))
        Assert.Empty(OpenNIS.GetSelectedObjects("GNIS_Trase", "Objekt_ID"))
        ' Two selected features mean there is no single object, so SelectedObjectID reports False
        ' as well.
        Assert.Null(OpenNIS.SelectedSingleObject())
        Assert.False(TekOkLink.SelectedObjectID("Objekt_ID", objectid, gisid))

        ' Remove(2) drops the second selected item, ID 3, so only ID 1 is left.
        selected.Remove(2)
        Assert.Equal("11", OpenNIS.SelectedSingleObject().GetString("Objekt_ID"))
        Assert.True(TekOkLink.SelectedObjectID("Objekt_ID", objectid, gisid))
        ' objectid gets the Objekt_ID value 11 and gisid the row's ID 1.
        Assert.Equal({11, 1}, {objectid, gisid})

        selected.Clear()
        Assert.Empty(OpenNIS.GetSelectedObjects("GNIS_Ror", "Objekt_ID"))
        Assert.Empty(TekOkLink.GetSelectedObjects(h.Connection, {"GNIS_Ror"}, "Objekt_ID"))
        Assert.False(TekOkLink.SelectedObjectID("Objekt_ID", objectid, gisid))
        ' With nothing selected the outputs are reset to 0 and -1 instead of keeping 11 and 1 from
        ' the earlier call.
        Assert.Equal({0, -1}, {objectid, gisid})
    End Sub

    <Fact>
    Public Sub LocateFindsAndHighlightsFeaturesAtAPoint()
        Dim h As New Host
        AddPoints(h)
        ' The class is shown in the legend so that locate can find its features.
        h.ShowInLegend("GNIS_Knutepunkt")
        Dim highlighted = GeoMediaExtensionsNIS.GetMapView().HighlightedObjects

        ' Each found recordset stands on its own feature, nearest first.
        Assert.Equal({"C", "B"}, OpenNIS.LocateFeatures(100.8, 100).Select(Function(rs) rs.GetString("Navn")))
        ' From (100.8, 100), C at 101 is 0.2 away and B at 100 is 0.8 away, so C comes first; the
        ' highlight keeps the same order, X 101 then 100, and A at (300, 300) is not found.
        Assert.Equal({101.0, 100.0}, highlighted.Cast(Of PView.GeometryObject).Select(Function(o) CType(o.Geometry, PBasic.PointGeometry).Origin.X))
        ' At (100.2, 100) B is 0.2 away against C's 0.8, so B is the single feature.
        Assert.Equal("B", OpenNIS.LocateSingleFeature(100.2, 100, False, {"GNIS_Knutepunkt"}).GetString("Navn"))
        ' At 103.5, C is 2.5 away and B 3.5; Single() confirms that only C is returned.
        Assert.Equal("C", OpenNIS.LocateFeatures(103.5, 100, {"GNIS_Knutepunkt"}).Single().GetString("Navn"))
        ' Features of other classes are left out of the list but still highlighted.
        Assert.Empty(OpenNIS.LocateFeatures(100, 100, {"GNIS_Skare"}))
        ' The two highlighted objects are B and C, both near (100, 100).
        Assert.Equal(2, highlighted.Count)

        ' The IDs come back as text; A, about 283 units from (100, 100), is not among them.
        Assert.Equal({"2", "3"}, GeoMediaExtensionsNIS.FindFeatureIds(h.Connection, "GNIS_Knutepunkt", "ID", 100, 100, 5))
    End Sub

    ' Three points: A far away, B and C next to each other at (100, 100) and (101, 100).
    Private Shared Sub AddPoints(h As Host)
        h.Sql("INSERT INTO GNIS_Knutepunkt (ID, Navn, Geometry) VALUES (1, 'A', 'POINT(300 300 0)'), (2, 'B', 'POINT(100 100 0)'), (3, 'C', 'POINT(101 100 0)')")
    End Sub
End Class
