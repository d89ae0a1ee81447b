Imports Gardeto.WinMap.Felles.modUtilGM
Imports Gardeto.WinMap.Felles.modWinMapFelles
Imports Gardeto.WinMap.Felles.modStyles
Imports Intergraph.GeoMedia.PView
Imports DGMPBasic = Intergraph.GeoMedia.PBasic
Imports DGMPView = Intergraph.GeoMedia.PView

''' <summary>
''' Wraps the digitize service, snapping and auto-pan for drawing one polyline. Create it on the UI
''' thread, because the timer and the event-control handlers run there.
''' </summary>
Public Class PolylineDigitizer
    Implements IDisposable

    Public Event KeyUp(ByVal keycode As Integer)
    Public Event Cancel()
    Public Event Finished()

    'GeometryDigitizeService styr visningen av digitaliseringen (med rubberband).
    Friend _digservice As Intergraph.GeoMedia.PClient.GeometryDigitizeService
    Friend _currentpoint As DGMPBasic.point
    Protected _startpoint As DGMPBasic.point

    Friend _snap As SnapWrap
    Friend _pan As PanWrap

    Protected _mapview As Intergraph.GeoMedia.MapviewLib.GMMapView

    Protected WithEvents _eventcontrol As AxIntergraph.GeoMedia.GMEventControlLib.AxEventControl
    Protected WithEvents _digtimer As Timer

    Protected started As Boolean

    Public Sub New(ByVal eventcontrol As AxIntergraph.GeoMedia.GMEventControlLib.AxEventControl)
        MyBase.New()
        _mapview = gobjGeoApp.ActiveWindow.MapView.Dispatch
        _eventcontrol = eventcontrol
        _digtimer = New Timer
        _digtimer.Enabled = False
        _digtimer.Interval = 100 'Ms. (100 ms er ganske hurtig.)
        InitializeDigitizer()
    End Sub

    Public Sub StartDigitize(ByVal initialpoint As DGMPBasic.point)
        _startpoint = initialpoint
        _currentpoint = initialpoint

        Dim initialpolyline As DGMPBasic.PolylineGeometry
        initialpolyline = NOCreateObject("GeoMedia.PolylineGeometry")

        ' Empties the service so that it holds only this polyline.
        _digservice.RemoveAllGeometries()
        _digservice.AppendGeometry(initialpolyline, _digstyle)
        If Not _startpoint Is Nothing Then
            'Skaffer rubber-band til å starte fra _startpoint:
            _digservice.AppendPoint(_startpoint)
        End If

        NOFinalReleaseComObject(initialpolyline)
        initialpolyline = Nothing
        If Not _currentpoint Is Nothing Then RubberBand(_currentpoint)
    End Sub

