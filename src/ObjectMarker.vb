' Highlights geometries on a GeoMedia map by appending them, with prepared styles, to a
' GeometryEditService that draws them over the map view. The constructor creates two sets of area,
' linear and point styles and loads default settings into the fields. FillAllStyles then writes
' those fields into the first set and copies it into the second with style2color swapped in, and
' the property setters rebuild the affected pair whenever a setting changes. Recordsets are passed
' through TransformRS with a map view, their geometry fields are read through a
' GeometryStorageService, and each geometry is routed by its type to the point, area or linear
' style. MarkGeometries and MarkRecordset clear earlier marks, can zoom to the combined range from
' GetGeometriesRange and BringIntoView, and blink by repeated append, wait and remove passes.
' MarkGeometry, the RS_Mark methods and MarkId add to whatever is already shown.
Imports Intergraph.GeoMedia
Imports Gardeto.WinMap.Felles
Imports Gardeto.WinMap.Felles.modUtilGM

<CLSCompliant(False)> _
Public Class ObjectMarker

    ''' <summary>
    ''' Blocks the calling thread for the given number of milliseconds; it times the pauses between
    ''' blink passes in MarkGeometries and BlinkGeometry.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Private objStyleService As Intergraph.GeoMedia.PView.StyleService
    ''' <summary>
    ''' Area fill settings that FillAreaStyle copies into mobjAreaStyle; SetDefaultMarkArea gives
    ''' them their starting values.
    ''' </summary>
    Private miAreaStyleUnits As Integer 'Default/Initial value
    Private mlAreaBackColor As Integer 'Default/Initial value
    Private mbAreaBoundaryOn As Boolean 'Default/Initial value
    Private miAreaFillMode As Short 'Default/Initial value
    Private miAreaFillType As Short 'Default/Initial value
    Private mlAreaForeColor As Integer 'Default/Initial value
    Private mdAreaHatchSpacing As Double 'Default/Initial value
    Private mdHatchWidth As Double 'Default/Initial value

    Private mlBoundaryBackColor As Integer 'Default/Initial value
    Private miBoundaryBackStyle As Integer 'Default/Initial value
    Private mdBoundaryBackWidth As Double 'Default/Initial value
    Private mlBoundaryColor As Integer 'Default/Initial value
    Private mlBoundaryForeColor As Integer 'Default/Initial value
    Private miBoundaryForeStyle As Integer 'Default/Initial value
    Private mdBoundaryForeWidth As Double 'Default/Initial value
    Private miBoundaryLineStyle As Integer 'Default/Initial value
    Private miBoundaryMode As Integer 'Default/Initial value
    Private miBoundaryStyleUnits As Integer 'Default/Initial value
    Private mdBoundaryWidth As Double 'Default/Initial value
    ''' <summary>
    ''' Checked once per record by RS_MarkAll_CountDown and set only through SetCancelMark; nothing
    ''' in the class clears it after a cancel, so it stays set until SetCancelMark(False) is called.
    ''' </summary>
    Private mbCancelMark As Boolean 'Default/Initial value

    ''' <summary>
    ''' Linear settings feed both the linear style pair in FillLinearStyle and the boundary of the
    ''' area style in FillAreaStyle; the Line* properties keep the back, fore and main variants
    ''' equal.
    ''' </summary>
    Private mlLinearBackColor As Integer 'Default/Initial value
    Private miLinearBackStyle As Short 'Default/Initial value
    Private mdLinearBackWidth As Double 'Default/Initial value
    Private mlLinearColor As Integer 'Default/Initial value
    Private mlLinearForeColor As Integer 'Default/Initial value
    Private miLinearForeStyle As Short 'Default/Initial value
    Private mdLinearForeWidth As Double 'Default/Initial value
    Private miLinearLineStyle As Short 'Default/Initial value
    Private miLinearMode As Short 'Default/Initial value
    Private miLinearStyleUnits As Short 'Default/Initial value
    ''' <summary>
    ''' The cap values are written to the EndCap and StartCap style properties of both linear
    ''' styles.
    ''' </summary>
    Private miLineEndCap As Integer
    Private miLineStartCap As Integer
    ''' <summary>
    ''' Public, so callers can change it directly, but such a change reaches the styles only when
    ''' FillLinearStyle or FillAreaStyle next runs, for example through a Line* setter.
    ''' </summary>
    Public mdLinearWidth As Double 'Default/Initial value
    Public mlLinearTranslucency As Integer 'Default/Initial value

    ''' <summary>
    ''' Point color written to the OverrideColor property of the first point style; the second style
    ''' replaces it with style2color.
    ''' </summary>
    Private miColor As Integer 'Default/Initial value
    Private mbOverrideDefaultColor As Boolean 'Default/Initial value
    Private mbOverrideDefaultSize As Boolean 'Default/Initial value
    Private miStyleUnits As Short 'Default/Initial value
    ''' <summary>
    ''' Unscaled point size: FillPointStyle writes it times 200 into the first point style and times
    ''' 300 into the second.
    ''' </summary>
    Private mdPointMarkSize As Double 'Default/Initial value
    ''' <summary>
    ''' Written to the point style's Source property.
    ''' </summary>
    Private miHandleShape As Short 'Default/Initial value
    Private miHandleMode As Short 'Default/Initial value
    Private mlPointTranslucency As Integer

    ' Holds the Linear StyleDefinition
    Private mobjLinearStyle As Intergraph.GeoMedia.PView.StyleDefinition
    ' Holds the Area Style
    Private mobjAreaStyle As Intergraph.GeoMedia.PView.AreaStyle
    ' Holds the Point Style
    Private mobjPointStyle As Intergraph.GeoMedia.PView.StyleDefinition
    ''' <summary>
    ''' Second style set, rebuilt from the first on every Fill* call with style2color swapped in;
    ''' MarkGeometries uses it when markstyle is 2.
    ''' </summary>
    Private mobjLinearStyle2 As Intergraph.GeoMedia.PView.StyleDefinition
    ' Holds the Area Style
    Private mobjAreaStyle2 As Intergraph.GeoMedia.PView.AreaStyle
    ' Holds the Point Style
    Private mobjPointStyle2 As Intergraph.GeoMedia.PView.StyleDefinition
    ' Holds the Geometry Edit Service
    Private mobjGeomEditService As Intergraph.GeoMedia.PClient.GeometryEditService
    ' Holds the Geometry Storage Service
    Private mobjGSS As Intergraph.GeoMedia.PClient.GeometryStorageService
    ' Holds the object for the status bar
    Private mobjStatusBar As Object

    ''' <summary>
    ''' Set by FillAllStyles after its first run so later calls return at once; the property setters
    ''' call the single Fill* methods directly and so still refresh the styles after that.
    ''' </summary>
    Private stylesdefined As Boolean = False

    ''' <summary>
    ''' Color swapped into the second style set for area fill, area boundary, line color and point
    ''' OverrideColor.
    ''' </summary>
    Private style2color As Integer = RGB(180, 250, 0) ' Default is Yellow

    ''' <summary>
    ''' All default fields must be loaded before FillAllStyles reads them. Because FillAllStyles
    ''' does nothing once stylesdefined is True, calling this again after construction resets the
    ''' fields but leaves the style objects as they were.
    ''' </summary>
    Public Sub SetDefaultMarkAll()

        SetDefaultMarkArea()
        SetDefaultMarkLines()
        SetDefaultMarkPoints()
        FillAllStyles()
    End Sub

    ''' <summary>
    ''' Only the linear fields change here; the style objects pick them up when a Fill method next
    ''' runs.
    ''' </summary>
    Public Sub SetDefaultMarkLines()
        ' Set the default values for the clsMarkObjects class

        Const conLinearBackColor As Integer = 141
        Const conLinearBackStyle As Integer = 0
        Const conLinearBackWidth As Double = 5.0
        Const conLinearColor As Integer = 141
        Const conLinearForeColor As Integer = 141
        Const conLinearForeStyle As Integer = 0
        Const conLinearForeWidth As Double = 5.0
        Const conLinearLineStyle As Integer = 0
        Const conLinearMode As Integer = 0
        Const conLinearStyleUnits As Integer = 2
        Const conLinearWidth As Double = 5.0
        Const conLinearTranslucency As Integer = 0
        Const conLineStartCap As Integer = 0
        Const conLineEndCap As Integer = 0

        mlLinearBackColor = conLinearBackColor
        miLinearBackStyle = conLinearBackStyle
        mdLinearBackWidth = conLinearBackWidth
        mlLinearColor = conLinearColor
        mlLinearForeColor = conLinearForeColor
        miLinearForeStyle = conLinearForeStyle
        mdLinearForeWidth = conLinearForeWidth
        miLinearLineStyle = conLinearLineStyle
        miLinearMode = conLinearMode
        miLinearStyleUnits = conLinearStyleUnits
        mdLinearWidth = conLinearWidth
        mlLinearTranslucency = conLinearTranslucency
        miLineStartCap = conLineStartCap
        miLineEndCap = conLineEndCap

        mlLinearTranslucency = conLinearTranslucency

    End Sub

    ''' <summary>
    ''' Only the area fields change here; mobjAreaStyle picks them up when FillAreaStyle next runs.
    ''' </summary>
    Public Sub SetDefaultMarkArea()

        ' Set the default Area mark style
        Const conAreaStyleUnits As Integer = 2
        Const conAreaBackColor As Integer = -2
        Const conAreaBoundaryOn As Boolean = True
        Const conAreaFillMode As Integer = 0
        Const conAreaFillType As Integer = 0 'Default value 
        Const conAreaForeColor As Integer = 37
        Const conAreaHatchSpacing As Double = 10
        Const conAreaHatchWidth As Double = 1.0
        Const conBoundaryBackColor As Integer = 141
        Const conBoundaryBackStyle As Integer = 0
        Const conBoundaryBackWidth As Double = 5.0
        Const conBoundaryColor As Integer = 141
        Const conBoundaryForeColor As Integer = 141
        Const conBoundaryForeStyle As Integer = 0
        Const conBoundaryForeWidth As Double = 5.0
        Const conBoundaryLineStyle As Integer = 0
        Const conBoundaryMode As Integer = 0
        Const conBoundaryStyleUnits As Integer = 2
        Const conBoundaryWidth As Double = 5.0

        miAreaStyleUnits = conAreaStyleUnits
        mlAreaBackColor = conAreaBackColor
        mbAreaBoundaryOn = conAreaBoundaryOn
        miAreaFillMode = conAreaFillMode
        miAreaFillType = conAreaFillType
        mlAreaForeColor = conAreaForeColor
        mdAreaHatchSpacing = conAreaHatchSpacing
        mdHatchWidth = conAreaHatchWidth
        mlBoundaryBackColor = conBoundaryBackColor
        miBoundaryBackStyle = conBoundaryBackStyle
        mdBoundaryBackWidth = conBoundaryBackWidth
        mlBoundaryColor = conBoundaryColor
        mlBoundaryForeColor = conBoundaryForeColor
        miBoundaryForeStyle = conBoundaryForeStyle
        mdBoundaryForeWidth = conBoundaryForeWidth
        miBoundaryLineStyle = conBoundaryLineStyle
        miBoundaryMode = conBoundaryMode
        miBoundaryStyleUnits = conBoundaryStyleUnits
        mdBoundaryWidth = conBoundaryWidth

    End Sub

    ''' <summary>
    ''' With these defaults FillPointStyle writes Size 2.0 × 200 = 400 into the first point style
    ''' and 2.0 × 300 = 600 into the second.
    ''' </summary>
    Public Sub SetDefaultMarkPoints()

        Const conPointStyleUnits As Integer = 3
        Const conPointHandleShape As String = "6"
        Const conPointColor As Integer = 141
        Const conPointDefaultColor As Boolean = True
        Const conPointDefaultSize As Boolean = True
        Const conPointHandleMode As Integer = 0
        Const conPointMarkSize As Double = 2.0

        mdPointMarkSize = conPointMarkSize
        miColor = conPointColor
        mbOverrideDefaultColor = conPointDefaultColor
        mbOverrideDefaultSize = conPointDefaultSize
        miStyleUnits = conPointStyleUnits
        miHandleMode = conPointHandleMode
        ' The shape constant is a string, so it is converted here; CShort("6") gives 6.
        miHandleShape = CShort(conPointHandleShape)
        mlPointTranslucency = 0

    End Sub

    ''' <summary>
    ''' Opens an originating pipe on the named table filtered to one key value, marks the record the
    ''' output recordset is positioned on, and returns the edit service's GeometryCount. With the
    ''' default KeyField and ID 42 the filter reads "ID = 42", the number inserted without quotes.
    ''' Earlier marks are not removed, so the returned count includes everything already shown, and
    ''' an empty result adds nothing.
    ''' </summary>
    Function MarkId(ByVal Conn As Intergraph.GeoMedia.PClient.Connection, ByVal strFeature As String, ByVal ID As Integer, Optional ByVal KeyField As String = "ID") As Integer
        '--------------------------------------------------------
        '''' <summary>
        '''' Merker en feature med gitt id
        '''' </summary>
        '''' <param name="strFeature"> Det tabellen for featuren </param>

        Dim opo As Intergraph.GeoMedia.PClient.OriginatingPipe = Nothing
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset
        Dim i As Integer

        'Lag originating pipe
        Call Conn.CreateOriginatingPipe(opo)

        'Sette egenskap for originating pipe
        With opo
            .Table = strFeature
            .Filter = KeyField & " = " & ID
            'Returnere recordsettet fra originating pipe
            rs = .OutputRecordset()
        End With

        ' RS_MarkCurrent reads only the record the cursor is on, so when several rows match, only
        ' that one is marked.
        Call RS_MarkCurrent(rs)
        i = Me.mobjGeomEditService.GeometryCount()
        NOFinalReleaseComObject(rs)
        NOFinalReleaseComObject(opo)
        Return i
    End Function

    ''' <summary>
    ''' Blinks the geometry of the recordset's current record through BlinkGeometry. An error before
    ''' the empty check shows a message and then falls through to cleanup; after the switch to On
    ''' Error GoTo L0, any error skips straight to cleanup with no message.
    ''' </summary>
    Public Sub RS_BlinkCurrent(ByRef objRS As Intergraph.GeoMedia.PClient.GRecordset)
        On Error GoTo L2
        Dim objRSU As New clsRSUtil
        Dim objGeom As Object = Nothing
        Dim objGeomValue As Object
        Dim strGeom As String
        Dim storageService As Intergraph.GeoMedia.PClient.GeometryStorageService
        Dim objNewRS As Intergraph.GeoMedia.PClient.GRecordset

        ' The styles are filled here once, so BlinkGeometry is called with FillStyles False.
        FillAllStyles()

        strGeom = objRSU.GetGeometryFieldName(objRS)
        ' The transform uses whatever map view the edit service holds at this moment, which
        ' SetMapView, MarkGeometries and BlinkGeometry assign.
        objNewRS = TransformRS(mobjGeomEditService.MapView, objRS, strGeom)
        With objNewRS
            ' EOF and BOF both True means the recordset has no records, so nothing is blinked.
            If .EOF And .BOF Then
                GoTo L0
            End If
            On Error GoTo L0
            objGeomValue = .GFields(strGeom).Value

            storageService = NOCreateObject("GeoMedia.GeometryStorageService")
            ' Decodes the stored field value into a geometry object in objGeom, which
            ' BlinkGeometry then styles by its type.
            storageService.StorageToGeometry(objGeomValue, objGeom)
            BlinkGeometry(objGeom, False)
            NOFinalReleaseComObject(storageService)

        End With
L0:
        NOFinalReleaseComObject(objNewRS)
        NOFinalReleaseComObject(objGeom)

        objGeom = Nothing
        objRSU = Nothing
        objNewRS = Nothing
        Exit Sub
L2:
        MsgBox(Err.Description, , "NISCableAttributes.clsMarkObjects.RS_BlinkCurrent")
        GoTo L0
    End Sub

    ''' <summary>
    ''' Adds the current record's geometry to the marks without clearing earlier ones. Failures
    ''' while decoding or marking the geometry are swallowed by the inner Try, while failures
    ''' finding the geometry field or transforming the recordset show a message. The Finally block
    ''' releases the geometry on every path, including the early Return.
    ''' </summary>
    Public Sub RS_MarkCurrent(ByRef objRS As Intergraph.GeoMedia.PClient.GRecordset)
        '-------------------------------------------------
        ' Marks the current record of any recordset
        '-------------------------------------------------
        Dim objRSU As New clsRSUtil
        Dim objGeom As Object = Nothing
        Dim strGeom As String
        Dim storageService As Intergraph.GeoMedia.PClient.GeometryStorageService
        Dim objNewRS As Intergraph.GeoMedia.PClient.GRecordset = Nothing

        Try
            strGeom = objRSU.GetGeometryFieldName(objRS)
            objNewRS = TransformRS(mobjGeomEditService.MapView, objRS, strGeom)
            With objNewRS
                ' An empty recordset is skipped without a message.
                If Not (.EOF And .BOF) Then
                    Try
                        storageService = NOCreateObject("GeoMedia.GeometryStorageService")
                        ' The geometry field of the transformed record is decoded into objGeom,
                        ' and MarkGeometry then picks its style by type.
                        storageService.GetGeometry(GetFieldFromRS(objNewRS, strGeom), objGeom)
                        MarkGeometry(objGeom)
                        NOFinalReleaseComObject(storageService)
                    Catch ex As Exception
                    End Try
                End If
            End With

            Return
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , ex.Source)
        Finally
            NOFinalReleaseComObject(objGeom)
            objGeom = Nothing
            objRSU = Nothing
            objNewRS = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Collects the geometry of every record after TransformRS into the current map view and hands
    ''' the list to MarkGeometries, which clears earlier marks first. The blink count starts at 2,
    ''' rises to 3 as soon as any record holds a point geometry, and is 1 when blink is False. For
    ''' three lines and one point with blink on, the list is therefore shown three times.
    ''' </summary>
    Public Sub MarkRecordset(ByVal rs As Intergraph.GeoMedia.PClient.GRecordset, ByVal markstyle As Integer,
                             ByVal blink As Boolean, ByVal BringAllIntoView As Boolean)
        ' Marks the recordset. 
        ' rs: recordset
        ' markstyle: 1 = Use Line 1,  2 = Use Line 2
        ' blink: Let it blink
        ' BringAllIntoView: Bring all the features into the view

        Dim col As New List(Of Object)
        Dim geometryfieldname As String
        Dim rs2 As Intergraph.GeoMedia.PClient.GRecordset
        Dim markflash As Integer = 2
        ' When HasData returns False the method returns before UnmarkAll is reached, so existing
        ' marks stay on screen.
        If GeoMediaExtensionsNIS.HasData(rs) = False Then Exit Sub

        geometryfieldname = GetGeometryFieldNameFromRS(rs)
        rs2 = TransformRS(GeoMediaExtensionsNIS.GetMapView, rs, geometryfieldname)

        Dim objGeometry As Object

        ' Rewinding first means the whole recordset is read, whatever its cursor position was.
        rs2.MoveFirst()
        While Not rs2.EOF
            ' The variable is cleared so each record starts from Nothing rather than from the
            ' previous record's geometry.
            objGeometry = Nothing
            GeoMediaExtensions.GetGeometryObject(rs2, objGeometry)
            col.Add(objGeometry)
            ' A single point anywhere in the list raises the blink count for all geometries.
            If Me.IsPointGeometry(objGeometry) Then markflash = 3
            rs2.MoveNext()
        End While
        ' The transformed recordset is released once its geometries are collected; the list still
        ' refers to the geometry objects.
        NOReleaseComObject(rs2)
        If col.Count = 0 Then Exit Sub

        If Not blink Then markflash = 1
        MarkGeometries(col, markstyle, blink, markflash, BringAllIntoView)

    End Sub

    ''' <summary>
    ''' Replaces all current marks with the given geometries in style set 1 or 2 and can zoom to
    ''' them first. Each pass appends every geometry; between passes it waits 400 ms, removes
    ''' everything and waits again, so the last pass stays on screen. With showcount 3 the marks
    ''' appear, vanish, appear, vanish and appear, with 1.6 seconds of sleep in all. For a markstyle
    ''' other than 1 or 2, the style variables stay Nothing and are passed on as such.
    ''' </summary>
    Public Sub MarkGeometries(ByVal geometries As List(Of Object), ByVal markstyle As Integer, ByVal blink As Boolean, ByVal showcount As Integer, ByVal BringAllIntoView As Boolean)
        ' Marks a list of geometries
        ' geometries: List of geometries
        ' markstyle: 1 = Use Line 1,  2 = Use Line 2
        ' blink: Let it blink
        ' showcount: How many times to blink

        Dim linearstyle As Intergraph.GeoMedia.PView.StyleDefinition = Nothing
        Dim areastyle As Intergraph.GeoMedia.PView.AreaStyle = Nothing
        Dim pointstyle As Intergraph.GeoMedia.PView.StyleDefinition = Nothing
        Dim i, j As Integer
        Dim xmin, ymin, xmax, ymax As Double

        FillAllStyles()

        If markstyle = 1 Then
            linearstyle = mobjLinearStyle
            areastyle = mobjAreaStyle
            pointstyle = mobjPointStyle
        ElseIf markstyle = 2 Then
            linearstyle = mobjLinearStyle2
            areastyle = mobjAreaStyle2
            pointstyle = mobjPointStyle2
        End If
        Me.UnmarkAll()

        'Add a GeometrySymbool for each geometri object in the GeometryEditService
        Me.mobjGeomEditService.MapView = GeoMediaExtensionsNIS.GetMapView
        If BringAllIntoView Then
            xmin = Double.MaxValue
            xmax = Double.MinValue
            ymin = Double.MaxValue
            ymax = Double.MinValue
            GetGeometriesRange(geometries, xmin, ymin, xmax, ymax)
            ' BringIntoView adds 100 to both the width and the height, so a single point or a
            ' short line still gets a window of at least that size.
            BringIntoView(xmin, ymin, xmax, ymax, 100)

        End If

        ' Without blink, only one pass runs, whatever showcount holds.
        If blink = False Then showcount = 1
        For j = 1 To showcount
            ' DoEvents lets pending window messages run so the map can repaint before and between
            ' passes.
            System.Windows.Forms.Application.DoEvents()
            For i = 0 To geometries.Count - 1

                ' Point is tested first, then area, then linear; a geometry that matches none of
                ' them is skipped without notice.
                If Me.IsPointGeometry(geometries(i)) Then
                    Me.mobjGeomEditService.AppendGeometry(geometries(i), pointstyle)

                ElseIf Me.IsAreaGeometry(geometries(i)) Then
                    Me.mobjGeomEditService.AppendGeometry(geometries(i), areastyle, Type.Missing)
                ElseIf Me.IsLinearGeometry(geometries(i)) Then
                    Me.mobjGeomEditService.AppendGeometry(geometries(i), linearstyle)
                End If
            Next
            ' The final pass is not followed by a removal, so the geometries stay marked until
            ' UnmarkAll or the next MarkGeometries call.
            If j < showcount Then
                System.Windows.Forms.Application.DoEvents()
                Call Sleep(400)
                Me.mobjGeomEditService.RemoveAllGeometries()
                System.Windows.Forms.Application.DoEvents()
                Call Sleep(400)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Builds a point geometry at (x, y) and marks it, blinking three passes when blink is True;
    ''' the point is released after MarkGeometries has appended it.
    ''' </summary>
    Public Sub MarkPoint(ByVal x As Double, ByVal y As Double, ByVal markstyle As Integer, ByVal blink As Boolean, ByVal BringAllIntoView As Boolean)
        Dim col As New List(Of Object)
        Dim point As Intergraph.GeoMedia.PBasic.PointGeometry

        point = NOCreateComObject("GeoMedia.PointGeometry")
        point.Origin.X = x
        point.Origin.Y = y
        col.Add(point)
        MarkGeometries(col, markstyle, blink, 3, BringAllIntoView)
        NOReleaseComObject(point)

    End Sub
    ''' <summary>
    ''' Marks a two-vertex line from (xfrom, yfrom) to (xto, yto), always in style set 2, blinking
    ''' three passes and zooming the view to it.
    ''' </summary>
    Public Sub MarkLine(ByVal xfrom As Double, ByVal yfrom As Double, ByVal xto As Double, ByVal yto As Double)
        Dim col As New List(Of Object)
        Dim line As Intergraph.GeoMedia.PBasic.PolylineGeometry
        Dim fromPoint As Intergraph.GeoMedia.PBasic.point
        Dim toPoint As Intergraph.GeoMedia.PBasic.point


        fromPoint = NOCreateComObject("GeoMedia.Point")
        toPoint = NOCreateComObject("GeoMedia.Point")
        line = NOCreateComObject("GeoMedia.PolylineGeometry")
        fromPoint.X = xfrom
        fromPoint.Y = yfrom
        toPoint.X = xto
        toPoint.Y = yto
        line.Points.Add(fromPoint)
        line.Points.Add(toPoint)
        col.Add(line)
        MarkGeometries(col, 2, True, 3, True)
        NOReleaseComObject(fromPoint)
        NOReleaseComObject(toPoint)
        NOReleaseComObject(line)
    End Sub

    ''' <summary>
    ''' Resets the four outputs and then widens them by each geometry's range, so incoming values
    ''' are discarded. An empty list leaves xmin and ymin at Double.MaxValue and xmax and ymax at
    ''' Double.MinValue, and those are what a caller such as MarkGeometries passes on to
    ''' BringIntoView.
    ''' </summary>
    Public Sub GetGeometriesRange(ByVal geometries As List(Of Object), ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)
        xmin = Double.MaxValue
        ymin = Double.MaxValue
        xmax = Double.MinValue
        ymax = Double.MinValue
        Dim x1, y1, x2, y2 As Double
        For i As Integer = 0 To geometries.Count - 1
            ' Each geometry gets fresh sentinels because GetGeometryRange only widens what it is
            ' given for most types; a geometry it does not handle leaves the sentinels in place
            ' and so changes nothing here.
            x1 = Double.MaxValue
            x2 = Double.MinValue
            y1 = Double.MaxValue
            y2 = Double.MinValue
            GetGeometryRange(geometries(i), x1, y1, x2, y2)
            If x1 < xmin Then xmin = x1
            If y1 < ymin Then ymin = y1
            If x2 > xmax Then xmax = x2
            If y2 > ymax Then ymax = y2
        Next
    End Sub
    ''' <summary>
    ''' Widens the four ByRef values by the geometry's extent, except for a point, whose coordinates
    ''' overwrite them. Polylines, polygons and rectangles are reduced to a point collection that
    ''' the loop at the end scans. A composite polyline's parts are joined into one collection, and
    ''' a composite polygon recurses into each part with the same outputs. Other linear kinds, such
    ''' as arcs and plain lines, leave pts Nothing and the values unchanged.
    ''' </summary>
    Public Sub GetGeometryRange(ByVal geometry As Object, ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)
        'Get the point collection of the geometry
        Dim pts As Intergraph.GeoMedia.PBasic.Points = Nothing
        If Me.IsPointGeometry(geometry) Then
            Dim point1 As Intergraph.GeoMedia.PBasic.PointGeometry = CType(geometry, Intergraph.GeoMedia.PBasic.PointGeometry)
            xmin = point1.Origin.X
            ymin = point1.Origin.Y
            xmax = point1.Origin.X
            ymax = point1.Origin.Y
        ElseIf Me.IsLinearGeometry(geometry) Then
            Dim line As Intergraph.GeoMedia.PBasic.PolylineGeometry = TryCast(geometry, Intergraph.GeoMedia.PBasic.PolylineGeometry)
            If line IsNot Nothing Then
                pts = CType(geometry, Intergraph.GeoMedia.PBasic.PolylineGeometry).Points
            Else
                Dim lines As Intergraph.GeoMedia.PBasic.CompositePolylineGeometry = TryCast(geometry, Intergraph.GeoMedia.PBasic.CompositePolylineGeometry)
                If lines IsNot Nothing Then
                    pts = NOCreateComObject("GeoMedia.Points")
                    For i As Integer = 1 To lines.Count
                        ' Each part is cast to PolylineGeometry, so a part of any other type
                        ' throws here.
                        Dim pts2 As Intergraph.GeoMedia.PBasic.Points = CType(lines.Item(i), Intergraph.GeoMedia.PBasic.PolylineGeometry).Points
                        For j As Integer = 1 To pts2.Count
                            pts.Add(pts2.Item(j))
                        Next
                    Next
                End If
            End If

        ElseIf Me.IsAreaGeometry(geometry) Then
            Dim rect As Intergraph.GeoMedia.PBasic.RectangleGeometry = TryCast(geometry, Intergraph.GeoMedia.PBasic.RectangleGeometry)
            If TypeOf geometry Is Intergraph.GeoMedia.PBasic.PolygonGeometry Then
                pts = CType(geometry, Intergraph.GeoMedia.PBasic.PolygonGeometry).Points
            ElseIf rect IsNot Nothing Then
                ' The four corners, turned by the rotation about the origin corner.
                pts = NOCreateComObject("GeoMedia.Points")
                ' Rotation is taken in radians. For origin (10, 20), width 4, height 2 and
                ' rotation π/2, c = 0 and s = 1, which gives corners (10, 20), (10, 24), (8, 24)
                ' and (8, 20), so x spans 8 to 10 and y spans 20 to 24.
                Dim c As Double = System.Math.Cos(rect.Rotation), s As Double = System.Math.Sin(rect.Rotation)
                For Each wh As Double() In {New Double() {0, 0}, New Double() {rect.Width, 0}, New Double() {rect.Width, rect.Height}, New Double() {0, rect.Height}}
                    Dim corner As Intergraph.GeoMedia.PBasic.point = NOCreateComObject("GeoMedia.Point")
                    corner.X = rect.Origin.X + wh(0) * c - wh(1) * s
                    corner.Y = rect.Origin.Y + wh(0) * s + wh(1) * c
                    pts.Add(corner)
                Next
            Else
                ' A composite polygon widens the range by each of its parts.
                Dim parts As Intergraph.GeoMedia.PBasic.CompositePolygonGeometry = CType(geometry, Intergraph.GeoMedia.PBasic.CompositePolygonGeometry)
                For i As Integer = 1 To parts.Count
                    ' Recursing with the caller's variables folds every part into one combined
                    ' range.
                    GetGeometryRange(parts.Item(i), xmin, ymin, xmax, ymax)
                Next
            End If
        End If

        ' A collection holding a single point is not read, so it leaves the range unchanged.
        If (pts IsNot Nothing AndAlso pts.Count > 1) Then
            Dim pt As Intergraph.GeoMedia.PBasic.point
            For i As Integer = 1 To pts.Count
                pt = pts.Item(i)
                If pt.X < xmin Then xmin = pt.X
                If pt.Y < ymin Then ymin = pt.Y
                If pt.X > xmax Then xmax = pt.X
                If pt.Y > ymax Then ymax = pt.Y
            Next
        End If
    End Sub

    ''' <summary>
    ''' Widens the caller's values by the recordset's range from GetRangeRS, so they must be seeded
    ''' first, for example xmin with Double.MaxValue and xmax with Double.MinValue; values that are
    ''' already wider are kept.
    ''' </summary>
    Public Sub GetRecordsetRange(ByVal recordset As Intergraph.GeoMedia.PClient.GRecordset, ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)
        Dim lowerleft As Intergraph.GeoMedia.PBasic.point = Nothing
        Dim upperright As Intergraph.GeoMedia.PBasic.point = Nothing
        GetRangeRS(recordset, lowerleft, upperright)
        If lowerleft.X < xmin Then xmin = lowerleft.X
        If lowerleft.Y < ymin Then ymin = lowerleft.Y
        If upperright.X > xmax Then xmax = upperright.X
        If upperright.Y > ymax Then ymax = upperright.Y
        NOReleaseComObject(lowerleft)
        NOReleaseComObject(upperright)
    End Sub

    ''' <summary>
    ''' Applies the same widening for every recordset in the list; an empty list leaves the inputs
    ''' exactly as given.
    ''' </summary>
    Public Sub GetRecordsetsRange(ByVal recordsets As List(Of Intergraph.GeoMedia.PClient.GRecordset), ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)
        For i As Integer = 0 To recordsets.Count - 1
            Dim lowerleft As Intergraph.GeoMedia.PBasic.point = Nothing
            Dim upperright As Intergraph.GeoMedia.PBasic.point = Nothing
            GetRangeRS(recordsets(i), lowerleft, upperright)
            If lowerleft.X < xmin Then xmin = lowerleft.X
            If lowerleft.Y < ymin Then ymin = lowerleft.Y
            If upperright.X > xmax Then xmax = upperright.X
            If upperright.Y > ymax Then ymax = upperright.Y
            NOReleaseComObject(lowerleft)
            NOReleaseComObject(upperright)
        Next
    End Sub

    ''' <summary>
    ''' Zooms the map view to a window centred on the given box whose width and height are each the
    ''' box's extent plus minimumwidth. For xmin 1000, xmax 1200 and minimumwidth 100, the
    ''' half-width is 150, so x runs from 950 to 1250. A single point gets a 100 by 100 window
    ''' around it.
    ''' </summary>
    Public Sub BringIntoView(ByVal xmin As Double, ByVal ymin As Double, ByVal xmax As Double, ByVal ymax As Double, ByVal minimumwidth As Double)
        Dim xmin2, ymin2, xmax2, ymax2, zmin, zmax As Double
        Dim ycenter As Double = (ymin + ymax) / 2
        Dim xcenter As Double = (xmin + xmax) / 2
        GeoMediaExtensions.GetMapView(gobjGeoApp).GetRange(xmin2, ymin2, zmin, xmax2, ymax2, zmax)

        Dim xrange As Double = (xmax - xmin + minimumwidth) / 2
        Dim yrange As Double = (ymax - ymin + minimumwidth) / 2

        GeoMediaExtensions.GetMapView(gobjGeoApp).ZoomArea(xcenter - xrange, ycenter - yrange, 0, xcenter + xrange, ycenter + yrange, 0)

        GeoMediaExtensions.GetMapView(gobjGeoApp).Refresh()

    End Sub

    ''' <summary>
    ''' An OrientedPointGeometry counts as a point too, so it gets the point style in MarkGeometries
    ''' and its exact extent in GetGeometryRange.
    ''' </summary>
    Public Function IsPointGeometry(ByVal geometry As Object) As Boolean
        '-------------------------------------------------------------------------
        'Return True if input geometry is a point type geometry
        '-------------------------------------------------------------------------
        If TypeOf geometry Is Intergraph.GeoMedia.PBasic.PointGeometry _
          OrElse TypeOf geometry Is Intergraph.GeoMedia.PBasic.OrientedPointGeometry Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsAreaGeometry(ByVal geometry As Object) As Boolean
        '-------------------------------------------------------------------------
        'Return True if input geometry is an area type geometry
        '-------------------------------------------------------------------------
        If (TypeOf geometry Is Intergraph.GeoMedia.PBasic.CompositePolygonGeometry OrElse TypeOf geometry Is Intergraph.GeoMedia.PBasic.PolygonGeometry OrElse TypeOf geometry Is Intergraph.GeoMedia.PBasic.RectangleGeometry) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' GeometryCollection and BoundaryGeometry are treated as linear, so they take the linear style
    ''' whatever their parts are.
    ''' </summary>
    Public Function IsLinearGeometry(ByVal geometry As Object) As Boolean
        '-------------------------------------------------------------------------
        'Return True if input geometry is a linear type geometry
        '-------------------------------------------------------------------------
        If (TypeOf geometry Is Intergraph.GeoMedia.PBasic.ArcGeometry OrElse TypeOf geometry Is Intergraph.GeoMedia.PBasic.BoundaryGeometry OrElse TypeOf geometry Is Intergraph.GeoMedia.PBasic.CompositePolylineGeometry OrElse TypeOf geometry Is Intergraph.GeoMedia.PBasic.GeometryCollection OrElse TypeOf geometry Is Intergraph.GeoMedia.PBasic.LineGeometry OrElse TypeOf geometry Is Intergraph.GeoMedia.PBasic.PolylineGeometry) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Does nothing when no edit service exists or nothing is marked; any error raised by the
    ''' service is swallowed.
    ''' </summary>
    Public Sub UnmarkAll()
        Try
            If Me.mobjGeomEditService IsNot Nothing Then
                If Me.mobjGeomEditService.GeometryCount > 0 Then Me.mobjGeomEditService.RemoveAllGeometries()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Indices are 1-based here: the last geometry has index GeometryCount.
    ''' </summary>
    Public Sub RemoveLastGeometry()
        If Me.mobjGeomEditService.GeometryCount > 0 Then
            Me.mobjGeomEditService.RemoveGeometry(Me.mobjGeomEditService.GeometryCount)
        End If
    End Sub
    ''' <summary>
    ''' Accepts indices from 1 to GeometryCount; anything else, 0 included, shows a warning instead
    ''' of removing a geometry.
    ''' </summary>
    Public Sub RemoveGeometry(ByVal index As Integer)
        Try
            If index > 0 And Me.mobjGeomEditService.GeometryCount >= index Then Me.mobjGeomEditService.RemoveGeometry(index) _
            Else MsgBox("Ulovlig index i clsMarkObjects.removeGeometry " & index, MsgBoxStyle.Exclamation)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , ex.Source)
        End Try
    End Sub

    ''' <summary>
    ''' The edit service takes the map view control's Dispatch object; Nothing is ignored and the
    ''' previous view is kept.
    ''' </summary>
    Public Sub SetMapView(ByVal objMapView As Intergraph.GeoMedia.MapviewLib.GMMapView)
        If objMapView IsNot Nothing Then Me.mobjGeomEditService.MapView = objMapView.Dispatch
    End Sub

    ''' <summary>
    ''' Builds the styles only on the first call; later field changes reach the styles only through
    ''' the property setters, which call the single Fill methods themselves.
    ''' </summary>
    Private Sub FillAllStyles()
        If stylesdefined = True Then Exit Sub
        FillAreaStyle()
        FillLinearStyle()
        FillTextStyle()
        FillPointStyle()
        stylesdefined = True
    End Sub
    ''' <summary>
    ''' Copies the area fields into mobjAreaStyle and gives its boundary the linear mark settings.
    ''' It then copies the whole style into mobjAreaStyle2 and swaps in style2color for the fill
    ''' foreground and the boundary. Because style 2 is recopied on every run, changes to style 1
    ''' reach it each time this is called.
    ''' </summary>
    Private Sub FillAreaStyle()
        'Area fields
        Me.mobjAreaStyle.StyleUnits = miAreaStyleUnits
        Me.mobjAreaStyle.BackColor = mlAreaBackColor
        Me.mobjAreaStyle.BoundaryOn = mbAreaBoundaryOn
        Me.mobjAreaStyle.FillMode = miAreaFillMode
        Me.mobjAreaStyle.FillType = miAreaFillType
        Me.mobjAreaStyle.ForeColor = mlAreaForeColor
        Me.mobjAreaStyle.HatchSpacing = mdAreaHatchSpacing
        Me.mobjAreaStyle.HatchWidth = mdHatchWidth
        'Set a lineStyle object to the boundary of the AreaStyleService object
        Dim objLineStyle As Intergraph.GeoMedia.PView.LinearStyle
        ' The boundary is a LinearStyle reached through the area style; setting its properties
        ' changes the area's outline.
        objLineStyle = Me.mobjAreaStyle.Boundary
        objLineStyle.BackColor = mlLinearBackColor
        objLineStyle.BackStyle = miLinearBackStyle
        objLineStyle.BackWidth = mdLinearBackWidth
        objLineStyle.Color = mlLinearColor
        objLineStyle.ForeColor = mlLinearForeColor
        objLineStyle.ForeStyle = miLinearForeStyle
        objLineStyle.ForeWidth = mdLinearForeWidth
        objLineStyle.LineStyle = miLinearLineStyle
        objLineStyle.Mode = miLinearMode
        objLineStyle.StyleUnits = miLinearStyleUnits
        objLineStyle.Width = mdLinearWidth

        ' Copy writes into the existing mobjAreaStyle2, whereas the linear and point styles
        ' replace their second object with the result of Copy.
        mobjAreaStyle.Copy(mobjAreaStyle2)
        mobjAreaStyle2.ForeColor = Me.style2color
        mobjAreaStyle2.Boundary.Color = Me.style2color

    End Sub

    ''' <summary>
    ''' Writes the linear fields into the first linear style by property name and replaces the
    ''' second with a copy whose Color is style2color. The color comes from the fore color field,
    ''' which the LineColor setter keeps equal to the main color.
    ''' </summary>
    Private Sub FillLinearStyle()
        With mobjLinearStyle.StyleProperties
            .Item("UnitType").Value = miLinearStyleUnits
            .Item("Width").Value = mdLinearWidth
            .Item("Color").Value = mlLinearForeColor
            .Item("SequenceType").Value = miLinearLineStyle
            .Item("Translucency").Value = mlLinearTranslucency
            .Item("StartCap").Value = miLineStartCap
            .Item("EndCap").Value = miLineEndCap

        End With

        ' The copy replaces the previous second style object, so a reference taken earlier still
        ' holds the old settings.
        mobjLinearStyle2 = mobjLinearStyle.Copy
        mobjLinearStyle2.StyleProperties.Item("Color").Value = Me.style2color

    End Sub

    ''' <summary>
    ''' Writes the point fields into the first point style, scaling size by 200, then replaces the
    ''' second style with a copy whose OverrideColor is style2color and whose size is scaled by 300
    ''' instead. An error shows a message, and if it comes before the copy the second style keeps
    ''' its previous settings.
    ''' </summary>
    Private Sub FillPointStyle()
        On Error GoTo L1

        'Point fields
        With mobjPointStyle.StyleProperties
            .Item("UnitType").Value = miStyleUnits
            ' PointSize 1.5 gives 300 here and 450 in the second style.
            .Item("Size").Value = mdPointMarkSize * 200
            .Item("OverrideColor").Value = miColor
            .Item("Translucency").Value = mlPointTranslucency
            .Item("Source").Value = miHandleShape
        End With

        mobjPointStyle2 = mobjPointStyle.Copy
        mobjPointStyle2.StyleProperties.Item("OverrideColor").Value = Me.style2color
        mobjPointStyle2.StyleProperties.Item("Size").Value = mdPointMarkSize * 300

