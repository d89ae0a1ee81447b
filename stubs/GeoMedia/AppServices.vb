' Stand-in for GeoMedia (Intergraph.GeoMedia.PClient, GMService, PCSS, PLSS): the digitize and edit
' services that hold the geometries drawn on a map view, auto-pan, the metadata service, the
' pick dialog, and the document's coordinate system manager and library connections.
Imports System.Runtime.InteropServices
Namespace Intergraph.GeoMedia.PClient

    ''' <summary>Base of the services that hold geometries for a map view.</summary>
    Partial Public MustInherit Class GeometryServiceBase

        Protected ReadOnly mGeometries As New List(Of Object)

        Public Property MapView As Object

        Public ReadOnly Property GeometryCount As Integer
            Get
                Return mGeometries.Count
            End Get
        End Property

        ''' <summary>1-based.</summary>
        Public Function GetGeometry(ByVal index As Integer) As Object
            Return mGeometries(index - 1)
        End Function

        Public Overridable Sub RemoveAllGeometries()
            mGeometries.Clear()
        End Sub

    End Class

    ''' <summary>
    ''' Holds the geometries being digitized. AppendPoint adds a vertex to the last geometry,
    ''' RemoveLastPoint takes it away, DynamicPoint moves a point geometry's marker.
    ''' </summary>
    Partial Public Class GeometryDigitizeService
        Inherits GeometryServiceBase

        Public Sub AppendGeometry(ByVal geometry As Object, Optional ByVal style As Object = Nothing, Optional ByVal dynamicStyle As Object = Nothing, Optional ByVal dynamic As Object = Nothing)
            mGeometries.Add(geometry)
        End Sub

        Public Sub AppendPoint(ByVal point As Global.Intergraph.GeoMedia.PBasic.point)
            Dim pts As Global.Intergraph.GeoMedia.PBasic.Points = LastPoints()
            If pts IsNot Nothing Then pts.Add(point)
        End Sub

        Public Sub RemoveLastPoint()
            Dim pts As Global.Intergraph.GeoMedia.PBasic.Points = LastPoints()
            If pts IsNot Nothing AndAlso pts.Count > 0 Then pts.Remove(pts.Count)
        End Sub

        ''' <summary>The cursor position: a point geometry being digitized moves there.</summary>
        Public Sub DynamicPoint(ByVal point As Global.Intergraph.GeoMedia.PBasic.point)
            If mGeometries.Count = 0 Then Return
            Dim pg As Global.Intergraph.GeoMedia.PBasic.PointGeometry = TryCast(mGeometries(mGeometries.Count - 1), Global.Intergraph.GeoMedia.PBasic.PointGeometry)
            If pg IsNot Nothing Then pg.Origin = point
        End Sub

        Private Function LastPoints() As Global.Intergraph.GeoMedia.PBasic.Points
            If mGeometries.Count = 0 Then Return Nothing
            Dim g As Global.Intergraph.GeoMedia.PBasic.PointsGeometry = TryCast(mGeometries(mGeometries.Count - 1), Global.Intergraph.GeoMedia.PBasic.PointsGeometry)
            If g Is Nothing Then Return Nothing
            Return g.Points
        End Function

    End Class

    ''' <summary>The class name the interop assemblies give the digitize service coclass.</summary>
    Partial Public Class GeometryDigitizeServiceClass
        Inherits GeometryDigitizeService
    End Class

    ''' <summary>Holds the geometries drawn (with their styles) on a map view.</summary>
    <ProgId("GeoMedia.GeometryEditService")>
    Partial Public Class GeometryEditService
        Inherits GeometryServiceBase

        Private ReadOnly mStyles As New List(Of Object)

        ''' <summary>The style the geometry at the 1-based index was drawn with.</summary>
        Public Function GetStyle(ByVal index As Integer) As Object
            Return mStyles(index - 1)
        End Function

        Public Sub AppendGeometry(ByVal geometry As Object, Optional ByVal style As Object = Nothing, Optional ByVal index As Object = Nothing)
            mGeometries.Add(geometry)
            mStyles.Add(style)
        End Sub

        ''' <summary>Removes by 1-based index, or the given geometry object (its last occurrence).</summary>
        Public Sub RemoveGeometry(ByVal indexOrGeometry As Object)
            Dim i As Integer
            If TypeOf indexOrGeometry Is Integer OrElse TypeOf indexOrGeometry Is Short OrElse TypeOf indexOrGeometry Is Long Then
                i = CInt(indexOrGeometry) - 1
                If i < 0 OrElse i >= mGeometries.Count Then Throw New ArgumentOutOfRangeException("indexOrGeometry", "Invalid geometry index " & CInt(indexOrGeometry) & ".")
            Else
                i = mGeometries.LastIndexOf(indexOrGeometry)
                If i < 0 Then Throw New ArgumentException("The geometry is not in the service.")
            End If
            mGeometries.RemoveAt(i)
            mStyles.RemoveAt(i)
        End Sub

        Public Overrides Sub RemoveAllGeometries()
            MyBase.RemoveAllGeometries()
            mStyles.Clear()
        End Sub

    End Class

End Namespace

Namespace Intergraph.GeoMedia.GMService

    ''' <summary>
    ''' Pans the map view when a window position lies in the zone along its edge
    ''' (AutoPanZoneSize: fraction of the window). The view moves by the zone's share of its range.
    ''' </summary>
    <ProgId("GMService.AutoPanService")>
    Partial Public Class AutoPanService

        Public Property MapView As Object
        Public Property AutomaticStepSizeMode As Boolean
        Public Property AutoPanZoneSize As Double = 0.1

        Public Sub AutoPan(ByVal windowX As Integer, ByVal windowY As Integer)
            Dim view As Global.Intergraph.GeoMedia.MapviewLib.GMMapView = TryCast(MapView, Global.Intergraph.GeoMedia.MapviewLib.GMMapView)
            If view Is Nothing OrElse AutoPanZoneSize <= 0 Then Return
            Dim xmin, ymin, zmin, xmax, ymax, zmax As Double
            view.GetRange(xmin, ymin, zmin, xmax, ymax, zmax)
            Dim zoneX As Double = AutoPanZoneSize * view.Width, zoneY As Double = AutoPanZoneSize * view.Height
            Dim dx As Double = 0, dy As Double = 0
            If windowX < zoneX Then dx = -AutoPanZoneSize * (xmax - xmin)
            If windowX > view.Width - zoneX Then dx = AutoPanZoneSize * (xmax - xmin)
            ' Window y runs downwards.
            If windowY < zoneY Then dy = AutoPanZoneSize * (ymax - ymin)
            If windowY > view.Height - zoneY Then dy = -AutoPanZoneSize * (ymax - ymin)
            If dx <> 0 OrElse dy <> 0 Then view.Pan(dx, dy)
        End Sub

    End Class

    ''' <summary>
    ''' Reads metadata of a connection. A new service takes DefaultConnection (the host's
    ''' setting, Nothing unless set).
    ''' </summary>
    <ProgId("GMService.MetadataService")>
    Partial Public Class MetadataService

        Public Shared Property DefaultConnection As Global.Intergraph.GeoMedia.PClient.Connection

        Public Property Connection As Global.Intergraph.GeoMedia.PClient.Connection = DefaultConnection

    End Class

    ''' <summary>The dialog that lets the user pick one of several located objects.</summary>
    <ProgId("GMService.PickQuickDialog")>
    Partial Public Class PickQuickDialog

        ''' <summary>The 1-based place of the object the user picks (the test plays the user).</summary>
        Public Property PickIndex As Integer = 1

        ''' <summary>Shows the located objects and returns the one the user picks.</summary>
        Public Function PickObject(ByVal locatedObjects As Global.Intergraph.GeoMedia.PView.LocatedObjectsCollection) As Object
            Return locatedObjects.Item(PickIndex)
        End Function

    End Class

End Namespace

Namespace Intergraph.GeoMedia.PCSS

    ''' <summary>The coordinate system manager of a document: its one coordinate system.</summary>
    Partial Public Class CoordSystemsMgr

        Public ReadOnly Property CoordSystem As New CoordSystem

    End Class

    ''' <summary>A coordinate system; GUID identifies it (a new one per manager).</summary>
    Partial Public Class CoordSystem

        Public Property GUID As String = System.Guid.NewGuid().ToString("B").ToUpperInvariant()

    End Class

End Namespace

Namespace Intergraph.GeoMedia.PLSS

    ''' <summary>The document's library connections.</summary>
    Partial Public Class LibraryConnections
    End Class

End Namespace
