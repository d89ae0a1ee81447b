Imports Intergraph.GeoMedia

Public Class ObjectMarkerTests

    <Fact>
    Public Sub MarksStoredFeaturesByIdRecordAndRecordsetAndCountsDown()
        Dim h As New Host
        ' Two points at (100,200) and (300,400) give the known X values and range used below.
        h.Sql("INSERT INTO GNIS_Knutepunkt (ID, Geometry) VALUES (1, 'POINT(100 200 0)'), (2, 'POINT(300 400 0)')")
        Dim m As New ObjectMarker, marks = Service(m)
        Using ui As New UiHelper
            ' Marking ID 2 gives one mark, and it is the point at X 300.
            Assert.Equal(1, m.MarkId(h.Connection, "GNIS_Knutepunkt", 2))
            Assert.Equal(300.0, CType(marks.GetGeometry(1), PBasic.PointGeometry).Origin.X)
            ' The current record is marked on top, and blinked.
            Dim rs = h.Open("GNIS_Knutepunkt")
            m.RS_MarkCurrent(rs)
            m.RS_BlinkCurrent(rs)
            ' The first record is at X 100; marking it and then blinking it each add a mark after
            ' the existing 300.
            Assert.Equal("300 100 100", Xs(marks))
            ' Count-down: 10 marked before, 50 in all; the bar shows the running count.
            Assert.Equal(12, m.RS_MarkAll_CountDown(rs, 10, 50))
            Assert.Equal("12 av 50 er merket.", h.App.GetStatusBar())
            Assert.Equal(5, marks.GeometryCount)
            ' A recordset replaces the marks and comes into view, 50 units around its range.
            m.MarkRecordset(h.Open("GNIS_Knutepunkt"), 2, False, True)
            Assert.Equal("100 300", Xs(marks))
            Assert.Equal("50 150 350 450", ViewRange(h))
            ' The bounds start at the extremes so GetRecordsetsRange can only narrow them with
            ' minimum and maximum; the result has no 50-unit margin.
            Dim xmin = Double.MaxValue, ymin = Double.MaxValue, xmax = Double.MinValue, ymax = Double.MinValue
            m.GetRecordsetsRange(New List(Of PClient.GRecordset) From {h.Open("GNIS_Knutepunkt")}, xmin, ymin, xmax, ymax)
            Assert.Equal((100.0, 200.0, 300.0, 400.0), (xmin, ymin, xmax, ymax))
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub MarksGeometriesAPointAndABlinkingLineThenUnmarks()
        Dim h As New Host
        Dim m As New ObjectMarker, marks = Service(m)
        Using ui As New UiHelper
            ' The point and the line span 0..300 by 0..400, and the 50 margin gives -50 -50 350
            ' 450.
            m.MarkGeometries(New List(Of Object) From {Point(100, 200), Line(0, 0, 300, 400)}, 1, False, 3, True)
            Assert.Equal(2, marks.GeometryCount)
            Assert.Equal("-50 -50 350 450", ViewRange(h))
            ' MarkPoint replaces the marks but leaves the view as it was.
            m.MarkPoint(10, 20, 1, False, False)
            Assert.Equal("10", Xs(marks))
            Assert.Equal("-50 -50 350 450", ViewRange(h))
            ' Areas come into view too: a rectangle at 200,300 (100 x 50) and a composite polygon.
            Dim rect As New PBasic.RectangleGeometry With {.Width = 100, .Height = 50}
            ' The rectangle spans 200..300 by 300..350 and the square 0..4, so together they cover
            ' 0..300 by 0..350, shown as -50 -50 350 400.
            rect.Origin.X = 200 : rect.Origin.Y = 300
            Dim parts As New PBasic.CompositePolygonGeometry
            parts.Add(Square())
            m.MarkGeometries(New List(Of Object) From {rect, parts}, 1, False, 1, True)
            Assert.Equal("-50 -50 350 400", ViewRange(h))
            ' The line blinks three times (two pauses of 2 x 400 ms) and is left shown.
            Dim clock = Stopwatch.StartNew()
            m.MarkLine(0, 0, 40, 30)
            ' Two pauses of 2 x 400 ms make 1600 ms; the lower bound of 1500 leaves room for timer
            ' slack.
            Assert.InRange(clock.ElapsedMilliseconds, 1500, 10000)
            Assert.Equal(2, CType(marks.GetGeometry(1), PBasic.PolylineGeometry).Points.Count)
            ' The line spans 0..40 by 0..30, and the margin gives -50 -50 90 80.
            Assert.Equal("-50 -50 90 80", ViewRange(h))
            Assert.True(m.MarkGeometry(New PBasic.point With {.X = 7, .Y = 8}))
            ' MarkGeometry adds to the existing marks, so the line's first X, 0, comes before the
            ' point's 7.
            Assert.Equal("0 7", Xs(marks))
            m.RemoveGeometry(1)
            ' Removing index 1 takes the line, and RemoveLastGeometry then takes the point.
            m.RemoveLastGeometry()
            Assert.Equal(0, marks.GeometryCount)
            m.MarkPoint(1, 2, 2, False, False)
            m.UnmarkAll()
            Assert.Equal(0, marks.GeometryCount)
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub StylePropertiesReachTheMarksAndStyleTwoOnlyRecolours()
        Dim h As New Host
        Dim m As New ObjectMarker, marks = Service(m)
        ' These values are set before marking, so style 1 shows them directly.
        m.LineColor = 255 : m.LineWidth = 8 : m.PointSize = 3 : m.PointTranslucency = 40 : m.FillForeColor = 99
        Dim geometries As New List(Of Object) From {Line(0, 0, 10, 10), Point(5, 5), Square()}
        Using ui As New UiHelper
            m.MarkGeometries(geometries, 1, False, 1, False)
            ' PointSize 3 appears as a point Size of 600, while the line colour, the line width,
            ' the translucency and the fill colour pass through unchanged.
            Assert.Equal("255 8|600 40|99", Styles(marks))
            m.MarkGeometries(geometries, 2, False, 1, False)
            ' Style 2 changes the line and area colour to 64180 and the point Size to 900, while
            ' the width and the translucency stay as set.
            Assert.Equal("64180 8|900 40|64180", Styles(marks))
            Dim def = m.MakeLinearStyleDefinition(35)
            ' The argument becomes the style's colour, and the width is 50 whatever LineWidth
            ' holds.
            Assert.Equal(("LinjeStil", 50.0, 35L), (def.Name, CDbl(def.StyleProperties("Width").Value), CLng(def.StyleProperties("Color").Value)))
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub CancelledCountDownCanClearTheMarksAndABadIndexIsReported()
        Dim h As New Host
        h.Sql("INSERT INTO GNIS_Knutepunkt (ID, Geometry) VALUES (1, 'POINT(100 200 0)')")
        Dim m As New ObjectMarker, marks = Service(m)
        m.MarkPoint(1, 2, 1, False, False)
        ' With the cancel flag set, the count-down stops and asks whether to remove the marks, and
        ' the handler below answers Yes.
        m.SetCancelMark(True)
        Using ui As New UiHelper
            ' The Yes button is found by its DialogResult or by its text without the "&"
            ' accelerator, so either way of building the dialog works.
            ui.OnForm("Merking avbrutt.", Sub(f) f.Controls.OfType(Of Button).First(Function(b) b.DialogResult = DialogResult.Yes OrElse b.Text.Replace("&", "") = "Yes").PerformClick())
            ' A cancelled count-down returns -1, and answering Yes also removes the mark made
            ' before it started.
            Assert.Equal(-1, m.RS_MarkAll_CountDown(h.Open("GNIS_Knutepunkt"), 0, 1))
        End Using
        Assert.Equal(0, marks.GeometryCount)
        Assert.Equal("Merking avbrutt. Allerede foretatte markeringer fjernet.", h.App.GetStatusBar())
        Using ui As New UiHelper
            ' No marks are left, so index 1 is reported as illegal instead of throwing.
            m.RemoveGeometry(1)
            Assert.EndsWith(": Ulovlig index i clsMarkObjects.removeGeometry 1", ui.Message)
        End Using
    End Sub

    ''' <summary>The edit service the marker draws its marks with.</summary>
    Private Shared Function Service(m As ObjectMarker) As PClient.GeometryEditService
        ' Reflection reads the private field mobjGeomEditService, so this helper breaks if the
        ' field is renamed.
        Return CType(GetType(ObjectMarker).GetField("mobjGeomEditService", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m), PClient.GeometryEditService)
    End Function

    ''' <summary>The X of each mark (a line's first point).</summary>
    Private Shared Function Xs(marks As PClient.GeometryEditService) As String
        ' Geometries are indexed from 1 to GeometryCount, and a line is read through Points(1).
        Return String.Join(" ", Enumerable.Range(1, marks.GeometryCount).Select(Function(i)
                                                                                     Dim g As Object = marks.GetGeometry(i)
                                                                                     Return If(TypeOf g Is PBasic.PointGeometry, g.Origin.X, g.Points(1).X)
                                                                                 End Function))
    End Function

    ''' <summary>Line colour and width | point size and translucency | area fore colour of the marks.</summary>
    Private Shared Function Styles(marks As PClient.GeometryEditService) As String
        ' Indexes 1, 2 and 3 hold the line, point and area styles.
        Dim line As PView.StyleDefinition = marks.GetStyle(1), point As PView.StyleDefinition = marks.GetStyle(2)
        Dim area As PView.AreaStyle = marks.GetStyle(3)
        Return $"{line.StyleProperties("Color").Value} {line.StyleProperties("Width").Value}|{point.StyleProperties("Size").Value} {point.StyleProperties("Translucency").Value}|{area.ForeColor}"
    End Function

    Private Shared Function ViewRange(h As Host) As String
        Dim xmin, ymin, zmin, xmax, ymax, zmax As Double
        ' The z bounds are returned too, but they are not part of the string.
        h.App.ActiveWindow.MapView.GetRange(xmin, ymin, zmin, xmax, ymax, zmax)
        Return $"{xmin} {ymin} {xmax} {ymax}"
    End Function

    Private Shared Function Point(x As Double, y As Double) As PBasic.PointGeometry
        Dim g As New PBasic.PointGeometry
        g.Origin.X = x : g.Origin.Y = y
        Return g
    End Function

    Private Shared Function Line(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As PBasic.PolylineGeometry
        Dim g As New PBasic.PolylineGeometry
        g.Points.Add(New PBasic.point With {.X = x1, .Y = y1})
        g.Points.Add(New PBasic.point With {.X = x2, .Y = y2})
        Return g
    End Function

    Private Shared Function Square() As PBasic.PolygonGeometry
        Dim g As New PBasic.PolygonGeometry
        ' Three corners are enough for a polygon whose range is 0..4 on both axes.
        For Each xy In {New Double() {0, 0}, New Double() {4, 0}, New Double() {4, 4}}
            g.Points.Add(New PBasic.point With {.X = xy(0), .Y = xy(1)})
        Next
        Return g
    End Function
End Class