#Region " Hendelser fra event-control: "
    Private Sub EventControlDblClick(ByVal sender As System.Object, ByVal e As AxIntergraph.GeoMedia.GMEventControlLib._DGMEventControlEvents_DblClickEvent) Handles _eventcontrol.DblClick
        EndDigitizeLine(True, False)
    End Sub

    Private Sub EventControlKeyUpEvent(ByVal sender As System.Object, ByVal e As AxIntergraph.GeoMedia.GMEventControlLib._DGMEventControlEvents_KeyUpEvent) Handles _eventcontrol.KeyUpEvent
        ' Any key other than Escape and Backspace is passed on through KeyUp.
        If e.keyCode = Keys.Escape Then
            RaiseEvent Cancel()
        ElseIf e.keyCode = Keys.Back Then
            'Backspace - jobber en strek tilbake:
            _digservice.RemoveLastPoint()
            ' Redraws the stretch line from the new last point.
            RubberBand(_currentpoint)
        Else
            RaiseEvent KeyUp(e.keyCode)
        End If
    End Sub

    Private Sub EventControlMouseDownEvent(ByVal sender As System.Object, ByVal e As AxIntergraph.GeoMedia.GMEventControlLib._DGMEventControlEvents_MouseDownEvent) Handles _eventcontrol.MouseDownEvent
        If e.button = 1 Then
            If _currentpoint Is Nothing Then InitializeDigitizer()
            _currentpoint = SnapPoint(e.worldX, e.worldY, e.worldZ)
            ' Only the first left click creates the polyline. Later points are added on MouseUp,
            ' which also appends the point from this first click again. RemoveDuplicatePoints
            ' drops that repeat when the line ends.
            If Not started Then
                Dim DigitPolyline As DGMPBasic.PolylineGeometry
                DigitPolyline = NOCreateObject("GeoMedia.PolylineGeometry")
                DigitPolyline.Points.Add(_currentpoint)
                ' Empties the service so that it holds only this polyline, drawn in Style.
                _digservice.RemoveAllGeometries()
                _digservice.AppendGeometry(DigitPolyline, _digstyle)
                NOFinalReleaseComObject(DigitPolyline)
                DigitPolyline = Nothing
            End If
            started = True
        Else
            ' Any button other than the left one cancels.
            RaiseEvent Cancel()
        End If
    End Sub

    Private Sub EventControlMouseMoveEvent(ByVal sender As System.Object, ByVal e As AxIntergraph.GeoMedia.GMEventControlLib._DGMEventControlEvents_MouseMoveEvent) Handles _eventcontrol.MouseMoveEvent
        'Hvis _startpoint er nothing, skjedde evt. avstarten ikke naturlig:
        If _startpoint Is Nothing And (Not started) Then
            Exit Sub
        ElseIf (Not _startpoint Is Nothing) And (Not started) Then
            InitializeDigitizer()
            StartDigitize(_startpoint)
            started = True
        ElseIf _currentpoint Is Nothing Then
            InitializeDigitizer()
            ' _currentpoint is Nothing after EndDigitizeLine, so a new point is made here.
            If _currentpoint Is Nothing Then _currentpoint = New DGMPBasic.pointClass
            _currentpoint.X = e.worldX
            _currentpoint.Y = e.worldY
        End If
        ' Skips the snap and redraw when the cursor is within 0.01 of the current point in both X
        ' and Y. The current point is the snapped point, so a cursor far from its snap target
        ' never takes this early exit.
        If (Math.Abs(_currentpoint.X - e.worldX) < 0.01) And (Math.Abs(_currentpoint.Y - e.worldY) < 0.01) Then
            'Hvis hendelser skjer for fort, gir ikke rubberband-kallet noen mening.
            Exit Sub
        End If
        Try
            'Snap tar en del tid, og burde ikke kjøres ofte.
            _currentpoint = SnapPoint(e.worldX, e.worldY, e.worldZ)
            e.mapviewDispatch.HighlightedObjects.Clear()
            'Setter rubberband-markør:
            gobjGeoApp.ActiveWindow.MapView.MousePointer = 126
            ' Stopping and then starting restarts the 100 ms countdown, so the tick fires only
            ' after the mouse has stopped moving for 100 ms.
            _digtimer.Stop()
            _digtimer.Start()
            RubberBand(_currentpoint)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, , ex.Source)
        Finally
        End Try
    End Sub

    Private Sub EventControlMouseUpEvent(ByVal sender As System.Object, ByVal e As AxIntergraph.GeoMedia.GMEventControlLib._DGMEventControlEvents_MouseUpEvent) Handles _eventcontrol.MouseUpEvent
        Dim aPoint As DGMPBasic.point = Nothing
        ' Only a left button after this line's first click adds a point: not the button-up of a
        ' cancelling click, nor the one that follows a double click that ended the line.
        If e.button <> 1 Or Not started Then Exit Sub
        Try
            _currentpoint = SnapPoint(e.worldX, e.worldY, e.worldZ)
            _digservice.AppendPoint(_currentpoint)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, , ex.Source)
        Finally
            NOFinalReleaseComObject(aPoint)
            aPoint = Nothing
        End Try
    End Sub

