Imports AxIntergraph.GeoMedia.GMEventControlLib
Imports Intergraph.GeoMedia.PBasic

' Jobs 36-38: the digitizers, with the user's mouse and keys played by the event control. Two
' network points lie in the map: 1 at (100,100) and 2 at (300,100); the snap tolerance is 3.
Public Class DigitizerTests

    ''' <summary>
    ''' The first two moves pan by 80 in x and 60 in y. A left click within 3 of point 1 comes back
    ''' snapped. A click away from any point comes back as clicked. A right-button release reports
    ''' nothing. Another key goes to KeyUp, and Escape raises Cancel once and ends digitizing.
    ''' </summary>
    <Fact>
    Public Sub PointDigitizerReportsTheSnappedClickAndCancelsOnEscape()
        Dim ec As AxEventControl = MapWithTwoPoints()
        Dim picked As New List(Of String), keys As New List(Of Integer), cancels As Integer
        Using ui As New UiHelper, pd As New PointDigitizer(ec)
            AddHandler pd.PointDigitized, Sub(x, y) picked.Add(x & " " & y)
            AddHandler pd.KeyUp, Sub(k) keys.Add(k)
            AddHandler pd.Cancel, Sub() cancels += 1
            ec.RaiseMouseMove(150, 150)
            ' A move well inside the window leaves the range untouched: 800 by 600 world units
            ' from 0,0.
            Assert.Equal("0 0 800 600", Range(ec))
            ' Into the left edge zone (window x 20) the view pans left, into the top one (window y 10) up.
            ec.RaiseMouseMove(20, 300)
            Assert.Equal("-80 0 720 600", Range(ec))
            ' With x now running from -80 to 720, world 400 is mid-window, so only y shifts, by
            ' 60.
            ec.RaiseMouseMove(400, 590)
            Assert.Equal("-80 60 720 660", Range(ec))
            ' 101,102 lies within 3 of point 1, so the report is 100 100.
            ec.RaiseMouseUp(101, 102)
            ' No network point lies within 3 of 200,300, so those coordinates are reported as they
            ' are.
            ec.RaiseMouseUp(200, 300)
            ' A release of button 2 adds nothing to picked.
            ec.RaiseMouseUp(101, 102, button:=2)
            ec.RaiseKeyUp(65)
            ' Escape is not passed on to KeyUp: keys ends with only 65.
            ec.RaiseKeyUp(27)
            ' Digitizing has ended: a click reports nothing.
            ec.RaiseMouseUp(101, 102)
            ' ui.Message stays empty: nothing was reported to the user.
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal({"100 100", "200 300"}, picked)
        Assert.Equal({65}, keys)
        Assert.Equal(1, cancels)
    End Sub

    ''' <summary>
    ''' StartDigitize restarts a digitizer that Escape had ended. The SnapTypes value set by the
    ''' caller survives the restart. The marker geometry lives in the private _digservice while
    ''' digitizing and is removed on Dispose.
    ''' </summary>
    <Fact>
    Public Sub PointDigitizerStartsAgainAfterEscapeAndTakesItsMarkerAwayOnDispose()
        Dim ec As AxEventControl = MapWithTwoPoints()
        Dim picked As New List(Of String), marks As Intergraph.GeoMedia.PClient.GeometryDigitizeService
        Using ui As New UiHelper, pd As New PointDigitizer(ec)
            AddHandler pd.PointDigitized, Sub(x, y) picked.Add(x & " " & y)
            pd.SnapTypes = 1
            ec.RaiseKeyUp(27)
            pd.StartDigitize()
            ec.RaiseMouseMove(150, 150)
            ec.RaiseMouseUp(101, 102)
            Assert.Equal(1, pd.SnapTypes)
            Assert.Equal("", ui.Message)
            ' The service is taken by reflection and kept in marks, so its geometry count can
            ' still be read after the Using block has disposed the digitizer.
            marks = GetType(PointDigitizer).GetField("_digservice", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(pd)
            Assert.Equal(1, marks.GeometryCount)
        End Using
        Assert.Equal({"100 100"}, picked)
        ' Leaving the Using block disposed the digitizer, which emptied the service.
        Assert.Equal(0, marks.GeometryCount)
    End Sub

    ''' <summary>
    ''' Each Click is a move, a down and an up. A double click raises Finished with the points so
    ''' far. A release right after it adds no point, since the second line starts at 400 400. Escape
    ''' raises Cancel once.
    ''' </summary>
    <Fact>
    Public Sub PolylineDigitizerFinishesOnDoubleClickAndCanDropTheLastPoint()
        Dim ec As AxEventControl = MapWithTwoPoints()
        Dim lines As New List(Of String), cancels As Integer
        Using ui As New UiHelper, pd As New PolylineDigitizer(ec)
            AddHandler pd.Finished, Sub() lines.Add(Text(pd.Polyline))
            AddHandler pd.Cancel, Sub() cancels += 1
            ' The first vertex snaps from 101,102 to point 1 at 100 100.
            Click(ec, 101, 102)
            Click(ec, 200, 200)
            Click(ec, 200, 300)
            ec.RaiseDblClick()
            ec.RaiseMouseUp(200, 300)
            ' The command ends the next line itself and drops the point the stretch line ran to.
            Click(ec, 400, 400)
            Click(ec, 500, 400)
            Click(ec, 500, 500)
            pd.EndDigitizeLine(True, True)
            ec.RaiseKeyUp(27)
            Assert.Equal("", ui.Message)
        End Using
        ' Finished was raised twice, once for each line, and each time Text read the current
        ' Polyline.
        Assert.Equal({"100 100, 200 200, 200 300", "400 400, 500 400"}, lines)
        Assert.Equal(1, cancels)
    End Sub

    ''' <summary>
    ''' A polyline handed in before digitizing does not appear in the result: its 0,0 point is
    ''' absent from the finished line.
    ''' </summary>
    <Fact>
    Public Sub PolylineDigitizerDrawsInPlaceOfAGivenLineAndKeepsTheCallersSnapTypes()
        Dim ec As AxEventControl = MapWithTwoPoints()
        Dim lines As New List(Of String), given As New PolylineGeometry
        given.Points.Add(New point With {.X = 0, .Y = 0})
        Using ui As New UiHelper, pd As New PolylineDigitizer(ec)
            AddHandler pd.Finished, Sub() lines.Add(Text(pd.Polyline))
            pd.SnapTypes = 1
            pd.Polyline = given
            Click(ec, 200, 200)
            Click(ec, 200, 300)
            ec.RaiseDblClick()
            ' This click after the finish raises no further Finished, as lines keeps one entry.
            Click(ec, 400, 400)
            Assert.Equal(1, pd.SnapTypes)
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal({"200 200, 200 300"}, lines)
    End Sub

    ''' <summary>
    ''' Backspace removes 50 50 and is not passed to KeyUp. A right-button press and release raises
    ''' Cancel.
    ''' </summary>
    <Fact>
    Public Sub PolylineDigitizerBackspaceTakesBackAPointAndOtherButtonsCancel()
        Dim ec As AxEventControl = MapWithTwoPoints()
        Dim keys As New List(Of Integer), cancels As Integer
        Using ui As New UiHelper, pd As New PolylineDigitizer(ec)
            AddHandler pd.KeyUp, Sub(k) keys.Add(k)
            AddHandler pd.Cancel, Sub() cancels += 1
            Click(ec, 10, 10)
            Click(ec, 50, 10)
            Click(ec, 50, 50)
            ec.RaiseKeyUp(8)
            ec.RaiseKeyUp(65)
            ec.RaiseMouseDown(60, 60, button:=2)
            ec.RaiseMouseUp(60, 60, button:=2)
            ' The line still holds the two points left after Backspace. Neither the right-button
            ' cancel nor this call took them away.
            pd.EndDigitizeLine(True, False)
            Assert.Equal("10 10, 50 10", Text(pd.Polyline))
            ' The move to 50,10 (window 50,590) lay in the left and bottom edge zones.
            Assert.Equal("-80 -60 720 540", Range(ec))
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal({65}, keys)
        Assert.Equal(1, cancels)
    End Sub

    ''' <summary>
    ''' The trace starts on point 2. Free clicks become vertices, a right-button press removes 250
    ''' 250, and a click on another network point finishes with both ids.
    ''' </summary>
    <Fact>
    Public Sub TraceDigitizerRunsFromOneNetworkPointToAnother()
        Dim ec As AxEventControl = MapWithTwoPoints(", (3, 'C', 'POINT(103 100 0)')")
        Dim result As String = ""
        Using ui As New UiHelper, td As New TraceDigitizer(ec)
            td.StartFeatureClass = "GNIS_Knutepunkt" : td.StartIDField = "ID"
            td.EndFeatureClass = "GNIS_Knutepunkt" : td.EndIDField = "ID"
            AddHandler td.Finished, Sub(line, fromId, toId) result = Text(line) & " from " & fromId & " to " & toId
            ' 299,102 snaps to point 2 at 300,100 and starts the trace.
            ec.RaiseMouseUp(299, 102)
            ' Into the right edge zone: the view pans right.
            ec.RaiseMouseMove(790, 200)
            Assert.Equal("80 0 880 600", Range(ec))
            ec.RaiseMouseMove(200, 200)
            ec.RaiseMouseUp(200, 200)
            ec.RaiseMouseUp(250, 250)
            ' The right button takes back the last point. Points 1 and 3 are both within the
            ' tolerance of the last click; 1 is nearer.
            ec.RaiseMouseDown(250, 250, button:=2)
            ' 101,99 lies about 1.4 from point 1 and about 2.2 from point 3, so point 1 ends the
            ' trace.
            ec.RaiseMouseUp(101, 99)
            Assert.Equal("", ui.Message)
        End Using
        ' The first vertex is point 2's location and the last is point 1's, and the removed 250
        ' 250 is gone.
        Assert.Equal("300 100, 200 200, 100 100 from 2 to 1", result)
    End Sub

    ''' <summary>
    ''' Status bar field 1 shows the progress. A second click on the start point is refused with a
    ''' message, and one Escape both cancels and stops all listening.
    ''' </summary>
    <Fact>
    Public Sub TraceDigitizerNeedsAStartPointAndADifferentEndPointAndStopsOnEscape()
        Dim ec As AxEventControl = MapWithTwoPoints()
        Dim finished As Integer, cancels As Integer
        Using ui As New UiHelper, td As New TraceDigitizer(ec)
            td.StartFeatureClass = "GNIS_Knutepunkt" : td.StartIDField = "ID"
            td.EndFeatureClass = "GNIS_Knutepunkt" : td.EndIDField = "ID"
            AddHandler td.Finished, Sub(line, fromId, toId) finished += 1
            AddHandler td.Cancel, Sub() cancels += 1
            ' A click off any network point starts nothing, and moves are ignored until started.
            ec.RaiseMouseUp(200, 200)
            ec.RaiseMouseMove(210, 210)
            Assert.Equal("", Gardeto.WinMap.Felles.gobjGeoApp.GetStatusBar(1))
            ec.RaiseMouseUp(101, 99)
            Assert.Equal("Fra punkt 1", Gardeto.WinMap.Felles.gobjGeoApp.GetStatusBar(1))
            ' 100,101 is also within 3 of point 1, the start point, so the trace does not finish.
            ec.RaiseMouseUp(100, 101)
            Assert.Equal("Fra- og tilpunkt kan ikke være samme punkt", Gardeto.WinMap.Felles.gobjGeoApp.GetStatusBar(1))
            ec.RaiseKeyUp(27)
            ' After Escape the digitizer no longer listens.
            ec.RaiseMouseUp(300, 100)
            ec.RaiseKeyUp(27)
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal(0, finished)
        Assert.Equal(1, cancels)
    End Sub

    ''' <summary>
    ''' Start and end feature classes differ here. A click on a network point of the start class
    ''' that is not an end feature becomes a snapped vertex, and the double click finishes with an
    ''' empty end id.
    ''' </summary>
    <Fact>
    Public Sub TraceDigitizerSnapsItsVerticesAndKeepsTheCallersSnapTypes()
        Dim ec As AxEventControl = MapWithTwoPoints()
        Dim result As String = ""
        Using ui As New UiHelper, td As New TraceDigitizer(ec)
            td.StartFeatureClass = "GNIS_Knutepunkt" : td.StartIDField = "ID"
            td.EndFeatureClass = "GNIS_Mastefeste" : td.EndIDField = "ID"
            td.SnapTypes = 1
            AddHandler td.Finished, Sub(line, fromId, toId) result = Text(line) & " from " & fromId & " to " & toId
            ' A click off any network point before the start is ignored, so the line begins at
            ' point 2.
            ec.RaiseMouseUp(200, 200)
            ec.RaiseMouseUp(299, 102)
            ' Point 1 is no end feature: the click snaps to it and becomes a vertex.
            ec.RaiseMouseUp(101, 102)
            ec.RaiseDblClick()
            Assert.Equal(1, td.SnapTypes)
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal("300 100, 100 100 from 2 to ", result)
    End Sub

    ''' <summary>The host with network points 1 (100,100), 2 (300,100) and morePoints shown in the map; the event control of its map view.</summary>
    Private Shared Function MapWithTwoPoints(Optional morePoints As String = "") As AxEventControl
        Dim h As New Host
        ' morePoints is appended to the VALUES list as it stands, so it must begin with a comma
        ' and a full row tuple.
        h.Sql("INSERT INTO GNIS_Knutepunkt (ID, Navn, Geometry) VALUES (1, 'A', 'POINT(100 100 0)'), (2, 'B', 'POINT(300 100 0)')" & morePoints)
        h.ShowInLegend("GNIS_Knutepunkt")
        ' Every call builds a new Host and returns an event control over the map view of its
        ' active window.
        Return New AxEventControl(h.App.ActiveWindow.MapView)
    End Function

    ''' <summary>The world range the map view shows: "xmin ymin xmax ymax".</summary>
    Private Shared Function Range(ec As AxEventControl) As String
        ' GetRange fills all six bounds, and the z values are read only to be dropped.
        Dim xmin, ymin, zmin, xmax, ymax, zmax As Double
        ec.MapView.GetRange(xmin, ymin, zmin, xmax, ymax, zmax)
        Return String.Join(" ", xmin, ymin, xmax, ymax)
    End Function

    ''' <summary>
    ''' Plays a user's click as move, down and up in that order, which the polyline tests use for
    ''' every vertex.
    ''' </summary>
    Private Shared Sub Click(ec As AxEventControl, x As Double, y As Double)
        ec.RaiseMouseMove(x, y)
        ec.RaiseMouseDown(x, y)
        ec.RaiseMouseUp(x, y)
    End Sub

    Private Shared Function Text(line As PolylineGeometry) As String
        Dim pts As New List(Of String)
        For i As Integer = 1 To line.Points.Count
            pts.Add(line.Points(i).X & " " & line.Points(i).Y)
        Next
        Return String.Join(", ", pts)
    End Function
End Class
