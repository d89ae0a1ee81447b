Imports Intergraph.GeoMedia

' EnergyUtils lookups and helpers (jobs 19-23): place numbers, FillCombo, Execute, geometry kinds, PanWrap.
Public Class EnergyUtilsOtherTests

    ''' <summary>
    ''' Each lookup matches one column, either a place number, a name with an apostrophe or a
    ''' component id, and returns 0 when no row matches.
    ''' </summary>
    <Fact>
    Public Sub PlaceNumberLookupsFindTheMatchingRowOrZero()
        Dim h As New Host
        h.Sql("INSERT INTO ANLEGGSDELER (ID, Komponentnavn, STED_NR, KAB_ID) VALUES (1, 'K1', 30, NULL), (2, 'K''2', 31, 202); " &
              "INSERT INTO GNIS_Knutepunkt (ID, Navn) VALUES (5, 'N1'), (6, 'N''2'); " &
              "INSERT INTO NDS_KNUTEPUNKT VALUES (70, 700), (71, 701)")
        Dim eu As New EnergyUtils
        Using ui As New UiHelper
            Assert.Equal(2, eu.GetCableIdFromStednr(31))
            Assert.Equal(2, eu.GetCableIdFromCableName("K'2"))
            Assert.Equal(6, eu.GetMapNodeIdFromNodeName("N'2"))
            Assert.Equal(71, eu.GetKnutIdFromKompId(701))
            Assert.Equal(31, eu.GetCableStednrFromObjectId(202))
            ' KAB_ID of the second part is 202, so lookups by object id 2 find no cable.
            Assert.Equal({0, 0, 0, 0, 0}, {eu.GetCableIdFromStednr(99), eu.GetKnutIdFromKompId(799), eu.GetMapCableIdFromCableName("K1"),
                                           eu.GetCableTypeFromObjectId(2), eu.GetCableStednrFromObjectId(2)})
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    ''' <summary>
    ''' FillCombo clears the old items. With True, "-Ingen-" comes first, followed by the column's
    ''' values for the rows the condition keeps.
    ''' </summary>
    <Fact>
    Public Sub FillComboListsTheColumnAfterTheNoChoiceEntry()
        Dim h As New Host
        h.Sql("INSERT INTO ANLEGGSDELER (ID, AnleggID) VALUES (11, 3), (12, 3), (13, 4)")
        Dim eu As New EnergyUtils
        Dim cb As New ComboBox
        cb.Items.Add("gammel")
        Using ui As New UiHelper
            eu.FillCombo(cb, "ANLEGGSDELER", "ID", "AnleggID = 3", True)
            Assert.Equal(New Object() {"-Ingen-", 11, 12}, cb.Items.Cast(Of Object).ToArray())
            eu.FillCombo(cb, "ANLEGGSDELER", "AnleggID", "ID > 12")
            ' Only row 13 passes ID > 12. Without the flag no "-Ingen-" entry is added, and
            ' "gammel" is gone.
            Assert.Equal(New Object() {4}, cb.Items.Cast(Of Object).ToArray())
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub ExecuteRunsSqlAndReopenConnectionReconnects()
        Dim h As New Host
        Dim eu As New EnergyUtils
        ' The session id is read before the reconnect so it can be compared at the end.
        Dim session As Integer = eu.GetSessionID(h.Connection)
        Using ui As New UiHelper
            ' Execute returns 0 for a statement that ran.
            Assert.Equal(0, eu.Execute("INSERT INTO NDR_ADM_DATA VALUES (1, 'Sted', 2)"))
            eu.ReopenConnection()
            eu.Execute("UPDATE NDR_ADM_DATA SET NAVN = 'Nytt'")
            Assert.Equal("", ui.Message)
            ' A failing statement is reported.
            eu.Execute("UPDATE Finnes_ikke SET x = 1")
            Assert.Single(ui.Messages)
        End Using
        ' The update sent after ReopenConnection took effect.
        Assert.Equal("Nytt", h.Sql("SELECT NAVN FROM NDR_ADM_DATA"))
        Assert.Equal(PClient.ConnectionConstants.gmcStatusOpen, h.Connection.Status)
        ' After ReopenConnection the connection is open again under a different session id.
        Assert.NotEqual(session, eu.GetSessionID(h.Connection))
    End Sub

    ''' <summary>
    ''' Point and oriented point geometries count as points, while polylines and composite polylines
    ''' count as cables.
    ''' </summary>
    <Fact>
    Public Sub PointsArePointsAndLinesAreCables()
        Dim h As New Host
        Dim eu As New EnergyUtils
        Assert.True(eu.IsObjectPoint(New PBasic.PointGeometry))
        Assert.True(eu.IsObjectPoint(New PBasic.OrientedPointGeometry))
        Assert.False(eu.IsObjectPoint(New PBasic.PolylineGeometry))
        Assert.False(eu.IsObjectCable(New PBasic.PointGeometry))
        Assert.True(eu.IsObjectCable(New PBasic.PolylineGeometry))
        Assert.True(eu.IsObjectCable(New PBasic.CompositePolylineGeometry))
    End Sub

    <Fact>
    Public Sub AreasTextAndNothingWarnAndAreNeitherPointNorCable()
        Dim h As New Host
        Dim eu As New EnergyUtils
        Using ui As New UiHelper
            For Each g As Object In New Object() {New PBasic.PolygonGeometry, New PBasic.RectangleGeometry, New PBasic.TextPointGeometry, Nothing}
                Assert.False(eu.IsObjectPoint(g))
                Assert.False(eu.IsObjectCable(g))
            Next
            ' Four geometries and two calls each give 8 warnings, one for every call.
            Assert.Equal(8, ui.Messages.FindAll(Function(m) m.Contains("Ulovlig geometri")).Count)
        End Using
    End Sub

    <Fact>
    Public Sub PanWrapPansTheMapViewItIsGiven()
        Dim h As New Host
        h.App.PreferenceSet("AutoPanZoneSize") = 20.0
        Dim view As MapviewLib.GMMapView = h.App.ActiveWindow.MapView
        Dim pan As New PanWrap
        pan.MapView = view
        Assert.Same(view, pan.MapView)
        ' Near the top edge: the view moves up by the zone's share (20 %) of its height.
        pan.AutoPan(400, 5)
        Dim xmin, ymin, zmin, xmax, ymax, zmax As Double
        view.GetRange(xmin, ymin, zmin, xmax, ymax, zmax)
        Assert.Equal({0.0, 120.0, 800.0, 720.0}, {xmin, ymin, xmax, ymax})
    End Sub
End Class