#End Region

    Public Function SnapPoint(ByVal x As Double, ByVal y As Double, Optional ByVal z As Double = 0) As DGMPBasic.point
        Dim pt As DGMPBasic.point = NOCreateObject("GeoMedia.Point")
        pt.X = x
        pt.Y = y
        pt.Z = z
        If _snap Is Nothing Then InitializeDigitizer()
        ' If nothing is within snapping range, the raw x, y and z are returned.
        If _snap.SnapToObjects(pt) Then pt = _snap.snapPoint
        Return pt
    End Function

    Public Sub RubberBand(ByVal pt As DGMPBasic.point)
        If pt Is Nothing Then Exit Sub
        If _pan Is Nothing Then
            _pan = New PanWrap
            _pan.MapView = GeoMediaExtensionsNIS.GetMapView
        End If
        Dim windowX, windowY As Double
        GeoMediaExtensionsNIS.GetMapView.WorldToWindow(pt.X, pt.Y, pt.Z, windowX, windowY)
        ' CInt rounds to the nearest whole number, so AutoPan gets whole coordinates only.
        _pan.AutoPan(CInt(windowX), CInt(windowY))
        ' DynamicPoint is called only once a geometry exists, because until then there is nothing
        ' to stretch.
        If (Not _digservice Is Nothing) AndAlso (_digservice.GeometryCount > 0) Then
            _digservice.DynamicPoint(pt)
        End If
    End Sub

    Public Property Polyline() As DGMPBasic.PolylineGeometry
        'DGMGeometryDigitizeService Klar til å fylle en polylinje med punkter:
        Get
            ' The first geometry is cached on first read and then returned until the property is
            ' set to Nothing.
            If (_polyline Is Nothing) AndAlso (Not _digservice Is Nothing) AndAlso (_digservice.GeometryCount > 0) Then
                _polyline = _digservice.GetGeometry(1)
            End If
            Return _polyline
        End Get
        Set(ByVal value As DGMPBasic.PolylineGeometry)
            If value Is Nothing Then
                NOReleaseComObject(_polyline)
                _polyline = Nothing
                _digservice.RemoveAllGeometries()
            Else
                _polyline = value
                If Not _digservice Is Nothing Then
                    _digservice.RemoveAllGeometries()
                    _digservice.AppendGeometry(value, _digstyle)
                End If
            End If
        End Set
    End Property

    Public Property Style() As DGMPView.StyleDefinition
        'StyleDefinition som bestemmer utseendet til digitaliseringen når den digges.
        Get
            Return _digstyle
        End Get
        Set(ByVal value As DGMPView.StyleDefinition)
            If value Is Nothing Then
                NOReleaseComObject(_digstyle)
                _digstyle = Nothing
            Else
                _digstyle = value
            End If
        End Set
    End Property
    Protected _polyline As DGMPBasic.PolylineGeometry
    Protected _digstyle As DGMPView.StyleDefinition = modStyles.GetLineStyle

    Public Sub InitializeDigitizer()
        If _mapview Is Nothing Then _mapview = gobjGeoApp.ActiveWindow.MapView.Dispatch
        If _snap Is Nothing Then
            _snap = New SnapWrap
            ' Set only when the snap object is made, so a value set through SnapTypes stays.
            _snap.SnapTypes = 39
        End If
        _snap.MapView = _mapview
        If _digservice Is Nothing Then _digservice = New Intergraph.GeoMedia.PClient.GeometryDigitizeService
        _digservice.MapView = _mapview
    End Sub

    Public Property SnapTypes() As Integer
        Get
            ' Returns 0 before the snap object exists, and until then the setter has no effect.
            If Not _snap Is Nothing Then Return _snap.SnapTypes
            Return 0
        End Get
        Set(ByVal value As Integer)
            If Not _snap Is Nothing Then _snap.SnapTypes = value
        End Set
    End Property

    Public Sub EndDigitizeLine(ByVal saveit As Boolean, ByVal removelastpoint As Boolean)
        Dim mypolyline As DGMPBasic.PolylineGeometry = Nothing
        'Ta vare på polylinen:
        If _digservice.GeometryCount > 0 Then
            ' Reads the first geometry. StartDigitize, the first click and the Polyline setter clear
            ' the service before appending, so this is the line being drawn.
            mypolyline = _digservice.GetGeometry(1)
            'Fjerner dupliserte punkter.
            mypolyline = RemoveDuplicatePoints(mypolyline)
            If saveit Then
                'Fjerner punktet som rubberband-strekken går til slik at det ikke kommer med på neste linje som digges.
                If removelastpoint Then
                    If mypolyline.Points.Count > 1 Then
                        ' Points is 1-based, so Remove(Count) takes out the stretch-line end
                        ' point. A line with only one point is left as it is.
                        mypolyline.Points.Remove(mypolyline.Points.Count)
                        _digservice.RemoveLastPoint()   '-> Burde ikke være nødvendig.
                    End If
                End If
                ' When saveit is False, the previous _polyline is kept.
                _polyline = mypolyline
            End If
            ' started is reset only when a geometry existed.
            started = False
            _digservice.RemoveAllGeometries()
        End If
        ' Releases the map view and both points. The next MouseDown finds _currentpoint is Nothing
        ' and calls InitializeDigitizer, which gets the map view again.
        NOReleaseComObject(_mapview)
        _mapview = Nothing
        NOReleaseComObject(_startpoint)
        _startpoint = Nothing
        NOReleaseComObject(_currentpoint)
        _currentpoint = Nothing
        RaiseEvent Finished()
    End Sub

    Private Sub DigTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _digtimer.Tick
        'Oppdaterer punktet slik at rutenettloddingen kan vises riktig etter at museknappen har sluppet opp:
        Try
            ' Stopped first, so each restart gives one re-snap and no more.
            _digtimer.Stop()
            If Not _mapview Is Nothing Then _mapview.HighlightedObjects.Clear()
            If Not _currentpoint Is Nothing Then _currentpoint = SnapPoint(_currentpoint.X, _currentpoint.Y, _currentpoint.Z)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, , ex.Source)
        Finally
        End Try
    End Sub

    'Fjerner identiske punkter som følger etter hverandre (punkt nr. 1 mot 2, 2 mot 3, osv.).
    Public Function RemoveDuplicatePoints(ByVal inputpolyline As DGMPBasic.PolylineGeometry) As DGMPBasic.PolylineGeometry
        Dim outputpolyline As DGMPBasic.PolylineGeometry = NOCreateObject("GeoMedia.PolylineGeometry")
        Dim X0 As Double = Double.MinValue
        Dim Y0 As Double = Double.MinValue
        Dim pts As DGMPBasic.Points
        Dim curpt As DGMPBasic.point
        pts = inputpolyline.Points
        For i As Integer = 1 To pts.Count
            curpt = pts.Item(i)
            ' X0 and Y0 start at Double.MinValue, so the first point is always kept. A point is
            ' dropped only if it lies within 0.01 of the last kept point in both X and Y. For
            ' example, (10,5), (10.005,5.004), (12,5) keeps the first and third points. Repeats
            ' that are not next to each other are kept.
            If Math.Abs(curpt.X - X0) > 0.01 Or Math.Abs(curpt.Y - Y0) > 0.01 Then
                'Hvis det er en betydelig forskjell, er det ikke duplisert:
                outputpolyline.Points.Add(curpt)
                X0 = curpt.X
                Y0 = curpt.Y
            End If
            NOFinalReleaseComObject(curpt)
        Next
        NOFinalReleaseComObject(pts)
        pts = Nothing
        Return outputpolyline
    End Function

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                ' Dispose managed state (managed objects).
            End If
            ' The line handed out through Polyline stays the caller's; only the service is emptied.
            _polyline = Nothing
            Polyline = Nothing
            Style = Nothing
            NOReleaseComObject(_mapview)
            _mapview = Nothing
            NOReleaseComObject(_eventcontrol)
            _eventcontrol = Nothing
            _digtimer.Dispose()
            _digtimer = Nothing
            NOReleaseComObject(_digservice)
            _digservice = Nothing
            NOReleaseComObject(_snap)
            _snap = Nothing
            NOReleaseComObject(_pan)
            _pan = Nothing
            ' Free unmanaged resources (unmanaged objects).
        End If
        ' After the first call, further calls do nothing.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Private disposedValue As Boolean        ' To detect redundant calls

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