L0:
        Exit Sub
L1:
        MsgBox(Err.Description, , "NISConnAttributes.clsMarkObjects.FillPointStyle")

        GoTo L0
    End Sub

    Private Sub FillTextStyle()
    End Sub


    ''' <summary>
    ''' Creates the three style pairs and the edit service, then loads the defaults and builds the
    ''' styles. The edit service is given a map view only by SetMapView, MarkGeometries or
    ''' BlinkGeometry.
    ''' </summary>
    Sub New()

        ' On a new instance the fields start as Nothing, so this test always passes.
        If mobjAreaStyle Is Nothing Then
            mobjAreaStyle = NOCreateObject("Geomedia.AreaStyle")
            mobjLinearStyle = NOCreateObject("Geomedia.LinearStyle")
            mobjPointStyle = NOCreateObject("GeoMedia.HandleStyle")
            mobjAreaStyle2 = NOCreateObject("Geomedia.AreaStyle")
            mobjLinearStyle2 = NOCreateObject("Geomedia.LinearStyle")
            mobjPointStyle2 = NOCreateObject("GeoMedia.HandleStyle")
            mobjGeomEditService = NOCreateObject("GeoMedia.GeometryEditService")

            Me.mbCancelMark = False

            SetDefaultMarkAll()
        End If

    End Sub


    ''' <summary>
    ''' RS_MarkAll_CountDown calls DoEvents after each record, so an event handler can call this
    ''' during a run and stop it at the next record.
    ''' </summary>
    Public Sub SetCancelMark(ByVal bCancel As Boolean)
        mbCancelMark = bCancel

    End Sub
    ''' <summary>
    ''' Appends one geometry to the current marks in style set 1, picking the area, linear or point
    ''' style by its exact type. A bare Point is first turned into a PointGeometry with the same X,
    ''' Y and Z. Text points, unknown types and errors return False, the last after a message. Pass
    ''' FillStyles False when the caller has already filled the styles, as RS_MarkAll_CountDown
    ''' does.
    ''' </summary>
    Function MarkGeometry(ByVal objGeom As Object, Optional ByVal FillStyles As Boolean = True) As Boolean
        Dim objPoint As Intergraph.GeoMedia.PBasic.PointGeometry

        Try
            If FillStyles = True Then
                Call FillAllStyles()
            End If

            ' The result is set before the type dispatch, so every branch that does not return
            ' False yields True.
            MarkGeometry = True

            If TypeOf objGeom Is Intergraph.GeoMedia.PBasic.ArcGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.point Then
                objPoint = NOCreateObject("GeoMedia.PointGeometry")
                objPoint.Origin.X = DirectCast(objGeom, Intergraph.GeoMedia.PBasic.point).X
                objPoint.Origin.Y = DirectCast(objGeom, Intergraph.GeoMedia.PBasic.point).Y
                objPoint.Origin.Z = DirectCast(objGeom, Intergraph.GeoMedia.PBasic.point).Z
                objGeom = objPoint
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
                ' Only the temporary PointGeometry built for a bare Point is released here; a
                ' geometry passed in by the caller is left to the caller.
                NOReleaseComObject(objPoint)

            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.BoundaryGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.CompositePolygonGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjAreaStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.CompositePolylineGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.GeometryCollection Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.LineGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.OrientedPointGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.PointGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.PolygonGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjAreaStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.PolylineGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.RectangleGeometry Then

                mobjGeomEditService.AppendGeometry(objGeom, mobjAreaStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.TextPointGeometry Then

                Return False


            Else
                Return False
            End If

        Catch ex As Exception
            MsgBox("Feil ved merking av geometri" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.Exclamation, "Merking av geometri")
            Return False
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Blinks one geometry in style set 1 by appending, removing and appending it again with 200 ms
    ''' pauses, ending with it shown; points and oriented points go through two cycles and so appear
    ''' three times. It first points the edit service at the current map view. Here RemoveGeometry
    ''' is given the geometry object itself rather than an index. Raster, text and unknown
    ''' geometries return False.
    ''' </summary>
    Function BlinkGeometry(ByVal objGeom As Object, Optional ByVal FillStyles As Boolean = True) As Boolean
        Dim objPoint As Intergraph.GeoMedia.PBasic.PointGeometry
        Dim iSleep As Integer = 200

        BlinkGeometry = True
        Me.SetMapView(GeoMediaExtensionsNIS.GetMapView)

        Try
            If FillStyles = True Then
                Call FillAllStyles()
            End If

            If TypeOf objGeom Is Intergraph.GeoMedia.PBasic.ArcGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)

            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.point Then
                objPoint = NOCreateObject("GeoMedia.PointGeometry")
                objPoint.Origin.X = DirectCast(objGeom, Intergraph.GeoMedia.PBasic.point).X
                objPoint.Origin.Y = DirectCast(objGeom, Intergraph.GeoMedia.PBasic.point).Y
                objPoint.Origin.Z = DirectCast(objGeom, Intergraph.GeoMedia.PBasic.point).Z
                objGeom = objPoint
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
                NOReleaseComObject(objPoint)

            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.BoundaryGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.CompositePolygonGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjAreaStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjAreaStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.CompositePolylineGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.GeometryCollection Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.LineGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.OrientedPointGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.PointGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjPointStyle)

            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.PolygonGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjAreaStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjAreaStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.PolylineGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
                Sleep(iSleep)
                mobjGeomEditService.RemoveGeometry(objGeom)
                Sleep(iSleep)
                mobjGeomEditService.AppendGeometry(objGeom, mobjLinearStyle)
            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PRaster.RasterGeometry Then

                Return False


            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.RectangleGeometry Then
                mobjGeomEditService.AppendGeometry(objGeom, mobjAreaStyle)
                Return False


            ElseIf TypeOf objGeom Is Intergraph.GeoMedia.PBasic.TextPointGeometry Then

                Return False


            Else

                Return False
            End If

        Catch ex As Exception
            MsgBox("Feil ved blinking av geometri" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.Exclamation, "Blinking av geometri")
        Finally
        End Try

    End Function


    ''' <summary>
    ''' Sets the main, back and fore line style together and rebuilds the linear style pair at once;
    ''' the area boundary, which also reads these fields, changes only when FillAreaStyle next runs.
    ''' </summary>
    Public Property LineStyle() As Short
        Get
            Return miLinearLineStyle
        End Get
        Set(ByVal Value As Short)
            miLinearLineStyle = Value
            miLinearBackStyle = Value
            miLinearForeStyle = Value

            FillLinearStyle()
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the main color, while FillLinearStyle writes the fore color, so the
    ''' setter keeps all three color fields equal.
    ''' </summary>
    Public Property LineColor() As Integer

        Get
            Return mlLinearColor
        End Get

        Set(ByVal Value As Integer)
            mlLinearColor = Value
            mlLinearBackColor = Value
            mlLinearForeColor = Value

            FillLinearStyle()

        End Set

    End Property

    ''' <summary>
    ''' Translucency goes into the first linear style and reaches the second through the copy.
    ''' </summary>
    Public Property LineTranslucency() As Integer

        Get
            Return mlLinearTranslucency
        End Get

        Set(ByVal Value As Integer)
            mlLinearTranslucency = Value

            FillLinearStyle()

        End Set

    End Property

    ''' <summary>
    ''' All three widths move together; FillLinearStyle writes the main width to the style's Width
    ''' property.
    ''' </summary>
    Public Property LineWidth() As Double
        Get
            Return mdLinearWidth
        End Get
        Set(ByVal Value As Double)
            mdLinearWidth = Value
            mdLinearForeWidth = Value
            mdLinearBackWidth = Value

            FillLinearStyle()
        End Set
    End Property

    ''' <summary>
    ''' Written to the EndCap property of both linear styles on rebuild.
    ''' </summary>
    Public Property LineEndCap() As Integer
        'Dette er hvordan linjen skal enden slutte ved reduseres av vektall.
        Get
            Return miLineEndCap
        End Get
        Set(ByVal Value As Integer)
            miLineEndCap = Value

            FillLinearStyle()
        End Set
    End Property

    ''' <summary>
    ''' Written to the StartCap property of both linear styles on rebuild.
    ''' </summary>
    Public Property LineStartCap() As Integer
        'Dette er hvordan linjen skal startet enden ved økes av vektall.
        'Jo høyere tallet er, jo større blir linjen stykket sees mot origo.
        Get
            Return miLineStartCap
        End Get
        Set(ByVal Value As Integer)
            miLineStartCap = Value

            FillLinearStyle()
        End Set
    End Property

    '------------------------ Point properties



    Public Property PointColor() As Integer
        Get
            Return miColor

        End Get

        Set(ByVal Value As Integer)
            miColor = Value
            FillPointStyle()

        End Set

    End Property

    ''' <summary>
    ''' The stored value is the unscaled size; the point styles receive it times 200 and times 300.
    ''' </summary>
    Public Property PointSize() As Double
        Get
            Return mdPointMarkSize
        End Get

        Set(ByVal Value As Double)
            mdPointMarkSize = Value
            FillPointStyle()
        End Set

    End Property

    ''' <summary>
    ''' Written to the point style's Source property on rebuild.
    ''' </summary>
    Public Property PointShape() As Short
        Get
            Return miHandleShape
        End Get

        Set(ByVal Value As Short)
            miHandleShape = Value
            FillPointStyle()
        End Set

    End Property

    ''' <summary>
    ''' Only the first point style is set directly; the second inherits the translucency through the
    ''' copy.
    ''' </summary>
    Public Property PointTranslucency() As Integer
        Get
            Return mlPointTranslucency
        End Get

        Set(ByVal Value As Integer)
            mlPointTranslucency = Value
            FillPointStyle()
        End Set
    End Property

    'AreaStyle

    Public Property FillBackColor() As Integer
        Get
            Return mlAreaBackColor
        End Get
        Set(ByVal Value As Integer)
            mlAreaBackColor = Value
            FillAreaStyle()
        End Set
    End Property

    ''' <summary>
    ''' Both area styles are rebuilt, but the second keeps style2color as its foreground, so this
    ''' setter in effect changes only the first style's fill color.
    ''' </summary>
    Public Property FillForeColor() As Integer
        Get
            Return mlAreaForeColor
        End Get
        Set(ByVal Value As Integer)
            mlAreaForeColor = Value
            FillAreaStyle()
        End Set
    End Property

    ''' <summary>
    ''' Marks every record of the recordset in style set 1 on top of existing marks, reports
    ''' progress in the status bar and returns the running count. lCountDown is the count to start
    ''' from and lNrOfObj the total shown after "av". Starting at 10 of 50 and marking 5 records
    ''' ends with the status "15 av 50 er merket." and a return value of 15. It returns lCountDown
    ''' for an empty recordset, -1 when cancelled and 0 after an error.
    ''' </summary>
    Public Function RS_MarkAll_CountDown(ByVal objRS As Intergraph.GeoMedia.PClient.GRecordset, ByVal lCountDown As Integer, ByVal lNrOfObj As Integer) As Integer
        Dim lTotal As Integer
        Dim objRSU As New clsRSUtil
        Dim objGeom As Object = Nothing
        Dim strGeom As String
        Dim objNewRS As Intergraph.GeoMedia.PClient.GRecordset = Nothing
        Dim lAnswer As Integer
        Dim storageService As Intergraph.GeoMedia.PClient.GeometryStorageService = Nothing

        Try
            storageService = NOCreateObject("GeoMedia.GeometryStorageService")

            ' Both parameters are reused here: the total moves to lTotal and lNrOfObj becomes
            ' the running counter.
            lTotal = lNrOfObj
            lNrOfObj = lCountDown

            Call FillAllStyles()

            strGeom = objRSU.GetGeometryFieldName(objRS)


            objNewRS = TransformRS(mobjGeomEditService.MapView, objRS, strGeom)


            With objNewRS
                ' With no records, the loop is skipped and the starting count is returned.
                If .EOF And .BOF Then
                Else
                    While Not .EOF
                        ' The cancel flag is checked before each record, so a cancel takes effect
                        ' only between records.
                        If Not mbCancelMark Then
                            ' objGeom is reused for every record; GetGeometry refills it from the
                            ' record's geometry field.
                            storageService.GetGeometry(.GFields(strGeom), objGeom)
                            MarkGeometry(objGeom, False)
                            lNrOfObj = lNrOfObj + 1
                            Call StatMess(lNrOfObj & " av " & lTotal & " er merket.")

                            .MoveNext()
                        Else
                            ' The result is set to -1 here, and Exit Try skips the assignment
                            ' after the loop, so -1 is what the caller gets.
                            RS_MarkAll_CountDown = -1
                            ' Answering Yes removes every mark held by the edit service, including
                            ' marks made before this call.
                            lAnswer = MsgBox("Vil du fjerne allerede foretatte markeringer?", vbYesNo, "Merking avbrutt.")
                            If lAnswer = vbYes Then
                                Call StatMess("Merking avbrutt. Merking fjernes...")
                                Call UnmarkAll()
                                Call StatMess("Merking avbrutt. Allerede foretatte markeringer fjernet.")
                            Else
                                Call StatMess("Merking avbrutt.")
                            End If

                            Exit Try
                        End If
                        ' DoEvents lets the UI repaint and run a handler that calls SetCancelMark.
                        System.Windows.Forms.Application.DoEvents()

                    End While
                End If

            End With
            RS_MarkAll_CountDown = lNrOfObj
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , ex.Source)
            RS_MarkAll_CountDown = 0
        Finally
            ' Releases the storage service and the transformed recordset on every path, including
            ' cancel and error.
            NOFinalReleaseComObject(storageService)
            NOFinalReleaseComObject(objNewRS)

            objGeom = Nothing
            objRSU = Nothing
            objNewRS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes the message to the application's status bar in frame iFrame, which is 1 unless
    ''' another frame is given.
    ''' </summary>
    Private Sub StatMess(ByVal strMess As String, Optional ByVal iFrame As Integer = 1)
        '-------------------------------------------------
        'Sets the StatusBar string.
        '-------------------------------------------------
        Gardeto.WinMap.Felles.gobjGeoApp.SetStatusBar(strMess, iFrame)
    End Sub

    ''' <summary>
    ''' Returns a new style definition based on "Simple Line Style", renamed, with width 50 and the
    ''' given color; it neither uses nor changes the class's mark styles. On any error it shows a
    ''' message and returns Nothing.
    ''' </summary>
    Public Function MakeLinearStyleDefinition(Optional ByVal lColor As Long = 35) As Intergraph.GeoMedia.PView.StyleDefinition
        On Error GoTo L1
        Dim objStyleFac As Intergraph.GeoMedia.PView.StyleService
        Dim objStyleDef As Intergraph.GeoMedia.PView.StyleDefinition = Nothing
        Dim objStyleProps As Intergraph.GeoMedia.PView.StyleProperties
        objStyleFac = New Intergraph.GeoMedia.PView.StyleService
        ' Set to Nothing first so that the error path returns Nothing.
        MakeLinearStyleDefinition = Nothing

        objStyleFac.GetStyle("Simple Line Style", objStyleDef)
        objStyleDef.Name = "LinjeStil"
        objStyleProps = objStyleDef.StyleProperties

        objStyleProps.Item("Width").Value = 50.0#
        objStyleProps.Item("Color").Value = lColor

        MakeLinearStyleDefinition = objStyleDef
L0:
        ' Only the local variable is cleared; the function result still refers to the definition.
        objStyleDef = Nothing
        Exit Function
L1:
        MsgBox(Err.Description, , "modStyles.MakeLinearStyleDefinition")
        GoTo L0

    End Function


End Class
