Imports Intergraph.GeoMedia.PBasic

' Job 39: SnapWrap as a command uses it on the map view (snap tolerance 3 pixels = 3 world units).
Public Class SnapWrapTests

    <Fact>
    Public Sub SnapsToAGeometryALocatedObjectAndWhatLiesUnderThePoint()
        Dim h As New Host
        h.Sql("INSERT INTO GNIS_Knutepunkt (ID, Geometry) VALUES (1, 'POINT(100 100 0)')")
        h.Sql("INSERT INTO GNIS_Trase (ID, Geometry) VALUES (1, 'POLYLINE(0 300 0, 400 300 0)')")
        h.ShowInLegend("GNIS_Knutepunkt")
        h.ShowInLegend("GNIS_Trase")
        Dim view = h.App.ActiveWindow.MapView
        Dim area As New PolygonGeometry
        area.Points.Add(Pt(500, 100)) : area.Points.Add(Pt(700, 100))
        area.Points.Add(Pt(700, 250)) : area.Points.Add(Pt(500, 250))
        Using ui As New UiHelper
            ' Each snap result is read back through Result as X, Y, snapType and the view's
            ' MousePointer in one string.
            Dim snap As New SnapWrap With {.MapView = view, .SnapTypes = 39, .UpdateMapViewMousePointer = True}
            ' A given geometry: only within the tolerance; the pointer is left as it is.
            Assert.True(snap.SnapToGeometry(area, Pt(550, 102)))
            Assert.Equal("550 100 1004 0", Result(snap, view))
            Assert.False(snap.SnapToGeometry(area, Pt(550, 120)))
            ' A located object: at any distance; the pointer shows the kind of snap.
            Assert.True(snap.SnapToLocatedObject(New Intergraph.GeoMedia.PView.GeometryObject With {.Geometry = area}, Pt(600, 120)))
            ' (600, 120) is 20 units from the same edge, beyond the tolerance, yet the located
            ' object still snaps to (600, 100).
            Assert.Equal("600 100 1004 173", Result(snap, view))
            ' Whatever lies under the point.
            Assert.True(snap.SnapToObjects(Pt(101, 98)))
            ' (101, 98) is within 3 units of the point at (100, 100) and snaps to it; (200, 302)
            ' snaps onto the trace at y = 300 with a different snapType.
            Assert.Equal("100 100 1 168", Result(snap, view))
            Assert.True(snap.SnapToObjects(Pt(200, 302)))
            Assert.Equal("200 300 0 167", Result(snap, view))
            ' (200, 200) is 100 units from both features; a failed snap sets snapType to -1 and
            ' gives the view a different pointer.
            Assert.False(snap.SnapToObjects(Pt(200, 200)))
            Assert.Equal(-1, snap.snapType)
            Assert.Equal(106, view.MousePointer)
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub SeveralObjectsUnderThePointAreLeftToTheUser()
        Dim h As New Host
        h.Sql("INSERT INTO GNIS_Knutepunkt (ID, Geometry) VALUES (1, 'POINT(100 100 0)'), (2, 'POINT(102 100 0)')")
        h.ShowInLegend("GNIS_Knutepunkt")
        Dim snap As New SnapWrap With {.MapView = h.App.ActiveWindow.MapView}
        ' The user picks the second object in the list, nearest first.
        Dim pick = GetType(SnapWrap).GetField("mPickQuick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(snap)
        ' mPickQuick is private and read through reflection. From (101.5, 100) the point at 102 is
        ' 0.5 away and the one at 100 is 1.5 away, so nearest first puts 102 first, and PickIndex
        ' 2 chooses (100, 100).
        pick.PickIndex = 2
        Using ui As New UiHelper
            Assert.True(snap.SnapToObjects(Pt(101.5, 100)))
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal(100.0, snap.snapPoint.X)
    End Sub

    <Fact>
    Public Sub TheNotMovedTimerShowsTheRestingPointerOnce()
        Dim h As New Host
        Dim view = h.App.ActiveWindow.MapView
        ' The timer is created here; StopTimer is checked to disable it, then it is turned on
        ' again and left to fire.
        Dim snap As New SnapWrap With {.MapView = view, .TimerControl = New Timer With {.Interval = 10}}
        snap.TimerControl.Enabled = True
        snap.StopTimer()
        Assert.False(snap.TimerControl.Enabled)
        snap.TimerControl.Enabled = True
        Using ui As New UiHelper
            Dim until = Now.AddSeconds(10)
            ' DoEvents pumps the message loop so the Windows Forms timer can tick; the ten-second
            ' limit ends the loop if the timer never turns itself off.
            While snap.TimerControl.Enabled AndAlso Now < until
                Application.DoEvents()
            End While
            Assert.Equal("", ui.Message)
        End Using
        ' The timer has turned itself off and left the view's pointer at 146.
        Assert.False(snap.TimerControl.Enabled)
        Assert.Equal(146, view.MousePointer)
    End Sub

    Private Shared Function Pt(x As Double, y As Double) As point
        Return New point With {.X = x, .Y = y}
    End Function

    ''' <summary>
    ''' The four values are joined with spaces so one assertion checks them all; whole doubles print
    ''' without decimals, e.g. 550, not 550.0.
    ''' </summary>
    Private Shared Function Result(snap As SnapWrap, view As Intergraph.GeoMedia.MapviewLib.GMMapView) As String
        Return snap.snapPoint.X & " " & snap.snapPoint.Y & " " & snap.snapType & " " & view.MousePointer
    End Function
End Class
