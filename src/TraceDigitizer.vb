' Lets the user trace a polyline on a GeoMedia map view from a start feature to an end feature,
' and reports the result through events. Mouse and key events come from the event control passed
' to the constructor. The first left click must hit a feature of StartFeatureClass, and the line
' then starts at that feature's origin. Later clicks either add snapped vertices or, on an end
' feature with a different ID, close the line. Mouse moves redraw a rubber segment and restart a
' short timer that re-snaps once the pointer rests, while Cancel and Finished both detach the
' event control.
Imports AxIntergraph.GeoMedia.GMEventControlLib
Imports Intergraph.GeoMedia.GeoMedia
Imports Intergraph.GeoMedia.MapviewLib
Imports Intergraph.GeoMedia.PClient
Imports Intergraph.GeoMedia.PBasic
Imports Intergraph.GeoMedia.PView
Imports Gardeto.WinMap.Felles
Imports System.Windows.Forms

Public Class TraceDigitizer
    Implements IDisposable

    Public Event KeyUp(ByVal keycode As Integer)
    Public Event Cancel()
    ''' <summary>
    ''' Finished passes the cleaned line with the start and end IDs; when a double click ends the
    ''' line, EndID can be empty or can still hold the ID from a refused click.
    ''' </summary>
    Public Event Finished(ByVal digitizedpolyline As PolylineGeometry, ByVal StartPointID As String, ByVal EndPointID As String)

    Protected WithEvents _eventcontrol As AxEventControl
    Protected WithEvents _digtimer As Timer


    Friend _digservice As GeometryDigitizeService
    ''' <summary>
    ''' Latest snapped pointer position and anchor of the rubber segment; Cleanup releases it and
    ''' sets it to Nothing.
    ''' </summary>
    Friend _currentpoint As point

    Protected _startpoint As point ' start point for rubber line

    Friend _snap As SnapWrap
    Friend _pan As PanWrap

    ''' <summary>
    ''' With StartFeatureClass empty no start is ever picked, and with EndFeatureClass empty the
    ''' clicks after the start add nothing.
    ''' </summary>
    Public StartFeatureClass As String = ""
    Public StartIDField As String = ""
    Public EndFeatureClass As String = ""
    Public EndIDField As String = ""

    ''' <summary>
    ''' StartID doubles as state: while it is empty, mouse moves are ignored and the next click is
    ''' treated as a start pick.
    ''' </summary>
    Protected StartID As String = ""
    Protected EndID As String = ""

    'lagre stiler og polyline
    Protected _polyline As PolylineGeometry
    ''' <summary>
    ''' Style passed with each geometry appended to the digitize service, both in StartDigitize and
    ''' in the Polyline setter.
    ''' </summary>
    Protected _digstyle As StyleDefinition = GetLineStyle()

    Public Property Polyline() As PolylineGeometry
        Get
            ' Falls back to the service's first geometry (index 1) while no line is stored, so the
            ' line in progress can be read during a trace.
            If _polyline Is Nothing AndAlso _digservice IsNot Nothing AndAlso _digservice.GeometryCount > 0 Then
                _polyline = _digservice.GetGeometry(1)
            End If

            Return _polyline
        End Get
        Set(ByVal value As PolylineGeometry)
            If value Is Nothing Then
                NOReleaseComObject(_polyline)
                _polyline = Nothing
                _digservice.RemoveAllGeometries()
            Else
                _polyline = value

                If _digservice IsNot Nothing Then
                    ' Replaces whatever the service shows with the given line, drawn in the
                    ' current style.
                    _digservice.RemoveAllGeometries()
                    _digservice.AppendGeometry(value, _digstyle)
                End If
            End If
        End Set
    End Property

    Public Property Style() As StyleDefinition
        Get
            Return Me._digstyle
        End Get
        Set(ByVal value As StyleDefinition)
            If value Is Nothing Then
                NOReleaseComObject(_digstyle)
                _digstyle = Nothing
            Else
                _digstyle = value
            End If
        End Set
    End Property


    Public Sub New(ByVal eventcontrol As AxEventControl)
        _eventcontrol = eventcontrol

        ' The timer starts disabled and mouse moves restart it, so it ticks once about 100 ms
        ' after the pointer stops.
        _digtimer = New Timer()
        _digtimer.Enabled = False
        _digtimer.Interval = 100

        ' Creates the snap and digitize objects at once, so SnapTypes can be set before the first
        ' click.
        InitializeDigitizer()
    End Sub


    Public Sub StartDigitize(ByVal initialX As Double, ByVal initialY As Double)
        ' The start point becomes both the first vertex of the new line and the anchor of the
        ' rubber segment.
        _currentpoint = NOCreateObject("GeoMedia.Point")
        _currentpoint.X = initialX
        _currentpoint.Y = initialY

        Dim pLine As PolylineGeometry = NOCreateObject("GeoMedia.PolylineGeometry")
        ' Earlier geometries are dropped so the service holds one line, which is the geometry read
        ' as index 1 elsewhere.
        _digservice.RemoveAllGeometries()
        _digservice.AppendGeometry(pLine, _digstyle)
        _digservice.AppendPoint(_currentpoint)

        NOFinalReleaseComObject(pLine)

        If _currentpoint IsNot Nothing Then
            RubberBand(_currentpoint)
        End If
    End Sub

    Private Sub EventControlDblClick(ByVal sender As System.Object, ByVal e As _DGMEventControlEvents_DblClickEvent) Handles _eventcontrol.DblClick
        EndDigitizeLine()
    End Sub


    Private Sub EventControlKeyUpEvent(ByVal sender As System.Object, ByVal e As _DGMEventControlEvents_KeyUpEvent) Handles _eventcontrol.KeyUpEvent
        ' Escape cleans up before cancelling. Backspace removes the last point.
        If e.keyCode = Keys.Escape Then
            Cleanup()
            RaiseEvent Cancel()

        ElseIf e.keyCode = Keys.Back Then
            ' Backspace
            _digservice.RemoveLastPoint()
            RubberBand(_currentpoint)
        Else
            ' Keys other than Escape and Backspace are passed on to the owner through KeyUp.
            RaiseEvent KeyUp(e.keyCode)
        End If
    End Sub

    Private Sub EventControlMouseDownEvent(ByVal sender As System.Object, ByVal e As _DGMEventControlEvents_MouseDownEvent) Handles _eventcontrol.MouseDownEvent
        ' The left button is handled in MouseUp. The right button removes a point. Any other
        ' button cleans up and cancels, as Escape does.
        If e.button = 1 Then Exit Sub

        If e.button = 2 Then
            ' Remove the last point
            _digservice.RemoveLastPoint()
            RubberBand(_currentpoint)
        Else
            Cleanup()
            RaiseEvent Cancel()
        End If
    End Sub


    Private Sub EventControlMouseMoveEvent(ByVal sender As System.Object, ByVal e As _DGMEventControlEvents_MouseMoveEvent) Handles _eventcontrol.MouseMoveEvent
        ' hvis ikke satt opp: Avbryt
        If StartID = "" Then Exit Sub

        ' bare ta det innover hvis fordi punktet har VÆRT endret
        If Math.Abs(_currentpoint.X - e.worldX) < 0.01 And Math.Abs(_currentpoint.Y - e.worldY) < 0.01 Then Exit Sub

        Try
            _currentpoint = SnapPoint(e.worldX, e.worldY, e.worldZ)
            CType(e.mapviewDispatch, GMMapView).HighlightedObjects.Clear()
            GeoMediaExtensionsNIS.GetMapView.MousePointer = 126

            ' Stop followed by Start restarts the countdown, so the tick comes only after 100 ms
            ' without movement.
            _digtimer.Stop()
            _digtimer.Start()

            RubberBand(_currentpoint)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, Title:=ex.Source)
        End Try

    End Sub

    Private Sub EventControlMouseUpEvent(ByVal sender As System.Object, ByVal e As _DGMEventControlEvents_MouseUpEvent) Handles _eventcontrol.MouseUpEvent
        Try
            _currentpoint = SnapPoint(e.worldX, e.worldY, e.worldZ)

            If StartID = "" And StartFeatureClass <> "" Then
                ' Rebinds the snap and digitize objects to the current map view before a new trace
                ' begins.
                InitializeDigitizer()

                ' StartID is filled through the ByRef id argument, and because X and Y are
                ' properties passed ByRef, Visual Basic copies the feature origin back into
                ' _currentpoint; a hit on a feature at (500, 200) starts the line there, not at
                ' the snapped click.
                If LocatePoint(e.worldX, e.worldY, StartFeatureClass, StartIDField, ID:=StartID, pointx:=_currentpoint.X, pointy:=_currentpoint.Y) Then
                    StartDigitize(_currentpoint.X, _currentpoint.Y)
                    gobjGeoApp.SetStatusBar("Fra punkt " & StartID, 1)
                End If
            ElseIf EndFeatureClass <> "" Then
                ' The feature origin is taken only on a hit, so a missed click keeps its snap.
                Dim endx As Double, endy As Double
                ' On a miss LocatePoint resets EndID to an empty string, so EndID holds an ID only
                ' after a hit.
                If LocatePoint(e.worldX, e.worldY, EndFeatureClass, EndIDField, ID:=EndID, pointx:=endx, pointy:=endy) Then
                    _currentpoint.X = endx
                    _currentpoint.Y = endy
                    ' A click on the start feature itself is refused with a status message, and
                    ' tracing goes on.
                    If EndID <> StartID Then
                        _digservice.AppendPoint(_currentpoint)
                        gobjGeoApp.SetStatusBar("Fra punkt " & StartID & " til punkt " & EndID, 1)
                        ' The end point is appended before EndDigitizeLine reads the line, so it
                        ' becomes the last vertex.
                        EndDigitizeLine()
                    Else
                        gobjGeoApp.SetStatusBar("Fra- og tilpunkt kan ikke være samme punkt", 1)
                    End If
                Else
                    ' The click missed an end feature, so the snapped click position becomes an
                    ' intermediate vertex.
                    _digservice.AppendPoint(_currentpoint)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, Title:=ex.Source)
        End Try
    End Sub

    ''' <summary>
    ''' The outputs start as the input position and an empty ID, and the result is True only when
    ''' the found feature's ID field is non-empty. For a click at (10, 20) on a feature with origin
    ''' (11, 19), pointx and pointy become 11 and 19; with no feature found, the result is False and
    ''' they stay 10 and 20.
    ''' </summary>
    Protected Function LocatePoint(ByVal xin As Double, ByVal yin As Double, ByVal featureclass As String, ByVal idfield As String, ByRef pointx As Double, ByRef pointy As Double, ByRef id As String) As Boolean
        Dim pt As PointGeometry = Nothing
        pointx = xin
        pointy = yin
        id = ""

        Dim rs As GRecordset = OpenNIS.LocateSingleFeature(xin, yin, False, {featureclass})
        If rs IsNot Nothing Then
            id = rs.GetString(idfield)

            If id <> "" Then
                rs.GetGeometryObject(pt)
                ' A found feature without a readable point still counts as a hit, with the input
                ' position kept.
                If pt Is Nothing Then
                    MsgBox("Pt is nothing")
                Else
                    pointx = pt.Origin.X
                    pointy = pt.Origin.Y

                    NOReleaseComObject(pt)
                End If
            End If

            NOReleaseComObject(rs)
        End If

        Return (id <> "")
    End Function


    ''' <summary>
    ''' Returns a new point at the position, or the snap object's point when something is snapped
    ''' to; Z defaults to 0.
    ''' </summary>
    Public Function SnapPoint(ByVal x As Double, ByVal y As Double, Optional ByVal z As Double = 0) As point
        Dim pt As point
        pt = NOCreateObject("GeoMedia.Point")
        pt.X = x
        pt.Y = y
        pt.Z = z

        If _snap Is Nothing Then InitializeDigitizer()

        ' se om den snapper
        If _snap.SnapToObjects(pt) Then pt = _snap.snapPoint

        Return pt
    End Function


    ''' <summary>
    ''' Passes the point to the auto-pan helper in window coordinates and, while the service holds a
    ''' line, moves its dynamic end to the point.
    ''' </summary>
    Public Sub RubberBand(ByVal pt As point)
        If pt Is Nothing Then Exit Sub
        ' The pan helper is created on first use and bound to the map view current at that moment.
        If _pan Is Nothing Then
            _pan = New PanWrap()
            _pan.MapView = GeoMediaExtensionsNIS.GetMapView()
        End If
        Dim windowX, windowY As Double
        GeoMediaExtensionsNIS.GetMapView().WorldToWindow(pt.X, pt.Y, pt.Z, windowX, windowY)

        ' CInt rounds window coordinates to whole numbers, with halves going to the even
        ' number, so 10.5 becomes 10 and 11.5 becomes 12.
        _pan.AutoPan(CInt(windowX), CInt(windowY))

        If Not _digservice Is Nothing AndAlso _digservice.GeometryCount > 0 Then
            _digservice.DynamicPoint(pt)
        End If
    End Sub


    ''' <summary>
    ''' Safe to call repeatedly: existing snap and digitize objects are kept and only rebound to the
    ''' current map view.
    ''' </summary>
    Public Sub InitializeDigitizer()
        If _snap Is Nothing Then
            _snap = New SnapWrap()
            ' Set only when the snap object is made, so a value set through SnapTypes stays.
            _snap.SnapTypes = 39
        End If
        _snap.MapView = GeoMediaExtensionsNIS.GetMapView()

        If _digservice Is Nothing Then _digservice = New GeometryDigitizeService()
        _digservice.MapView = GeoMediaExtensionsNIS.GetMapView()
    End Sub

    ''' <summary>
    ''' Returns 0 and ignores writes when no snap object exists, which after construction happens
    ''' only once Dispose has run.
    ''' </summary>
    Public Property SnapTypes() As Integer
        Get
            If _snap IsNot Nothing Then
                Return _snap.SnapTypes
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            If _snap IsNot Nothing Then
                _snap.SnapTypes = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds the result from the service's first geometry with duplicate vertices removed, empties
    ''' the service, detaches input through Cleanup and raises Finished; with no geometry, Finished
    ''' gets whatever Polyline already held.
    ''' </summary>
    Public Sub EndDigitizeLine()
        Dim g As PolylineGeometry = Nothing

        If _digservice.GeometryCount > 0 Then
            g = _digservice.GetGeometry(1)

            g = GeoMediaExtensionsNIS.RemoveDuplicatePoints(g)
            _polyline = g

            _digservice.RemoveAllGeometries()
        End If

        Cleanup()

        RaiseEvent Finished(Me.Polyline, StartID, EndID)
    End Sub

    ''' <summary>
    ''' Setting the WithEvents field _eventcontrol to Nothing removes its handlers, so clicks, keys
    ''' and moves stop reaching this object.
    ''' </summary>
    Protected Sub Cleanup()
        NOReleaseComObject(_currentpoint)

        _currentpoint = Nothing
        _eventcontrol = Nothing
    End Sub

    ''' <summary>
    ''' Works as a one-shot pause handler: it stops itself, clears highlights and re-snaps the
    ''' position where the pointer came to rest.
    ''' </summary>
    Private Sub DigTimerTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _digtimer.Tick
        Try
            _digtimer.Stop()
            GeoMediaExtensionsNIS.GetMapView.HighlightedObjects.Clear()

            If Not _currentpoint Is Nothing Then
                _currentpoint = SnapPoint(_currentpoint.X, _currentpoint.Y, _currentpoint.Z)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, Title:=ex.Source)
        Finally

        End Try
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' The line handed out through Finished and Polyline stays the caller's, so only the
            ' service is emptied. Setting Style to Nothing releases its COM object.
            _polyline = Nothing
            Polyline = Nothing
            Style = Nothing
            Cleanup()
            _digtimer.Dispose()
            _digtimer = Nothing
            NOReleaseComObject(_digservice)
            _digservice = Nothing
            NOReleaseComObject(_snap)
            _snap = Nothing
            NOReleaseComObject(_pan)
            _pan = Nothing

        End If
        ' Set outside the check, so a second Dispose call skips all of the releases.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
