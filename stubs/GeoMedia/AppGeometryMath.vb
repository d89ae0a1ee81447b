' Stand-in for GeoMedia (Intergraph.GeoMedia.PBasic): plane geometry used by the locate, snap and
' map view stand-ins: distance from a point to a geometry, nearest point on it, and its range.
Namespace Intergraph.GeoMedia.PBasic

    ''' <summary>Result of NearestPoint: the point on the geometry and what it lies on.</summary>
    Partial Friend Class NearestResult
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public Distance As Double = Double.MaxValue
        ''' <summary>True when the point is a vertex (key point) of the geometry.</summary>
        Public IsVertex As Boolean
        ''' <summary>True when the geometry is an area.</summary>
        Public IsArea As Boolean
        ''' <summary>True when the geometry is a point geometry.</summary>
        Public IsPoint As Boolean
        ''' <summary>1-based index of the vertex among all vertices, 0 when not a vertex.</summary>
        Public VertexIndex As Integer
        Public VertexCount As Integer
    End Class

    Friend Module GeometryMath

        ''' <summary>The vertices of a geometry in order (areas not closed).</summary>
        Public Function Vertices(ByVal g As Object) As List(Of point)
            Dim list As New List(Of point)
            AddVertices(g, list)
            Return list
        End Function

        Private Sub AddVertices(ByVal g As Object, ByVal list As List(Of point))
            If TypeOf g Is point Then
                list.Add(DirectCast(g, point))
            ElseIf TypeOf g Is PointGeometry Then
                list.Add(DirectCast(g, PointGeometry).Origin)
            ElseIf TypeOf g Is OrientedPointGeometry Then
                list.Add(DirectCast(g, OrientedPointGeometry).Origin)
            ElseIf TypeOf g Is TextPointGeometry Then
                list.Add(DirectCast(g, TextPointGeometry).Origin)
            ElseIf TypeOf g Is LineGeometry Then
                list.Add(DirectCast(g, LineGeometry).Start)
                list.Add(DirectCast(g, LineGeometry).End)
            ElseIf TypeOf g Is ArcGeometry Then
                list.Add(DirectCast(g, ArcGeometry).StartPoint)
                list.Add(DirectCast(g, ArcGeometry).EndPoint)
            ElseIf TypeOf g Is PointsGeometry Then
                For Each p As point In DirectCast(g, PointsGeometry).Points
                    list.Add(p)
                Next
            ElseIf TypeOf g Is RectangleGeometry Then
                list.AddRange(RectangleCorners(DirectCast(g, RectangleGeometry)))
            ElseIf TypeOf g Is BoundaryGeometry Then
                AddVertices(DirectCast(g, BoundaryGeometry).Exterior, list)
                For Each h As Object In DirectCast(g, BoundaryGeometry).Holes
                    AddVertices(h, list)
                Next
            ElseIf TypeOf g Is GeometryList Then
                For Each part As Object In DirectCast(g, GeometryList)
                    AddVertices(part, list)
                Next
            End If
        End Sub

        Private Function RectangleCorners(ByVal r As RectangleGeometry) As List(Of point)
            ' Rotation in radians about the origin corner.
            Dim c As Double = Math.Cos(r.Rotation), s As Double = Math.Sin(r.Rotation)
            Dim list As New List(Of point)
            For Each wh As Double() In {New Double() {0, 0}, New Double() {r.Width, 0}, New Double() {r.Width, r.Height}, New Double() {0, r.Height}}
                list.Add(New point With {.X = r.Origin.X + wh(0) * c - wh(1) * s, .Y = r.Origin.Y + wh(0) * s + wh(1) * c, .Z = r.Origin.Z})
            Next
            Return list
        End Function

        ''' <summary>The straight segments of a geometry; area rings are closed. Arcs count as their chord.</summary>
        Public Function Segments(ByVal g As Object) As List(Of point())
            Dim list As New List(Of point())
            AddSegments(g, list)
            Return list
        End Function

        Private Sub AddSegments(ByVal g As Object, ByVal list As List(Of point()))
            If TypeOf g Is LineGeometry Then
                list.Add({DirectCast(g, LineGeometry).Start, DirectCast(g, LineGeometry).End})
            ElseIf TypeOf g Is ArcGeometry Then
                ' GeoMedia's ArcGeometry is a circular arc, but this stub uses only the straight
                ' chord between its two ends, so for a curved arc the nearest point, distance and
                ' area test all follow that chord rather than the arc.
                list.Add({DirectCast(g, ArcGeometry).StartPoint, DirectCast(g, ArcGeometry).EndPoint})
            ElseIf TypeOf g Is PolylineGeometry Then
                AddChain(Vertices(g), False, list)
            ElseIf TypeOf g Is PolygonGeometry OrElse TypeOf g Is RectangleGeometry Then
                AddChain(Vertices(g), True, list)
            ElseIf TypeOf g Is BoundaryGeometry Then
                AddSegments(DirectCast(g, BoundaryGeometry).Exterior, list)
                For Each h As Object In DirectCast(g, BoundaryGeometry).Holes
                    AddSegments(h, list)
                Next
            ElseIf TypeOf g Is GeometryList Then
                For Each part As Object In DirectCast(g, GeometryList)
                    AddSegments(part, list)
                Next
            End If
        End Sub

        Private Sub AddChain(ByVal pts As List(Of point), ByVal closed As Boolean, ByVal list As List(Of point()))
            For i As Integer = 0 To pts.Count - 2
                list.Add({pts(i), pts(i + 1)})
            Next
            If closed AndAlso pts.Count > 2 Then list.Add({pts(pts.Count - 1), pts(0)})
        End Sub

        Public Function IsPointType(ByVal g As Object) As Boolean
            Return TypeOf g Is point OrElse TypeOf g Is PointGeometry OrElse TypeOf g Is OrientedPointGeometry OrElse TypeOf g Is TextPointGeometry
        End Function

        Public Function IsAreaType(ByVal g As Object) As Boolean
            If TypeOf g Is PolygonGeometry OrElse TypeOf g Is RectangleGeometry OrElse TypeOf g Is BoundaryGeometry OrElse TypeOf g Is CompositePolygonGeometry Then Return True
            Return False
        End Function

        ''' <summary>True when (x, y) lies inside the area (even-odd rule over all its rings).</summary>
        Public Function Contains(ByVal g As Object, ByVal x As Double, ByVal y As Double) As Boolean
            Return IsAreaType(g) AndAlso InRings(Segments(g), x, y)
        End Function

        ''' <summary>Even-odd test of (x, y) against the rings' segments.</summary>
        Public Function InRings(ByVal rings As List(Of point()), ByVal x As Double, ByVal y As Double) As Boolean
            Dim inside As Boolean = False
            For Each s As point() In rings
                Dim a As point = s(0), b As point = s(1)
                If (a.Y > y) <> (b.Y > y) Then
                    Dim xi As Double = a.X + (y - a.Y) * (b.X - a.X) / (b.Y - a.Y)
                    If x < xi Then inside = Not inside
                End If
            Next
            Return inside
        End Function

        ''' <summary>The point of the geometry nearest to (x, y), preferring a vertex within vertexTolerance.</summary>
        Public Function NearestPoint(ByVal g As Object, ByVal x As Double, ByVal y As Double, ByVal vertexTolerance As Double) As NearestResult
            Dim r As New NearestResult
            r.IsArea = IsAreaType(g)
            r.IsPoint = IsPointType(g)
            Dim verts As List(Of point) = Vertices(g)
            r.VertexCount = verts.Count
            If verts.Count = 0 Then Return r

            ' Nearest vertex.
            Dim best As Integer = -1, bestd As Double = Double.MaxValue
            For i As Integer = 0 To verts.Count - 1
                Dim d As Double = Dist(verts(i).X, verts(i).Y, x, y)
                If d < bestd Then bestd = d : best = i
            Next
            If r.IsPoint OrElse bestd <= vertexTolerance Then
                r.X = verts(best).X : r.Y = verts(best).Y : r.Z = verts(best).Z
                r.Distance = bestd
                r.IsVertex = True
                r.VertexIndex = best + 1
                Return r
            End If

            ' Nearest point on a segment.
            Dim segs As List(Of point()) = Segments(g)
            r.X = verts(best).X : r.Y = verts(best).Y : r.Z = verts(best).Z
            r.Distance = bestd
            r.IsVertex = True
            r.VertexIndex = best + 1
            For Each s As point() In segs
                Dim px, py, pz As Double
                Dim d As Double = SegmentNearest(s(0), s(1), x, y, px, py, pz)
                If d < r.Distance Then
                    r.X = px : r.Y = py : r.Z = pz
                    r.Distance = d
                    r.IsVertex = False
                    r.VertexIndex = 0
                End If
            Next
            Return r
        End Function

        ''' <summary>Distance from (x, y) to the geometry; 0 inside an area.</summary>
        Public Function Distance(ByVal g As Object, ByVal x As Double, ByVal y As Double) As Double
            If Contains(g, x, y) Then Return 0
            Return NearestPoint(g, x, y, 0).Distance
        End Function

        ''' <summary>Extends the range with the geometry's vertices. False when it has none.</summary>
        Public Function ExtendRange(ByVal g As Object, ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double) As Boolean
            Dim verts As List(Of point) = Vertices(g)
            For Each p As point In verts
                If p.X < xmin Then xmin = p.X
                If p.Y < ymin Then ymin = p.Y
                If p.X > xmax Then xmax = p.X
                If p.Y > ymax Then ymax = p.Y
            Next
            Return verts.Count > 0
        End Function

        Public Function Dist(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
            Return Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1))
        End Function

        Private Function SegmentNearest(ByVal a As point, ByVal b As point, ByVal x As Double, ByVal y As Double, ByRef px As Double, ByRef py As Double, ByRef pz As Double) As Double
            Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
            Dim len2 As Double = dx * dx + dy * dy
            Dim t As Double = 0
            If len2 > 0 Then t = Math.Max(0, Math.Min(1, ((x - a.X) * dx + (y - a.Y) * dy) / len2))
            px = a.X + t * dx
            py = a.Y + t * dy
            pz = a.Z + t * (b.Z - a.Z)
            Return Dist(px, py, x, y)
        End Function

    End Module

End Namespace
