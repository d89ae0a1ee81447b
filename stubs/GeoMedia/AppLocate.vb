' Stand-in for GeoMedia (Intergraph.GeoMedia.PBasic, PClient): locating features at a map point and
' snapping a point to a geometry, by plane geometry on the stored feature geometries.
Imports System.Runtime.InteropServices
Namespace Intergraph.GeoMedia.PBasic

    ''' <summary>
    ''' Finds the features of a map view's legend entries that lie within PixelTolerance pixels of
    ''' a point (the map view converts pixels to world units).
    ''' </summary>
    <ProgId("GeoMedia.SmartLocateService")>
    Partial Public Class SmartLocateService

        Public Property PixelTolerance As Integer = 3

        ''' <summary>The locate tolerance in world units for the map view.</summary>
        Friend Function WorldTolerance(ByVal mapView As Global.Intergraph.GeoMedia.MapviewLib.GMMapView) As Double
            Dim x1, y1, z1, x2, y2, z2 As Double
            mapView.WindowToWorld(0, 0, x1, y1, z1)
            mapView.WindowToWorld(PixelTolerance, 0, x2, y2, z2)
            Return Math.Abs(x2 - x1)
        End Function

        ''' <summary>
        ''' Fills locatedObjects with a GeometryObject for each feature of the view's legend
        ''' entries (locatable, display entries included) whose geometry lies within the
        ''' tolerance of the point, nearest first, at most MaxNumOfObjects (0: all). Each object has
        ''' a recordset of its own, standing on its feature.
        ''' </summary>
        Public Sub Locate(ByVal pointGeometry As Object, ByVal mapView As Object, ByVal locatedObjects As Global.Intergraph.GeoMedia.PView.LocatedObjectsCollection)
            Dim view As Global.Intergraph.GeoMedia.MapviewLib.GMMapView = DirectCast(mapView, Global.Intergraph.GeoMedia.MapviewLib.GMMapView)
            Dim x, y As Double
            If TypeOf pointGeometry Is point Then
                x = DirectCast(pointGeometry, point).X : y = DirectCast(pointGeometry, point).Y
            Else
                x = DirectCast(pointGeometry, PointGeometry).Origin.X : y = DirectCast(pointGeometry, PointGeometry).Origin.Y
            End If
            Dim tolerance As Double = WorldTolerance(view)

            Dim found As New List(Of KeyValuePair(Of Double, Global.Intergraph.GeoMedia.PView.GeometryObject))
            If view.Legend IsNot Nothing Then
                For Each entry As Global.Intergraph.GeoMedia.PView.LegendEntry In view.Legend.LegendEntries.AllEntries()
                    If Not entry.Locatable Then Continue For
                    For Each f As Global.Intergraph.GeoMedia.PView.LegendFeature In entry.Features()
                        Dim d As Double = GeometryMath.Distance(f.Geometry, x, y)
                        If d <= tolerance Then
                            Dim obj As New Global.Intergraph.GeoMedia.PView.GeometryObject With {
                                .Recordset = DirectCast(entry.InputRecordset, Global.Intergraph.GeoMedia.GDO.GRecordset).CopyAt(f.Bookmark), .Bookmark = f.Bookmark, .Geometry = f.Geometry,
                                .GeometryFieldName = f.GeometryFieldName, .LegendEntry = entry}
                            found.Add(New KeyValuePair(Of Double, Global.Intergraph.GeoMedia.PView.GeometryObject)(d, obj))
                        End If
                    Next
                Next
            End If

            ' Stable sort: equal distances keep legend order.
            Dim ordered As List(Of KeyValuePair(Of Double, Global.Intergraph.GeoMedia.PView.GeometryObject)) = found.OrderBy(Function(k) k.Key).ToList()
            locatedObjects.Clear()
            For Each k As KeyValuePair(Of Double, Global.Intergraph.GeoMedia.PView.GeometryObject) In ordered
                If locatedObjects.MaxNumOfObjects > 0 AndAlso locatedObjects.Count >= locatedObjects.MaxNumOfObjects Then Exit For
                locatedObjects.Add(k.Value)
            Next
        End Sub

    End Class

End Namespace

Namespace Intergraph.GeoMedia.PClient

    ''' <summary>
    ''' Snaps a point to a geometry. Result snap types: 1 a vertex or point feature, 0 a point on
    ''' a line, 1004 a point on an area's edge. SnapTypes is kept as set; it does not filter.
    ''' </summary>
    <ProgId("GeoMedia.SnapService")>
    Partial Public Class SnapService

        Public Property SnapTypes As Integer
        Public Property SnapTolerance As Double

        ''' <summary>
        ''' Snaps to the nearest vertex within SnapTolerance, else to the nearest point of the
        ''' geometry when that is within SnapTolerance. False (outputs unchanged) otherwise.
        ''' </summary>
        Public Function SnapToGeometry(ByVal geometry As Object, ByVal point As Object, ByRef snapGeometry As Object, ByRef snapPoint As Global.Intergraph.GeoMedia.PBasic.point,
                                       ByRef snapType As Integer, ByRef snapDistance As Double, ByRef keypointIndex As Integer, ByRef keypointTotalIndex As Integer) As Boolean
            Return Snap(geometry, point, False, snapGeometry, snapPoint, snapType, snapDistance, keypointIndex, keypointTotalIndex)
        End Function

        ''' <summary>
        ''' Snaps to a located object (a GeometryObject, a LocatedObjectsCollection's first object,
        ''' or a geometry): to its nearest vertex within SnapTolerance, else to its nearest point.
        ''' locateTest gets the object snapped to.
        ''' </summary>
        Public Function SnapToLocatedObject(ByVal locatedObject As Object, ByVal point As Object, ByRef locateTest As Object, ByRef snapGeometry As Object, ByRef snapPoint As Global.Intergraph.GeoMedia.PBasic.point,
                                            ByRef snapType As Integer, ByRef snapDistance As Double, ByRef keypointIndex As Integer, ByRef keypointTotalIndex As Integer) As Boolean
            Dim located As Object = locatedObject
            If TypeOf located Is Global.Intergraph.GeoMedia.PView.LocatedObjectsCollection Then
                Dim c As Global.Intergraph.GeoMedia.PView.LocatedObjectsCollection = DirectCast(located, Global.Intergraph.GeoMedia.PView.LocatedObjectsCollection)
                If c.Count = 0 Then Return False
                located = c.Item(1)
            End If
            Dim geometry As Object = located
            If TypeOf located Is Global.Intergraph.GeoMedia.PView.GeometryObject Then geometry = DirectCast(located, Global.Intergraph.GeoMedia.PView.GeometryObject).Geometry
            If geometry Is Nothing Then Return False
            locateTest = located
            Return Snap(geometry, point, True, snapGeometry, snapPoint, snapType, snapDistance, keypointIndex, keypointTotalIndex)
        End Function

        Private Function Snap(ByVal geometry As Object, ByVal point As Object, ByVal anyDistance As Boolean, ByRef snapGeometry As Object, ByRef snapPoint As Global.Intergraph.GeoMedia.PBasic.point,
                              ByRef snapType As Integer, ByRef snapDistance As Double, ByRef keypointIndex As Integer, ByRef keypointTotalIndex As Integer) As Boolean
            Dim p As Global.Intergraph.GeoMedia.PBasic.point
            If TypeOf point Is Global.Intergraph.GeoMedia.PBasic.PointGeometry Then
                p = DirectCast(point, Global.Intergraph.GeoMedia.PBasic.PointGeometry).Origin
            Else
                p = DirectCast(point, Global.Intergraph.GeoMedia.PBasic.point)
            End If
            Dim r As Global.Intergraph.GeoMedia.PBasic.NearestResult = Global.Intergraph.GeoMedia.PBasic.GeometryMath.NearestPoint(geometry, p.X, p.Y, SnapTolerance)
            If r.VertexCount = 0 Then Return False
            If Not anyDistance AndAlso r.Distance > SnapTolerance Then Return False

            snapGeometry = geometry
            snapPoint = New Global.Intergraph.GeoMedia.PBasic.point With {.X = r.X, .Y = r.Y, .Z = r.Z}
            snapDistance = r.Distance
            keypointTotalIndex = r.VertexCount
            keypointIndex = r.VertexIndex
            If r.IsVertex Then
                snapType = 1
            ElseIf r.IsArea Then
                snapType = 1004
            Else
                snapType = 0
            End If
            Return True
        End Function

    End Class

End Namespace
