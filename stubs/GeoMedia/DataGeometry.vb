' Stand-in for GeoMedia (Intergraph.GeoMedia.PBasic, PRaster): geometry objects with real coordinates.
Imports System.Runtime.InteropServices
Imports System.Collections
Imports System.Globalization
Imports System.Text

Namespace Intergraph.GeoMedia.PBasic

    ''' <summary>A coordinate (X, Y, Z).</summary>
    <ProgId("GeoMedia.Point")>
    Partial Public Class point
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double

        Friend Function CopyPoint() As point
            Return New point With {.X = X, .Y = Y, .Z = Z}
        End Function

        Friend Sub SetFrom(ByVal other As point)
            X = other.X : Y = other.Y : Z = other.Z
        End Sub
    End Class

    ''' <summary>The class name the interop assemblies give the point coclass.</summary>
    Partial Public Class pointClass
        Inherits point
    End Class

    ''' <summary>A direction (I, J, K).</summary>
    <ProgId("GeoMedia.Vector")>
    Partial Public Class Vector
        Public Property I As Double
        Public Property J As Double
        Public Property K As Double
    End Class

    ''' <summary>Ordered coordinates of a line or area; Item is 1-based. Add stores a copy.</summary>
    <ProgId("GeoMedia.Points")>
    Partial Public Class Points
        Inherits GeoMedia.ItemList(Of point)

        ''' <summary>Adds a copy of the point, at the end or before the 1-based index.</summary>
        Public Sub Add(ByVal point As point, Optional ByVal index As Object = Nothing)
            Insert(point.CopyPoint(), index)
        End Sub
    End Class

    ''' <summary>Base of the geometries placed at an origin.</summary>
    Partial Public MustInherit Class OriginGeometry
        Private ReadOnly mOrigin As New point

        ''' <summary>The live origin: setting its X/Y/Z changes the geometry. Assigning copies the coordinates.</summary>
        Public Property Origin As point
            Get
                Return mOrigin
            End Get
            Set(ByVal value As point)
                mOrigin.SetFrom(value)
            End Set
        End Property
    End Class

    ''' <summary>A point feature's geometry.</summary>
    <ProgId("GeoMedia.PointGeometry")>
    Partial Public Class PointGeometry
        Inherits OriginGeometry

        Public ReadOnly Property Type As String
            Get
                Return "PointGeometry"
            End Get
        End Property
    End Class

    <ProgId("GeoMedia.OrientedPointGeometry")>
    Partial Public Class OrientedPointGeometry
        Inherits OriginGeometry

        Private ReadOnly mOrientation As New Vector With {.I = 1}

        Public Property Orientation As Vector
            Get
                Return mOrientation
            End Get
            Set(ByVal value As Vector)
                mOrientation.I = value.I : mOrientation.J = value.J : mOrientation.K = value.K
            End Set
        End Property

        Public ReadOnly Property Type As String
            Get
                Return "OrientedPointGeometry"
            End Get
        End Property
    End Class

    <ProgId("GeoMedia.TextPointGeometry")>
    Partial Public Class TextPointGeometry
        Inherits OriginGeometry

        Public Property Text As String = ""
        Public Property Rotation As Double

        Public ReadOnly Property Type As String
            Get
                Return "TextPointGeometry"
            End Get
        End Property
    End Class

    <ProgId("GeoMedia.LineGeometry")>
    Partial Public Class LineGeometry
        Private ReadOnly mStart As New point
        Private ReadOnly mEnd As New point

        Public Property Start As point
            Get
                Return mStart
            End Get
            Set(ByVal value As point)
                mStart.SetFrom(value)
            End Set
        End Property

        Public Property [End] As point
            Get
                Return mEnd
            End Get
            Set(ByVal value As point)
                mEnd.SetFrom(value)
            End Set
        End Property

        Public ReadOnly Property Type As String
            Get
                Return "LineGeometry"
            End Get
        End Property
    End Class

    ''' <summary>Base of the geometries made of a list of coordinates.</summary>
    Partial Public MustInherit Class PointsGeometry
        Public ReadOnly Property Points As New Points
    End Class

    <ProgId("GeoMedia.PolylineGeometry")>
    Partial Public Class PolylineGeometry
        Inherits PointsGeometry

        Public ReadOnly Property Type As String
            Get
                Return "PolylineGeometry"
            End Get
        End Property
    End Class

    <ProgId("GeoMedia.PolygonGeometry")>
    Partial Public Class PolygonGeometry
        Inherits PointsGeometry

        Public ReadOnly Property Type As String
            Get
                Return "PolygonGeometry"
            End Get
        End Property
    End Class

    ''' <summary>Origin is the lower left corner (before rotation).</summary>
    <ProgId("GeoMedia.RectangleGeometry")>
    Partial Public Class RectangleGeometry
        Inherits OriginGeometry

        Public Property Width As Double
        Public Property Height As Double
        Public Property Rotation As Double

        Public ReadOnly Property Type As String
            Get
                Return "RectangleGeometry"
            End Get
        End Property
    End Class

    <ProgId("GeoMedia.ArcGeometry")>
    Partial Public Class ArcGeometry
        Private ReadOnly mStart As New point
        Private ReadOnly mEnd As New point

        Public Property StartPoint As point
            Get
                Return mStart
            End Get
            Set(ByVal value As point)
                mStart.SetFrom(value)
            End Set
        End Property

        Public Property EndPoint As point
            Get
                Return mEnd
            End Get
            Set(ByVal value As point)
                mEnd.SetFrom(value)
            End Set
        End Property

        Public Property Radius As Double

        Public ReadOnly Property Type As String
            Get
                Return "ArcGeometry"
            End Get
        End Property
    End Class

    ''' <summary>Shared base of the geometry containers (1-based Item, Add, Count).</summary>
    Partial Public MustInherit Class GeometryList
        Inherits GeoMedia.ItemList(Of Object)

        ''' <summary>Adds the geometry at the end or before the 1-based index.</summary>
        Public Sub Add(ByVal geometry As Object, Optional ByVal index As Object = Nothing)
            Insert(geometry, index)
        End Sub
    End Class

    <ProgId("GeoMedia.CompositePolylineGeometry")>
    Partial Public Class CompositePolylineGeometry
        Inherits GeometryList

        Public ReadOnly Property Type As String
            Get
                Return "CompositePolylineGeometry"
            End Get
        End Property
    End Class

    <ProgId("GeoMedia.CompositePolygonGeometry")>
    Partial Public Class CompositePolygonGeometry
        Inherits GeometryList

        Public ReadOnly Property Type As String
            Get
                Return "CompositePolygonGeometry"
            End Get
        End Property
    End Class

    <ProgId("GeoMedia.GeometryCollection")>
    Partial Public Class GeometryCollection
        Inherits GeometryList

        Public ReadOnly Property Type As String
            Get
                Return "GeometryCollection"
            End Get
        End Property
    End Class

    ''' <summary>An area with holes: Exterior is an area geometry, Holes a collection of them.</summary>
    <ProgId("GeoMedia.BoundaryGeometry")>
    Partial Public Class BoundaryGeometry
        Public Property Exterior As Object

        Private ReadOnly mHoles As New GeometryCollection

        Public ReadOnly Property Holes As GeometryCollection
            Get
                Return mHoles
            End Get
        End Property

        Public ReadOnly Property Type As String
            Get
                Return "BoundaryGeometry"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The text format the stand-in stores geometry in (one column of TEXT):
    '''   POINT(x y z)                       ORIENTEDPOINT(x y z; i j k)
    '''   TEXTPOINT(x y z; rotation; "text") LINE(x y z, x y z)
    '''   POLYLINE(x y z, x y z, ...)        POLYGON(x y z, ...)
    '''   RECTANGLE(x y z; width height rotation)  ARC(x y z, x y z; radius)
    '''   COMPOSITEPOLYLINE(geom, geom, ...) COMPOSITEPOLYGON(geom, ...) COLLECTION(geom, ...)
    '''   BOUNDARY(exterior; hole, hole, ...)
    ''' Numbers use "." and round-trip exactly; a quote inside text is doubled.
    ''' </summary>
    Friend NotInheritable Class GeometryText

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Writes the geometry in the text form the summary above shows; the read-back parser is
        ''' Read.
        ''' </summary>
        Public Shared Function Write(ByVal geometry As Object) As String
            Dim sb As New StringBuilder
            WriteGeometry(sb, geometry)
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Parses exactly one geometry. Only whitespace may follow it, so "POINT(1 2 3) x" throws a
        ''' FormatException at the position of the x.
        ''' </summary>
        Public Shared Function Read(ByVal text As String) As Object
            Dim pos As Integer = 0
            Dim g As Object = ReadGeometry(text, pos)
            SkipSpace(text, pos)
            If pos <> text.Length Then Throw New FormatException("Unexpected text after geometry at " & pos & ": " & text)
            Return g
        End Function

        ''' <summary>
        ''' The "R" format with the invariant culture makes each number parse back to the same
        ''' Double, whatever the thread culture is.
        ''' </summary>
        Private Shared Function Num(ByVal d As Double) As String
            Return d.ToString("R", CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Coord(ByVal p As point) As String
            Return Num(p.X) & " " & Num(p.Y) & " " & Num(p.Z)
        End Function

        Private Shared Function CoordList(ByVal pts As Points) As String
            Dim parts As New List(Of String)
            For Each p As point In pts
                parts.Add(Coord(p))
            Next
            Return String.Join(", ", parts)
        End Function

        Private Shared Sub WriteList(ByVal sb As StringBuilder, ByVal name As String, ByVal items As IEnumerable)
            sb.Append(name).Append("(")
            Dim first As Boolean = True
            For Each g As Object In items
                If Not first Then sb.Append(", ")
                WriteGeometry(sb, g)
                first = False
            Next
            sb.Append(")")
        End Sub

        Private Shared Sub WriteGeometry(ByVal sb As StringBuilder, ByVal g As Object)
            If TypeOf g Is PointGeometry Then
                sb.Append("POINT(").Append(Coord(DirectCast(g, PointGeometry).Origin)).Append(")")
            ElseIf TypeOf g Is point Then
                ' A bare point is also written as POINT, so reading it back gives a PointGeometry
                ' rather than a point.
                sb.Append("POINT(").Append(Coord(DirectCast(g, point))).Append(")")
            ElseIf TypeOf g Is OrientedPointGeometry Then
                Dim o As OrientedPointGeometry = DirectCast(g, OrientedPointGeometry)
                sb.Append("ORIENTEDPOINT(").Append(Coord(o.Origin)).Append("; ")
                sb.Append(Num(o.Orientation.I)).Append(" ").Append(Num(o.Orientation.J)).Append(" ").Append(Num(o.Orientation.K)).Append(")")
            ElseIf TypeOf g Is TextPointGeometry Then
                Dim t As TextPointGeometry = DirectCast(g, TextPointGeometry)
                sb.Append("TEXTPOINT(").Append(Coord(t.Origin)).Append("; ").Append(Num(t.Rotation)).Append("; """)
                ' A Nothing text is written as an empty string. Inner quotes are doubled, so the
                ' text a"b is stored as "a""b".
                sb.Append(If(t.Text, "").Replace("""", """""")).Append(""")")
            ElseIf TypeOf g Is LineGeometry Then
                Dim l As LineGeometry = DirectCast(g, LineGeometry)
                sb.Append("LINE(").Append(Coord(l.Start)).Append(", ").Append(Coord(l.End)).Append(")")
            ElseIf TypeOf g Is PolylineGeometry Then
                sb.Append("POLYLINE(").Append(CoordList(DirectCast(g, PolylineGeometry).Points)).Append(")")
            ElseIf TypeOf g Is PolygonGeometry Then
                sb.Append("POLYGON(").Append(CoordList(DirectCast(g, PolygonGeometry).Points)).Append(")")
            ElseIf TypeOf g Is RectangleGeometry Then
                Dim r As RectangleGeometry = DirectCast(g, RectangleGeometry)
                sb.Append("RECTANGLE(").Append(Coord(r.Origin)).Append("; ")
                sb.Append(Num(r.Width)).Append(" ").Append(Num(r.Height)).Append(" ").Append(Num(r.Rotation)).Append(")")
            ElseIf TypeOf g Is ArcGeometry Then
                Dim a As ArcGeometry = DirectCast(g, ArcGeometry)
                sb.Append("ARC(").Append(Coord(a.StartPoint)).Append(", ").Append(Coord(a.EndPoint)).Append("; ").Append(Num(a.Radius)).Append(")")
            ElseIf TypeOf g Is CompositePolylineGeometry Then
                WriteList(sb, "COMPOSITEPOLYLINE", DirectCast(g, IEnumerable))
            ElseIf TypeOf g Is CompositePolygonGeometry Then
                WriteList(sb, "COMPOSITEPOLYGON", DirectCast(g, IEnumerable))
            ElseIf TypeOf g Is GeometryCollection Then
                WriteList(sb, "COLLECTION", DirectCast(g, IEnumerable))
            ElseIf TypeOf g Is BoundaryGeometry Then
                Dim b As BoundaryGeometry = DirectCast(g, BoundaryGeometry)
                sb.Append("BOUNDARY(")
                ' BOUNDARY has no check of its own for the exterior. A Nothing exterior reaches
                ' the Nothing branch below and throws ArgumentNullException.
                WriteGeometry(sb, b.Exterior)
                If b.Holes.Count > 0 Then
                    sb.Append("; ")
                    Dim first As Boolean = True
                    For Each h As Object In b.Holes
                        If Not first Then sb.Append(", ")
                        WriteGeometry(sb, h)
                        first = False
                    Next
                End If
                sb.Append(")")
            ElseIf g Is Nothing Then
                ' TypeOf is False for Nothing, so Nothing gets past every case above and lands
                ' here. Any other type without a case, such as RasterGeometry, throws
                ' ArgumentException below.
                Throw New ArgumentNullException("geometry")
            Else
                Throw New ArgumentException("Not a geometry: " & g.GetType().FullName)
            End If
        End Sub

        ' ---- reading ----

        Private Shared Sub SkipSpace(ByVal s As String, ByRef pos As Integer)
            While pos < s.Length AndAlso Char.IsWhiteSpace(s(pos))
                pos += 1
            End While
        End Sub

        Private Shared Sub Expect(ByVal s As String, ByRef pos As Integer, ByVal c As Char)
            SkipSpace(s, pos)
            If pos >= s.Length OrElse s(pos) <> c Then Throw New FormatException("Expected '" & c & "' at " & pos & ": " & s)
            pos += 1
        End Sub

        Private Shared Function Peek(ByVal s As String, ByRef pos As Integer) As Char
            SkipSpace(s, pos)
            If pos >= s.Length Then Return ChrW(0)
            Return s(pos)
        End Function

        ''' <summary>
        ''' A number token ends at whitespace or at any of , ; ( ). A missing number leaves an empty
        ''' token, which Double.Parse rejects with a FormatException; for example, "POINT(1 2)"
        ''' fails when the Z value is read.
        ''' </summary>
        Private Shared Function ReadNumber(ByVal s As String, ByRef pos As Integer) As Double
            SkipSpace(s, pos)
            Dim start As Integer = pos
            While pos < s.Length AndAlso Not Char.IsWhiteSpace(s(pos)) AndAlso ",;()".IndexOf(s(pos)) < 0
                pos += 1
            End While
            Return Double.Parse(s.Substring(start, pos - start), NumberStyles.Float, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ReadCoord(ByVal s As String, ByRef pos As Integer) As point
            Dim p As New point
            p.X = ReadNumber(s, pos)
            p.Y = ReadNumber(s, pos)
            p.Z = ReadNumber(s, pos)
            Return p
        End Function

        Private Shared Sub ReadCoordList(ByVal s As String, ByRef pos As Integer, ByVal pts As Points)
            ' An immediate ")" gives an empty list, so "POLYLINE()" reads as a polyline with no
            ' points. At the end of the text Peek returns ChrW(0), which ends the loop after the
            ' first coordinate.
            If Peek(s, pos) = ")"c Then Return
            Do
                pts.Add(ReadCoord(s, pos))
                If Peek(s, pos) <> ","c Then Exit Do
                pos += 1
            Loop
        End Sub

        Private Shared Sub ReadGeometryList(ByVal s As String, ByRef pos As Integer, ByVal target As GeometryList)
            If Peek(s, pos) = ")"c Then Return
            Do
                target.Add(ReadGeometry(s, pos))
                If Peek(s, pos) <> ","c Then Exit Do
                pos += 1
            Loop
        End Sub

        ''' <summary>
        ''' The type name is the run of letters before "(" and is upper-cased, so "point(1 2 3)" is
        ''' accepted. An empty name falls through to the unknown-type error.
        ''' </summary>
        Private Shared Function ReadGeometry(ByVal s As String, ByRef pos As Integer) As Object
            SkipSpace(s, pos)
            Dim start As Integer = pos
            While pos < s.Length AndAlso Char.IsLetter(s(pos))
                pos += 1
            End While
            Dim name As String = s.Substring(start, pos - start).ToUpperInvariant()
            Expect(s, pos, "("c)
            Dim result As Object
            Select Case name
                Case "POINT"
                    Dim g As New PointGeometry
                    g.Origin = ReadCoord(s, pos)
                    result = g
                Case "ORIENTEDPOINT"
                    Dim g As New OrientedPointGeometry
                    g.Origin = ReadCoord(s, pos)
                    Expect(s, pos, ";"c)
                    g.Orientation.I = ReadNumber(s, pos)
                    g.Orientation.J = ReadNumber(s, pos)
                    g.Orientation.K = ReadNumber(s, pos)
                    result = g
                Case "TEXTPOINT"
                    Dim g As New TextPointGeometry
                    g.Origin = ReadCoord(s, pos)
                    Expect(s, pos, ";"c)
                    g.Rotation = ReadNumber(s, pos)
                    Expect(s, pos, ";"c)
                    Expect(s, pos, """"c)
                    Dim sb As New StringBuilder
                    Do
                        If pos >= s.Length Then Throw New FormatException("Unterminated text: " & s)
                        If s(pos) = """"c Then
                            If pos + 1 < s.Length AndAlso s(pos + 1) = """"c Then
                                sb.Append(""""c)
                                pos += 2
                            Else
                                pos += 1
                                Exit Do
                            End If
                        Else
                            sb.Append(s(pos))
                            pos += 1
                        End If
                    Loop
                    g.Text = sb.ToString()
                    result = g
                Case "LINE"
                    Dim g As New LineGeometry
                    g.Start = ReadCoord(s, pos)
                    Expect(s, pos, ","c)
                    g.End = ReadCoord(s, pos)
                    result = g
                Case "POLYLINE"
                    Dim g As New PolylineGeometry
                    ReadCoordList(s, pos, g.Points)
                    result = g
                Case "POLYGON"
                    Dim g As New PolygonGeometry
                    ReadCoordList(s, pos, g.Points)
                    result = g
                Case "RECTANGLE"
                    Dim g As New RectangleGeometry
                    g.Origin = ReadCoord(s, pos)
                    Expect(s, pos, ";"c)
                    g.Width = ReadNumber(s, pos)
                    g.Height = ReadNumber(s, pos)
                    g.Rotation = ReadNumber(s, pos)
                    result = g
                Case "ARC"
                    Dim g As New ArcGeometry
                    g.StartPoint = ReadCoord(s, pos)
                    Expect(s, pos, ","c)
                    g.EndPoint = ReadCoord(s, pos)
                    Expect(s, pos, ";"c)
                    g.Radius = ReadNumber(s, pos)
                    result = g
                Case "COMPOSITEPOLYLINE"
                    Dim g As New CompositePolylineGeometry
                    ReadGeometryList(s, pos, g)
                    result = g
                Case "COMPOSITEPOLYGON"
                    Dim g As New CompositePolygonGeometry
                    ReadGeometryList(s, pos, g)
                    result = g
                Case "COLLECTION"
                    Dim g As New GeometryCollection
                    ReadGeometryList(s, pos, g)
                    result = g
                Case "BOUNDARY"
                    Dim g As New BoundaryGeometry
                    g.Exterior = ReadGeometry(s, pos)
                    ' Holes are read only after a ";". This matches Write, which leaves out "; "
                    ' when there are no holes.
                    If Peek(s, pos) = ";"c Then
                        pos += 1
                        ReadGeometryList(s, pos, g.Holes)
                    End If
                    result = g
                Case Else
                    Throw New FormatException("Unknown geometry type '" & name & "': " & s)
            End Select
            Expect(s, pos, ")"c)
            Return result
        End Function

    End Class

End Namespace

Namespace Intergraph.GeoMedia.PRaster

    ''' <summary>An image geometry; the stand-in has no raster data, only the type.</summary>
    Partial Public Class RasterGeometry
        Public ReadOnly Property Type As String
            Get
                Return "RasterGeometry"
            End Get
        End Property
    End Class

End Namespace
