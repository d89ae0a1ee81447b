' Stand-in for GeoMedia (AxIntergraph.GeoMedia.GMEventControlLib): the map event control that
' reports the user's mouse and keys on a map view. The Raise* methods stand in for the user: each
' raises its event with world coordinates and the window position computed from the map view.
Namespace AxIntergraph.GeoMedia.GMEventControlLib

    Public Delegate Sub _DGMEventControlEvents_MouseDownEventHandler(ByVal sender As Object, ByVal e As _DGMEventControlEvents_MouseDownEvent)
    Public Delegate Sub _DGMEventControlEvents_MouseUpEventHandler(ByVal sender As Object, ByVal e As _DGMEventControlEvents_MouseUpEvent)
    Public Delegate Sub _DGMEventControlEvents_MouseMoveEventHandler(ByVal sender As Object, ByVal e As _DGMEventControlEvents_MouseMoveEvent)
    Public Delegate Sub _DGMEventControlEvents_KeyUpEventHandler(ByVal sender As Object, ByVal e As _DGMEventControlEvents_KeyUpEvent)
    Public Delegate Sub _DGMEventControlEvents_DblClickEventHandler(ByVal sender As Object, ByVal e As _DGMEventControlEvents_DblClickEvent)

    ''' <summary>Mouse event data: button (1 left, 2 right, 4 middle), shift state, window and world position, map view.</summary>
    Partial Public MustInherit Class _DGMEventControlEvents_MouseEventBase
        Public button As Short
        Public shift As Short
        Public x As Integer
        Public y As Integer
        Public worldX As Double
        Public worldY As Double
        Public worldZ As Double
        Public mapviewDispatch As Object

        Protected Sub New(ByVal mapviewDispatch As Object, ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer, ByVal worldX As Double, ByVal worldY As Double, ByVal worldZ As Double)
            Me.mapviewDispatch = mapviewDispatch
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
            Me.worldX = worldX : Me.worldY = worldY : Me.worldZ = worldZ
        End Sub
    End Class

    Partial Public Class _DGMEventControlEvents_MouseDownEvent
        Inherits _DGMEventControlEvents_MouseEventBase

        Public Sub New(ByVal mapviewDispatch As Object, ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer, ByVal worldX As Double, ByVal worldY As Double, ByVal worldZ As Double)
            MyBase.New(mapviewDispatch, button, shift, x, y, worldX, worldY, worldZ)
        End Sub
    End Class

    Partial Public Class _DGMEventControlEvents_MouseUpEvent
        Inherits _DGMEventControlEvents_MouseEventBase

        Public Sub New(ByVal mapviewDispatch As Object, ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer, ByVal worldX As Double, ByVal worldY As Double, ByVal worldZ As Double)
            MyBase.New(mapviewDispatch, button, shift, x, y, worldX, worldY, worldZ)
        End Sub
    End Class

    Partial Public Class _DGMEventControlEvents_MouseMoveEvent
        Inherits _DGMEventControlEvents_MouseEventBase

        Public Sub New(ByVal mapviewDispatch As Object, ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer, ByVal worldX As Double, ByVal worldY As Double, ByVal worldZ As Double)
            MyBase.New(mapviewDispatch, button, shift, x, y, worldX, worldY, worldZ)
        End Sub
    End Class

    ''' <summary>Key event data: key code (27 Escape, 8 Backspace, ...) and shift state.</summary>
    Partial Public Class _DGMEventControlEvents_KeyUpEvent
        Public keyCode As Short
        Public shift As Short

        Public Sub New(ByVal keyCode As Short, ByVal shift As Short)
            Me.keyCode = keyCode : Me.shift = shift
        End Sub
    End Class

    Partial Public Class _DGMEventControlEvents_DblClickEvent
        Public mapviewDispatch As Object

        Public Sub New(ByVal mapviewDispatch As Object)
            Me.mapviewDispatch = mapviewDispatch
        End Sub
    End Class

    ''' <summary>
    ''' The event control of a map view. Give it the map view (New or MapView) whose events it
    ''' reports; mapviewDispatch of each event is that view.
    ''' </summary>
    Partial Public Class AxEventControl

        Public Event MouseDownEvent As _DGMEventControlEvents_MouseDownEventHandler
        Public Event MouseUpEvent As _DGMEventControlEvents_MouseUpEventHandler
        Public Event MouseMoveEvent As _DGMEventControlEvents_MouseMoveEventHandler
        Public Event KeyUpEvent As _DGMEventControlEvents_KeyUpEventHandler
        Public Event DblClick As _DGMEventControlEvents_DblClickEventHandler

        Public Property MapView As Global.Intergraph.GeoMedia.MapviewLib.GMMapView

        Public Sub New()
        End Sub

        Public Sub New(ByVal mapView As Global.Intergraph.GeoMedia.MapviewLib.GMMapView)
            Me.MapView = mapView
        End Sub

        ''' <summary>The user presses a mouse button at a world position.</summary>
        Public Sub RaiseMouseDown(ByVal worldX As Double, ByVal worldY As Double, Optional ByVal button As Short = 1, Optional ByVal shift As Short = 0, Optional ByVal worldZ As Double = 0)
            Dim wx, wy As Integer
            ToWindow(worldX, worldY, wx, wy)
            RaiseEvent MouseDownEvent(Me, New _DGMEventControlEvents_MouseDownEvent(MapView, button, shift, wx, wy, worldX, worldY, worldZ))
        End Sub

        ''' <summary>The user releases a mouse button at a world position.</summary>
        Public Sub RaiseMouseUp(ByVal worldX As Double, ByVal worldY As Double, Optional ByVal button As Short = 1, Optional ByVal shift As Short = 0, Optional ByVal worldZ As Double = 0)
            Dim wx, wy As Integer
            ToWindow(worldX, worldY, wx, wy)
            RaiseEvent MouseUpEvent(Me, New _DGMEventControlEvents_MouseUpEvent(MapView, button, shift, wx, wy, worldX, worldY, worldZ))
        End Sub

        ''' <summary>The user moves the mouse to a world position (button 0: none held).</summary>
        Public Sub RaiseMouseMove(ByVal worldX As Double, ByVal worldY As Double, Optional ByVal button As Short = 0, Optional ByVal shift As Short = 0, Optional ByVal worldZ As Double = 0)
            Dim wx, wy As Integer
            ToWindow(worldX, worldY, wx, wy)
            RaiseEvent MouseMoveEvent(Me, New _DGMEventControlEvents_MouseMoveEvent(MapView, button, shift, wx, wy, worldX, worldY, worldZ))
        End Sub

        ''' <summary>The user releases a key (27 Escape, 8 Backspace, ...).</summary>
        Public Sub RaiseKeyUp(ByVal keyCode As Short, Optional ByVal shift As Short = 0)
            RaiseEvent KeyUpEvent(Me, New _DGMEventControlEvents_KeyUpEvent(keyCode, shift))
        End Sub

        ''' <summary>The user double-clicks.</summary>
        Public Sub RaiseDblClick()
            RaiseEvent DblClick(Me, New _DGMEventControlEvents_DblClickEvent(MapView))
        End Sub

        Private Sub ToWindow(ByVal worldX As Double, ByVal worldY As Double, ByRef wx As Integer, ByRef wy As Integer)
            wx = 0 : wy = 0
            If MapView Is Nothing Then Return
            Dim dx, dy As Double
            MapView.WorldToWindow(worldX, worldY, 0, dx, dy)
            wx = CInt(Math.Round(dx)) : wy = CInt(Math.Round(dy))
        End Sub

    End Class

End Namespace
