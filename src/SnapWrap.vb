' Wraps the GeoMedia snap and smart-locate services for one map view. A caller sets MapView, then
' calls SnapToGeometry, SnapToLocatedObject or SnapToObjects with a point; the snap service writes
' its results into shared fields, which are read back through snapPoint, snapType, SnapDistance,
' KeypointIndex and KeypointTotalIndex. SnapToObjects first runs LocateObject to find a feature
' under the point, and lets the user choose when several are found. Tolerances come from the
' "SmartLocatePixelTolerance" preference and are converted to world units for snapping. The map
' view's mouse pointer can be changed after each snap according to the snap type, and an optional
' timer sets a pointer once per tick and then disables itself.
Imports System.Windows.Forms
Imports Intergraph.GeoMedia
Imports Gardeto.WinMap.Felles.modUtilGM
Imports Gardeto.WinMap.Felles.modUtilities

Public Class SnapWrap

    ''' <summary>
    ''' Win32 call that fills Pt with the cursor position in screen coordinates, so MSPOINT must
    ''' have the layout of a Win32 POINT.
    ''' </summary>
    Public Declare Sub GetCursorPos Lib "user32" (ByRef Pt As MSPOINT)

    '########################################################################################################################
    Private WithEvents mTmrNotMoved As System.Windows.Forms.Timer
    ''' <summary>
    ''' Because the field is declared WithEvents, assigning a timer here connects its Tick to
    ''' mTmrNotMoved_Tick, and replacing the timer disconnects the previous one.
    ''' </summary>
    Public Property TimerControl() As System.Windows.Forms.Timer
        Get
            Return mTmrNotMoved
        End Get
        Set(ByVal Value As System.Windows.Forms.Timer)
            mTmrNotMoved = Value
        End Set
    End Property

    Public Sub StopTimer()
        ' Does nothing when no timer has been supplied.
        If Not mTmrNotMoved Is Nothing Then
            mTmrNotMoved.Enabled = False
        End If
    End Sub
    '########################################################################################################################

    Private mobjSnapService As Intergraph.GeoMedia.PClient.SnapService
    ''' <summary>
    ''' Receives the geometry the snap service snapped to. It is overwritten by every snap call and
    ''' is not exposed by any property.
    ''' </summary>
    Private mobjSnapGeometry As Object
    ''' <summary>
    ''' Output of the last snap; the snap service writes it by reference and snapPoint returns the
    ''' same object.
    ''' </summary>
    Private mobjSnapPoint As Intergraph.GeoMedia.PBasic.point
    Private mobjMapView As Intergraph.GeoMedia.MapviewLib.GMMapView
    ''' <summary>
    ''' The locate service, result collection and point geometry are created once and reused by
    ''' every LocateObject call.
    ''' </summary>
    Private mobjLocate As Intergraph.GeoMedia.PBasic.SmartLocateService
    Private mobjLocatedObjects As Intergraph.GeoMedia.PView.LocatedObjectsCollection
    Private mobjPointGeometry As Intergraph.GeoMedia.PBasic.PointGeometry

    Private mPickQuick As Intergraph.GeoMedia.GMService.PickQuickDialog
    ''' <summary>
    ''' Set to -1 before SnapToLocatedObject and SnapToObjects so that a call which locates nothing
    ''' leaves a value that falls to Case Else in SetMapViewMousePointer. SnapToGeometry does not
    ''' reset it.
    ''' </summary>
    Private mlngSnapType As Integer
    Private mdblSnapDistance As Double
    Private mlngKeypointIdx As Integer
    Private mlngKeypointTotalIdx As Integer

    ''' <summary>
    ''' False until a caller sets it, so by default the snap calls leave the mouse pointer alone.
    ''' </summary>
    Private mbUpdateMapViewMousePointer As Boolean

    Public Property UpdateMapViewMousePointer() As Boolean
        Get
            Return mbUpdateMapViewMousePointer
        End Get
        Set(ByVal Value As Boolean)
            mbUpdateMapViewMousePointer = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Try
            ' Each COM object is created from its ProgID. If one creation throws, the message is
            ' shown and the fields after it stay Nothing, while the SnapWrap instance is still
            ' constructed.
            mobjSnapService = CType(Gardeto.WinMap.Felles.modUtilGM.NOCreateObject("GeoMedia.SnapService"), Intergraph.GeoMedia.PClient.SnapService)
            mobjLocate = CType(Gardeto.WinMap.Felles.modUtilGM.NOCreateObject("GeoMedia.SmartLocateService"), Intergraph.GeoMedia.PBasic.SmartLocateService)
            mobjLocatedObjects = CType(Gardeto.WinMap.Felles.modUtilGM.NOCreateObject("GeoMedia.LocatedObjectsCollection"), Intergraph.GeoMedia.PView.LocatedObjectsCollection)
            mobjPointGeometry = CType(Gardeto.WinMap.Felles.modUtilGM.NOCreateObject("GeoMedia.PointGeometry"), Intergraph.GeoMedia.PBasic.PointGeometry)
            mPickQuick = CType(Gardeto.WinMap.Felles.modUtilGM.NOCreateObject("GMService.PickQuickDialog"), Intergraph.GeoMedia.GMService.PickQuickDialog)
        Catch oExc As System.Exception
            MsgBox(oExc.Message & vbNewLine & vbNewLine & oExc.StackTrace, MsgBoxStyle.OkOnly, oExc.Source)
        Finally

        End Try
    End Sub
    '########################################################################################################################
    Public Property MapView() As Object
        Get
            Return mobjMapView
        End Get
        Set(ByVal Value As Object)
            ' Must be set before any snap or locate call, because the tolerance conversion,
            ' Locate, highlighting and pointer changes all go through this map view.
            mobjMapView = Value
        End Set
    End Property

    <CLSCompliant(False)>
    Public Property snapPoint() As Intergraph.GeoMedia.PBasic.point
        Get
            Return mobjSnapPoint
        End Get
        Set(ByVal Value As Intergraph.GeoMedia.PBasic.point)
            mobjSnapPoint = Value
        End Set
    End Property
    '########################################################################################################################
    Public Property SnapDistance() As Double
        Get
            Return mdblSnapDistance
        End Get
        Set(ByVal Value As Double)
            mdblSnapDistance = Value
        End Set
    End Property
    '########################################################################################################################
    Public Property KeypointIndex() As Integer
        Get
            Return mlngKeypointIdx
        End Get
        Set(ByVal Value As Integer)
            mlngKeypointIdx = Value
        End Set
    End Property
    '########################################################################################################################
    Public Property KeypointTotalIndex() As Integer
        Get
            Return mlngKeypointTotalIdx
        End Get
        Set(ByVal Value As Integer)
            mlngKeypointTotalIdx = Value
        End Set
    End Property
    '########################################################################################################################
    Public Property SnapTypes() As Integer
        Get
            ' Reads and writes the service's own setting directly, so no copy is kept in this
            ' class.
            Return mobjSnapService.SnapTypes
        End Get
        Set(ByVal Value As Integer)
            mobjSnapService.SnapTypes() = Value
        End Set
    End Property
    '########################################################################################################################
    Public ReadOnly Property snapType() As Long
        Get
            ' Returned widened to Long; it is -1 after a snap call that located nothing.
            Return mlngSnapType
        End Get
    End Property
    '########################################################################################################################
    <CLSCompliant(False)>
    Public Function SnapToGeometry(ByVal Geometry As Object, ByVal Point As Intergraph.GeoMedia.PBasic.point) As Boolean
        ' Recomputed on every call so the tolerance follows the current zoom. For example, with a
        ' 5 pixel preference, if window x 0 maps to world x 100 and window x 5 maps to 102.5, the
        ' tolerance is 2.5.
        mobjSnapService.SnapTolerance() = GetWorldTolerance()
        ' Unlike the other snap methods, this one has no error handling and does not update the
        ' mouse pointer, so an exception from the service reaches the caller.
        SnapToGeometry = mobjSnapService.SnapToGeometry(Geometry, Point, mobjSnapGeometry, mobjSnapPoint, mlngSnapType, mdblSnapDistance, mlngKeypointIdx, mlngKeypointTotalIdx)
    End Function
    '########################################################################################################################
    <CLSCompliant(False)>
    Public Function SnapToLocatedObject(ByVal LocatedObject As Object, ByVal Point As Intergraph.GeoMedia.PBasic.point) As Boolean
        ' Receives a further output from the service that this class does not use. It is released
        ' in Finally.
        Dim lLocateTest As Object = Nothing
        Try
            SnapToLocatedObject = False
            mlngSnapType = -1

            ' When LocatedObject is Nothing, the result stays False, but the pointer update below
            ' still runs and shows the Case Else pointer.
            If Not LocatedObject Is Nothing Then
                SnapToLocatedObject = mobjSnapService.SnapToLocatedObject(LocatedObject, Point, lLocateTest, mobjSnapGeometry, mobjSnapPoint, mlngSnapType, mdblSnapDistance, mlngKeypointIdx, mlngKeypointTotalIdx)
            End If
            If mbUpdateMapViewMousePointer Then Call SetMapViewMousePointer()
            ' Exit Function inside Try still runs the Finally block.
            Exit Function
        Catch eErr As System.Exception
            MsgBox(eErr.Message & vbNewLine & vbNewLine & eErr.StackTrace, MsgBoxStyle.OkOnly, eErr.Source)
            SnapToLocatedObject = False
        Finally
            Call NOFinalReleaseComObject(lLocateTest)
        End Try
    End Function
    '########################################################################################################
    <CLSCompliant(False)>
    Public Function SnapToObjects(ByVal Point As Intergraph.GeoMedia.PBasic.point) As Boolean
        Dim Located As Object = Nothing
        Dim lLocateTest As Object = Nothing
        Try
            mlngSnapType = -1
            ' A tolerance of 0 makes LocateObject use the preference value. The empty strings turn
            ' off both filters, and False skips highlighting.
            Located = LocateObject(Point, 0, "", "", False)
            If Not Located Is Nothing Then
                SnapToObjects = mobjSnapService.SnapToLocatedObject(Located, Point, lLocateTest, mobjSnapGeometry, mobjSnapPoint, mlngSnapType, mdblSnapDistance, mlngKeypointIdx, mlngKeypointTotalIdx)
            Else
                SnapToObjects = False
            End If

            If mbUpdateMapViewMousePointer Then Call SetMapViewMousePointer()
            Exit Function
        Catch eErr As System.Exception
            MsgBox(eErr.Message & vbNewLine & vbNewLine & eErr.StackTrace, MsgBoxStyle.OkOnly, eErr.Source)
            SnapToObjects = False
        Finally
            ' Both the located object and the service's extra output are released, whether the
            ' snap succeeded or threw.
            Call NOFinalReleaseComObject(Located)
            Call NOFinalReleaseComObject(lLocateTest)
        End Try
    End Function
    '########################################################################################################################
    ''' <summary>
    ''' Locates what lies under Point in the map view, within lPixelTolerance pixels (0 takes the
    ''' user's tolerance), of the feature class and geometry type asked for ("" takes any). Where
    ''' several objects are found, the user picks one in the PickQuick dialog.
    ''' </summary>
    Private Function LocateObject(ByVal Point As Intergraph.GeoMedia.PBasic.point, ByVal lPixelTolerance As Integer, ByVal strFeatureClass As String, ByVal strGeometryType As String, ByVal bHighlight As Boolean) As Object
        ' A zero or negative tolerance is replaced by the preference. If reading the preference
        ' fails, the tolerance ends up as 0.
        If lPixelTolerance <= 0 Then lPixelTolerance = GetPixelTolerance()
        ' Copies the coordinates into the reused point geometry instead of creating a new one for
        ' each locate.
        mobjPointGeometry.Origin.X = Point.X
        mobjPointGeometry.Origin.Y = Point.Y
        mobjPointGeometry.Origin.Z = Point.Z
        mobjLocate.PixelTolerance = lPixelTolerance
        ' Cleared so that objects from a previous locate do not remain among the results.
        mobjLocatedObjects.Clear()
        mobjLocate.Locate(mobjPointGeometry, mobjMapView, mobjLocatedObjects)
        ' Walks the 1-based collection backwards so that Remove(i) does not shift items not yet
        ' visited. For example, with 3 items, removing item 2 leaves item 1 at the same index for
        ' the next pass.
        For i As Integer = mobjLocatedObjects.Count To 1 Step -1
            ' An object is removed when a non-empty feature class or geometry type is given and
            ' its value differs from it, compared without regard to case.
            If (strFeatureClass <> "" AndAlso StrComp(GeoMediaExtensions.FeatureClass(mobjLocatedObjects.Item(i).Recordset), strFeatureClass, vbTextCompare) <> 0) Or _
               (strGeometryType <> "" AndAlso StrComp(mobjLocatedObjects.Item(i).Geometry.Type, strGeometryType, vbTextCompare) <> 0) Then
                mobjLocatedObjects.Remove(i)
            End If
        Next
        ' With no match, Return exits before the highlight step. With one match, that object is
        ' used directly. With several, the PickQuick dialog decides which object is returned.
        Select Case mobjLocatedObjects.Count
            Case 0
                Return Nothing
            Case 1
                LocateObject = mobjLocatedObjects.Item(1)
            Case Else
                LocateObject = mPickQuick.PickObject(mobjLocatedObjects)
        End Select
        ' Highlights only when the caller asked for it and an object was chosen.
        If bHighlight And Not LocateObject Is Nothing Then mobjMapView.HighlightedObjects.Add(LocateObject)
    End Function
    '########################################################################################################################
    Private Function GetWorldTolerance() As Double
        Dim dblWorldTolerance As Double
        ' dX1 and dX2 start at 0 so the Finally step always has values to subtract.
        Dim dX1 As Double = 0
        Dim dY1 As Double
        Dim dX2 As Double = 0
        Dim dZ As Double

        Try
            mobjMapView.WindowToWorld(0, 0, dX1, dY1, dZ)
            ' Maps window points (0,0) and (tolerance,0) to world coordinates; only the X
            ' difference is used.
            mobjMapView.WindowToWorld(GetPreferenceSetIntValue("SmartLocatePixelTolerance"), 0, dX2, dY1, dZ)
        Catch eErr As System.Exception
            MsgBox(eErr.Message & vbNewLine & vbNewLine & eErr.StackTrace, MsgBoxStyle.OkOnly, eErr.Source)
        Finally
            ' Abs makes the tolerance positive whichever way the world X axis runs relative to the
            ' window.
            dblWorldTolerance = Math.Abs(dX2 - dX1)
        End Try

        GetWorldTolerance = dblWorldTolerance
    End Function
    '########################################################################################################################
    Private Function GetPixelTolerance() As Integer
        Dim lngPixelTolerance As Integer
        Dim objLocate As Object = Nothing

        Try
            ' Falls back to 0 when the preference cannot be read, after the error has been shown.
            lngPixelTolerance = GetPreferenceSetIntValue("SmartLocatePixelTolerance")
        Catch eErr As System.Exception
            MsgBox(eErr.Message & vbNewLine & vbNewLine & eErr.StackTrace, MsgBoxStyle.OkOnly, eErr.Source)
            lngPixelTolerance = 0
        Finally
        End Try

        GetPixelTolerance = lngPixelTolerance
    End Function
    '########################################################################################################################
    Private Sub SetMapViewMousePointer()
        'Sets mapview mousepointer to correct symbol
        Try

            '-- Skjekker om snap er for punkt, kurve eller flate og velger tilhørende symbol
            Select Case mlngSnapType
                ' Cases are the snap type codes written into mlngSnapType by the snap service.
                ' Some codes share a pointer: 2 and 1004 use the same pointer, as do 1003 and
                ' 1006.
                Case 0
                    '-- Linje
                    mobjMapView.MousePointer = 167
                Case 1
                    '-- Punkt
                    mobjMapView.MousePointer = 168
                Case 2
                    '-- Flate
                    mobjMapView.MousePointer = 173
                Case 1004
                    '-- Flatekant
                    mobjMapView.MousePointer = 173
                Case 1001
                    '-- Avstand
                    mobjMapView.MousePointer = 192
                Case 1002
                    '-- Vinkel
                    mobjMapView.MousePointer = 190
                Case 1003
                    '-- Snitt
                    mobjMapView.MousePointer = 191
                Case 1006
                    '-- Midtpunkt
                    mobjMapView.MousePointer = 191
                Case Else
                    '-- Ikke snap
                    mobjMapView.MousePointer = 106
            End Select
        Catch eErr As System.Exception
            MsgBox(eErr.Message & vbNewLine & vbNewLine & eErr.StackTrace, MsgBoxStyle.OkOnly, eErr.Source)
        Finally
        End Try

    End Sub
    '########################################################################################################################
    Private Sub mTmrNotMoved_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTmrNotMoved.Tick

        Try
            ' Runs on the UI thread like any Windows Forms timer, so it can change the map view's
            ' pointer directly.
            mobjMapView.MousePointer = 146


            ' Disabling the timer makes the tick fire once, until the timer is enabled again.
            mTmrNotMoved.Enabled = False
        Catch eErr As System.Exception
            MsgBox(eErr.Message & vbNewLine & vbNewLine & eErr.StackTrace, MsgBoxStyle.OkOnly, eErr.Source)
        Finally
        End Try
    End Sub
    '########################################################################################################################

End Class
