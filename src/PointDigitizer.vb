' Lets the user pick one point on a GeoMedia map view with the mouse, showing a snapped marker
' that follows the cursor. The constructor starts digitizing at once: StartDigitize puts a single
' point geometry into a digitize service, mouse moves snap the cursor position and move that
' marker through RubberBand, and a left button release raises PointDigitized with the snapped
' world coordinates. A 100 ms timer, restarted on each move, clears highlights and selection and
' snaps again once the cursor rests. Escape or EndDigitizer drops the service and the current
' point, StartDigitize can begin again, and Dispose ends everything.
Imports Intergraph.GeoMedia
Imports Intergraph.GeoMedia.PClient
Imports Gardeto.WinMap.Felles

Public Class PointDigitizer
    Implements IDisposable

    Protected WithEvents _eventcontrol As AxIntergraph.GeoMedia.GMEventControlLib.AxEventControl
    Protected WithEvents _digtimer As Timer

    Friend _digservice As GeometryDigitizeService
    ''' <summary>
    ''' Last snapped position, Nothing between EndDigitizer and the next StartDigitize; the move and
    ''' mouse-up handlers rebuild the digitizer when they find it Nothing.
    ''' </summary>
    Friend _currentpoint As PBasic.point
    Friend _snap As SnapWrap
    Friend _pan As PanWrap
    Public Event KeyUp(ByVal keycode As Integer)
    Public Event Cancel()
    Public Event PointDigitized(ByVal worldX As Double, ByVal worldY As Double)

    Protected _digstyle As PView.StyleDefinition
    Public Property Style() As PView.StyleDefinition
        Get
            Return _digstyle
        End Get
        Set(ByVal value As PView.StyleDefinition)
            If value Is Nothing Then
                NOReleaseComObject(_digstyle)
                _digstyle = Nothing
            Else
                _digstyle = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gates every mouse handler, the timer tick and RubberBand; StartDigitize sets it and
    ''' EndDigitizer clears it.
    ''' </summary>
    Protected _digitizing As Boolean = False

    Public Sub New(ByVal eventcontrol As AxIntergraph.GeoMedia.GMEventControlLib.AxEventControl)
        MyBase.New()
        _digstyle = GetSymbolStyle(200)
        _eventcontrol = eventcontrol
        _digtimer = New Timer
        _digtimer.Enabled = False
        ' Interval is in milliseconds; the timer stays off until a mouse move starts it.
        _digtimer.Interval = 100
        StartDigitize()
    End Sub

    Public Sub StartDigitize()
        If _digservice Is Nothing Then
            InitializeDigitizer()
        End If

        _currentpoint = NOCreateObject("GeoMedia.Point")
        _currentpoint.X = 0
        _currentpoint.Y = 0


        Dim pg As PBasic.PointGeometry = NOCreateObject("GeoMedia.PointGeometry")

        ' Clearing first keeps exactly one point geometry in the service, even when StartDigitize
        ' is called again while digitizing.
        _digservice.RemoveAllGeometries()
        pg.Origin = _currentpoint
        _digservice.AppendGeometry(pg, _digstyle, _digstyle, False)
        ' Only the local geometry reference is released; the point itself stays held in
        ' _currentpoint.
        NOFinalReleaseComObject(pg)

        ' Because _digitizing is set only on the next line, this call returns at once unless
        ' digitizing was already on, in which case it pans to and shows the point at 0,0.
        RubberBand(_currentpoint)
        _digitizing = True
    End Sub

    Private Sub EventControlKeyUpEvent(ByVal sender As Object, ByVal e As AxIntergraph.GeoMedia.GMEventControlLib._DGMEventControlEvents_KeyUpEvent) Handles _eventcontrol.KeyUpEvent
        ' Cancel is raised after EndDigitizer, so handlers see digitizing already ended.
        If e.keyCode = Keys.Escape Then
            EndDigitizer()
            RaiseEvent Cancel()
        Else
            RaiseEvent KeyUp(e.keyCode)
        End If
    End Sub

    Private Sub EventControlMouseMoveEvent(ByVal sender As System.Object, ByVal e As AxIntergraph.GeoMedia.GMEventControlLib._DGMEventControlEvents_MouseMoveEvent) Handles _eventcontrol.MouseMoveEvent
        If Not _digitizing Then
            Return
        End If
        If _currentpoint Is Nothing Then
            InitializeDigitizer()
            StartDigitize()
        Else
            ' Both axes must stay within 0.1 world units to count as no movement. For example, a
            ' move from 10.00 to 10.05 in X and Y is ignored.
            If Math.Abs(_currentpoint.X - e.worldX) < 0.1 And Math.Abs(_currentpoint.Y - e.worldY) < 0.1 Then
                ' No movement
                Return
            End If
        End If

        Try

            ' The snapped point replaces _currentpoint, so the next no-movement check compares
            ' against the snapped position, not the raw cursor.
            _currentpoint = SnapPoint(e.worldX, e.worldY, e.worldZ)

            e.mapviewDispatch.HighlightedObjects.Clear()

            ' Stop then Start restarts the 100 ms countdown, so the tick fires only after the
            ' cursor rests that long.
            _digtimer.Stop()
            _digtimer.Start()
            RubberBand(_currentpoint)

        Catch ae As Exception
            MsgBox(ae.Message & vbCrLf & vbCrLf & ae.StackTrace, MsgBoxStyle.OkOnly, ae.Source)
        Finally
        End Try

    End Sub

    Private Sub EventControlMouseUpEvent(ByVal sender As System.Object, ByVal e As AxIntergraph.GeoMedia.GMEventControlLib._DGMEventControlEvents_MouseUpEvent) Handles _eventcontrol.MouseUpEvent
        If Not _digitizing Then
            Return
        End If

        If e.button <> 1 Then
            ' Not left buttom
            Return
        End If

        If _currentpoint Is Nothing Then
            InitializeDigitizer()
            StartDigitize()
        End If

        ' The release position is snapped again rather than reusing the position from the last
        ' move.
        _currentpoint = SnapPoint(e.worldX, e.worldY, e.worldZ)

        ' No point is reported unless the service holds the marker geometry.
        If _digservice Is Nothing OrElse _digservice.GeometryCount <= 0 Then Return

        RaiseEvent PointDigitized(_currentpoint.X, _currentpoint.Y)


    End Sub

    ''' <summary>
    ''' Builds a new point from the given coordinates and returns the snap wrapper's snapPoint
    ''' instead when SnapToObjects finds a target; otherwise the raw point is returned. The snap
    ''' wrapper is created first if needed.
    ''' </summary>
    Protected Function SnapPoint(ByVal x As Double, ByVal y As Double, Optional ByVal z As Double = 0.0) As PBasic.point
        Dim newPoint As PBasic.point
        newPoint = NOCreateObject("GeoMedia.Point")
        newPoint.X = x
        newPoint.Y = y
        newPoint.Z = z
        If _snap Is Nothing Then
            InitializeDigitizer()
        End If
        If _snap.SnapToObjects(newPoint) Then
            newPoint = _snap.snapPoint
        End If
        Return newPoint
    End Function

    Public Sub RubberBand(ByVal pt As PBasic.point)
        If pt Is Nothing Or Not _digitizing Then
            Return
        End If
        If _pan Is Nothing Then
            _pan = New PanWrap
            _pan.MapView = GeoMediaExtensionsNIS.GetMapView
        End If
        Dim windowX, windowY As Double
        ' World coordinates become window pixels for AutoPan; CInt rounds to nearest, so 120.6
        ' becomes 121 and a half such as 12.5 goes to the even 12.
        GeoMediaExtensionsNIS.GetMapView.WorldToWindow(pt.X, pt.Y, pt.Z, windowX, windowY)
        _pan.AutoPan(CInt(windowX), CInt(windowY))
        If _digservice Is Nothing OrElse _digservice.GeometryCount <= 0 Then Return
        ' DynamicPoint moves the marker only when the service holds a geometry, which
        ' StartDigitize sets up.
        _digservice.DynamicPoint(pt)
    End Sub

    Protected Sub InitializeDigitizer()
        If _snap Is Nothing Then
            _snap = New SnapWrap
            ' Set only when the snap wrapper is made, so a value set through SnapTypes stays
            ' when InitializeDigitizer runs again.
            _snap.SnapTypes = &H27
        End If
        ' The map view is reassigned on every call, so reused wrappers follow the current map
        ' view.
        _snap.MapView = GeoMediaExtensionsNIS.GetMapView

        If _digservice Is Nothing Then
            _digservice = New GeometryDigitizeServiceClass
        End If
        _digservice.MapView = GeoMediaExtensionsNIS.GetMapView
    End Sub

    Public Property SnapTypes() As Integer
        Get
            If Not _snap Is Nothing Then
                Return _snap.SnapTypes
            Else
                ' Nothing converts to 0 for an Integer, so 0 comes back before the snap wrapper
                ' exists.
                Return Nothing
            End If
        End Get
        Set(ByVal value As Integer)
            ' Without a snap wrapper the value is dropped; the constructor creates the wrapper
            ' through StartDigitize, so it exists from construction until Dispose.
            If Not _snap Is Nothing Then
                _snap.SnapTypes = value
            End If
        End Set
    End Property

    Public Sub EndDigitizer()
        NOReleaseComObject(_currentpoint)
        _currentpoint = Nothing
        ' The timer is kept for a new StartDigitize; the next mouse move starts it again.
        _digtimer.Stop()
        If _digservice IsNot Nothing Then
            _digservice.RemoveAllGeometries()
            ' The service is released and cleared, so the next StartDigitize creates a new one;
            ' the snap and pan wrappers are kept.
            NOReleaseComObject(_digservice)
            _digservice = Nothing
        End If
        _digitizing = False

    End Sub

    Private Sub DigTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _digtimer.Tick
        If Not _digitizing Then
            Return
        End If

        Try
            ' Stopping first makes each tick a single shot after the cursor rests.
            _digtimer.Stop()

            GeoMediaExtensionsNIS.GetMapView.HighlightedObjects.Clear()
            GeoMediaExtensionsNIS.GetMapView.MapViewSelectedObjects.Clear()

            If Not _currentpoint Is Nothing Then
                ' Re-snapping uses the stored point's own coordinates, which refreshes
                ' _currentpoint without moving the marker on screen.
                _currentpoint = SnapPoint(_currentpoint.X, _currentpoint.Y, _currentpoint.Z)
            End If

        Catch ae As Exception
            MsgBox(ae.Message & vbCrLf & vbCrLf & ae.StackTrace, MsgBoxStyle.OkOnly, ae.Source)
        Finally
        End Try

    End Sub


    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' EndDigitizer runs first so the geometries are cleared from the service before the event
        ' control and snap wrapper are released; assigning Nothing to Style goes through its
        ' setter, which releases the style.
        If Not Me.disposedValue Then
            EndDigitizer()
            _digtimer.Dispose()
            _digtimer = Nothing
            Me.Style = Nothing
            NOReleaseComObject(_eventcontrol)
            _eventcontrol = Nothing
            NOReleaseComObject(_snap)
            _snap = Nothing
        End If
        ' Set outside the If, so a second Dispose call skips every release.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
