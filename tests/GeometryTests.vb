Imports Intergraph.GeoMedia

Public Class GeometryTests

    <Fact>
    Public Sub HelpersOnAStoredPolylineAndItsRecordsets()
        Dim h As New Host
        ' The third point lies 0.005 from the second, so it counts as a duplicate; the remaining
        ' legs are 5 (3-4-5 triangle) and 6, giving length 11.
        h.Sql("INSERT INTO GNIS_Trase (ID, Geometry) VALUES (7, 'POLYLINE(0 0 0, 3 4 0, 3.005 4 0, 3 10 0)')")
        Dim rs = h.Open("GNIS_Trase"), opened = rs
        ' The field is stored as "Geometry", so this shows the name match ignores case.
        Assert.True(GeoMediaExtensionsNIS.HasField(rs, "geometry"))
        Assert.Equal("PolylineGeometry", GeoMediaExtensionsNIS.GeometryType(rs))
        Dim stored As Object = Nothing
        Call New PClient.GeometryStorageService().StorageToGeometry(rs.GFields("Geometry").Value, stored)

        ' The 0.005 step is dropped, leaving (0,0), (3,4), (3,10).
        Dim line = GeoMediaExtensionsNIS.RemoveDuplicatePoints(stored)
        Assert.Equal(3, line.Points.Count)
        Assert.Equal(11.0, GeoMediaExtensionsNIS.PolylineLength(line))
        Dim x1, y1, x2, y2 As Double
        GeoMediaExtensionsNIS.GetStartPoint(line, x1, y1)
        GeoMediaExtensionsNIS.GetEndPoint(line, x2, y2)
        Assert.Equal((0.0, 0.0, 3.0, 10.0), (x1, y1, x2, y2))

        ' All three recordset kinds: data or none, closed and released.
        Dim pipeRs As PDBPipe.GRecordset = h.Open("GNIS_Trase"), gdoRs As GDO.GRecordset = h.Open("GNIS_Skare")
        ' GNIS_Trase holds the row inserted above, while GNIS_Skare is empty in the new database,
        ' so the GDO recordset reports no data.
        Assert.Equal((True, True, False), (GeoMediaExtensionsNIS.HasData(rs), GeoMediaExtensionsNIS.HasData(pipeRs), GeoMediaExtensionsNIS.HasData(gdoRs)))
        Dim pipeOpened = pipeRs
        GeoMediaExtensionsNIS.CloseAndRelease(rs)
        GeoMediaExtensionsNIS.CloseAndRelease(pipeRs)
        GeoMediaExtensionsNIS.CloseAndRelease(gdoRs)
        ' CloseAndRelease takes its argument by reference and sets each of the three kinds to
        ' Nothing.
        Assert.True(rs Is Nothing AndAlso pipeRs Is Nothing AndAlso gdoRs Is Nothing)
        ' Both closed recordsets report zero records through the references kept before release.
        Assert.Equal((0, 0), (opened.RecordCount, pipeOpened.RecordCount))
    End Sub

    <Fact>
    Public Sub DuplicatesAreJudgedAgainstTheLastKeptPointAndEmptyInputGivesZero()
        ' Each point is compared with the last kept point: 0.006 is dropped, 0.012 is kept because
        ' it is 0.012 from (0,0), (0.012,0.01) is 0.01 from that point and dropped, and (5,5) is
        ' kept.
        Dim kept = GeoMediaExtensionsNIS.RemoveDuplicatePoints(Line(0, 0, 0.006, 0, 0.012, 0, 0.012, 0.01, 5, 5))
        Assert.Equal("0 0|0.012 0|5 5", String.Join("|", kept.Points.Cast(Of PBasic.point).Select(Function(p) $"{p.X} {p.Y}")))
        ' Nothing and a single point both measure 0 rather than throwing.
        Assert.Equal((0.0, 0.0), (GeoMediaExtensionsNIS.PolylineLength(Nothing), GeoMediaExtensionsNIS.PolylineLength(Line(3, 4))))
        ' The start values are set to 1 first, to show that an empty line resets them to 0.
        Dim x As Double = 1, y As Double = 1
        GeoMediaExtensionsNIS.GetStartPoint(Line(), x, y)
        Assert.Equal((0.0, 0.0), (x, y))
        ' A Nothing recordset has no data, and releasing it does not throw.
        Dim rs As PClient.GRecordset = Nothing
        Assert.False(GeoMediaExtensionsNIS.HasData(rs))
        GeoMediaExtensionsNIS.CloseAndRelease(rs)
        Dim h As New Host
        Assert.False(GeoMediaExtensionsNIS.HasField(h.Open("GNIS_Trase"), "Navn"))
    End Sub

    Private Shared Function Line(ParamArray xy() As Double) As PBasic.PolylineGeometry
        Dim g As New PBasic.PolylineGeometry
        ' Values are taken in x,y pairs; with an odd count the last value is skipped, because the
        ' loop stops at Length - 2.
        For i As Integer = 0 To xy.Length - 2 Step 2
            g.Points.Add(New PBasic.point With {.X = xy(i), .Y = xy(i + 1)})
        Next
        Return g
    End Function
End Class
