Namespace Gardeto.WinMap.Felles

    ''' <summary>
    ''' Recordsets of a table through an originating pipe, transformed to a map view's coordinate
    ''' system, and helpers on their geometry fields.
    ''' </summary>
    <CLSCompliant(False)>
    Public Module modRecordset

        ''' <summary>Spatial operator: the feature touches the filter geometry.</summary>
        Private Const SPATIAL_TOUCHES As Integer = 1
        ''' <summary>Spatial operator: the feature lies entirely inside the filter geometry.</summary>
        Private Const SPATIAL_ENTIRELYCONTAINEDBY As Integer = 5

        ''' <summary>
        ''' Opens table of the connection as rs, with where as filter ("" for all rows). With a
        ''' spatial filter geometry only features touching it (or, with bEntirelyInside, lying
        ''' inside it) are included. With bTransform and a map view the geometry is transformed to
        ''' the map view's coordinate system. When the filter fails and bFilterFallback is set, the
        ''' whole table is opened instead. On failure rs is Nothing, False is returned and, with
        ''' bShowErrors, the error is shown.
        ''' </summary>
        Public Function CreateRecordset(ByVal objMapView As Object, ByVal objConn As PClient.Connection, ByVal strTable As String, _
                                        ByVal strWhere As String, ByRef rs As PClient.GRecordset, _
                                        Optional ByVal bTransform As Boolean = True, Optional ByVal bEntirelyInside As Boolean = False, _
                                        Optional ByVal objSpatialFilterGeometry As Object = Nothing, Optional ByVal bShowErrors As Boolean = False, _
                                        Optional ByVal bFilterFallback As Boolean = False) As Boolean
            Dim objPipe As PClient.OriginatingPipe = Nothing
            Dim strGeometryField As String

            rs = Nothing
            Try
                objConn.CreateOriginatingPipe(objPipe)
                With objPipe
                    .Table = strTable
                    .Filter = strWhere
                    If objSpatialFilterGeometry IsNot Nothing Then
                        If bEntirelyInside Then
                            .SpatialCriteria = SPATIAL_ENTIRELYCONTAINEDBY
                        Else
                            .SpatialCriteria = SPATIAL_TOUCHES
                        End If
                        .SpatialGeometryFilter = objSpatialFilterGeometry
                    End If
                    Try
                        rs = .OutputRecordset
                    Catch ex As Exception
                        If Not bFilterFallback OrElse strWhere = "" Then Throw
                        .Filter = ""
                        rs = .OutputRecordset
                    End Try
                End With

                If bTransform AndAlso objMapView IsNot Nothing Then
                    strGeometryField = GetGeometryFieldNameFromRS(rs)
                    If strGeometryField <> "" Then rs = TransformRS(objMapView, rs, strGeometryField)
                End If
                Return True
            Catch ex As Exception
                rs = Nothing
                If bShowErrors Then MsgBox(ex.Message & vbCrLf & strTable & " : " & strWhere, MsgBoxStyle.Exclamation, "modRecordset.CreateRecordset")
                Return False
            Finally
                NOReleaseComObject(objPipe)
            End Try
        End Function

        ''' <summary>
        ''' A rectangular polygon from (xmin, ymin) to (xmax, ymax), for a spatial filter.
        ''' </summary>
        Public Function SpatialFilterGeometry(ByVal xmin As Double, ByVal ymin As Double, ByVal xmax As Double, ByVal ymax As Double) As PBasic.PolygonGeometry
            Dim objPolygon As PBasic.PolygonGeometry = NOCreateObject("GeoMedia.PolygonGeometry")
            Dim objPoint As PBasic.point

            For Each xy As Double() In {New Double() {xmin, ymin}, New Double() {xmax, ymin}, New Double() {xmax, ymax}, New Double() {xmin, ymax}}
                objPoint = NOCreateObject("GeoMedia.Point")
                objPoint.X = xy(0)
                objPoint.Y = xy(1)
                objPolygon.Points.Add(objPoint)
            Next
            Return objPolygon
        End Function

        ''' <summary>
        ''' The recordset with the geometry of strGeometryField transformed to the coordinate system
        ''' of the map view. Without a map view or a geometry field the recordset is returned as it is.
        ''' </summary>
        Public Function TransformRS(ByVal objMapView As Object, ByVal rs As PClient.GRecordset, ByVal strGeometryField As String) As PClient.GRecordset
            If objMapView Is Nothing OrElse rs Is Nothing OrElse strGeometryField = "" Then Return rs

            Dim objCSM As PCSS.CoordSystemsMgr = objMapView.CoordSystemsMgr
            Dim objPipe As PCSS.CSSTransformPipe = NOCreateObject("GeoMedia.CSSTransformPipe")
            With objPipe
                .CoordSystemsMgr = objCSM
                .InputRecordset = rs
                .InputGeometryFieldName = strGeometryField
                .OutputCSGUID = objCSM.CoordSystem.GUID
                TransformRS = .OutputRecordset
            End With
            NOReleaseComObject(objPipe)
        End Function

        ''' <summary>
        ''' The originating pipe the recordset was read through, or Nothing (no recordset, or one
        ''' that did not come from a pipe).
        ''' </summary>
        Public Function GetOriginatingPipeFromRS(ByVal rs As PClient.GRecordset) As PClient.OriginatingPipe
            If rs Is Nothing Then Return Nothing
            Try
                Return TryCast(rs.GetExtension("OriginatingPipe"), PClient.OriginatingPipe)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Name of the recordset's first spatial or graphic field, "" when it has none.
        ''' </summary>
        Public Function GetGeometryFieldNameFromRS(ByVal rs As PClient.GRecordset) As String
            For Each objField As PClient.GField In rs.GFields
                If objField.Type = PClient.GConstants.gdbSpatial Or objField.Type = PClient.GConstants.gdbGraphic Then
                    Return objField.Name
                End If
            Next
            Return ""
        End Function

        ''' <summary>
        ''' The field of this name in the recordset.
        ''' </summary>
        Public Function GetFieldFromRS(ByVal rs As PClient.GRecordset, ByVal strFieldName As String) As PClient.GField
            Return rs.GFields(strFieldName)
        End Function

        ''' <summary>
        ''' The range of the geometries of all records: lower left and upper right corner. Without
        ''' any geometry the corners are (MaxValue, MaxValue) and (MinValue, MinValue), so they do not
        ''' widen a range they are added to. The recordset is left on its first record.
        ''' </summary>
        Public Sub GetRangeRS(ByVal rs As PClient.GRecordset, ByRef objLowerLeft As PBasic.point, ByRef objUpperRight As PBasic.point)
            Dim xmin As Double = Double.MaxValue, ymin As Double = Double.MaxValue
            Dim xmax As Double = Double.MinValue, ymax As Double = Double.MinValue
            Dim objGeometry As Object = Nothing

            If rs IsNot Nothing AndAlso Not (rs.EOF And rs.BOF) Then
                rs.MoveFirst()
                While Not rs.EOF
                    GeoMediaExtensions.GetGeometryObject(rs, objGeometry)
                    If objGeometry IsNot Nothing Then AddGeometryRange(objGeometry, xmin, ymin, xmax, ymax)
                    rs.MoveNext()
                End While
                rs.MoveFirst()
            End If

            objLowerLeft = NOCreateObject("GeoMedia.Point")
            objLowerLeft.X = xmin
            objLowerLeft.Y = ymin
            objUpperRight = NOCreateObject("GeoMedia.Point")
            objUpperRight.X = xmax
            objUpperRight.Y = ymax
        End Sub

        ''' <summary>
        ''' Widens the range by the vertices of a geometry. Arcs count as their end points.
        ''' </summary>
        Private Sub AddGeometryRange(ByVal objGeometry As Object, ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)
            If TypeOf objGeometry Is PBasic.PointGeometry Or TypeOf objGeometry Is PBasic.OrientedPointGeometry Or TypeOf objGeometry Is PBasic.TextPointGeometry Then
                AddPointRange(objGeometry.Origin, xmin, ymin, xmax, ymax)
            ElseIf TypeOf objGeometry Is PBasic.PolylineGeometry Or TypeOf objGeometry Is PBasic.PolygonGeometry Then
                For Each objPoint As PBasic.point In objGeometry.Points
                    AddPointRange(objPoint, xmin, ymin, xmax, ymax)
                Next
            ElseIf TypeOf objGeometry Is PBasic.LineGeometry Then
                AddPointRange(objGeometry.Start, xmin, ymin, xmax, ymax)
                AddPointRange(objGeometry.End, xmin, ymin, xmax, ymax)
            ElseIf TypeOf objGeometry Is PBasic.ArcGeometry Then
                AddPointRange(objGeometry.StartPoint, xmin, ymin, xmax, ymax)
                AddPointRange(objGeometry.EndPoint, xmin, ymin, xmax, ymax)
            ElseIf TypeOf objGeometry Is PBasic.RectangleGeometry Then
                Dim objRect As PBasic.RectangleGeometry = objGeometry
                Dim c As Double = System.Math.Cos(objRect.Rotation), s As Double = System.Math.Sin(objRect.Rotation)
                For Each wh As Double() In {New Double() {0, 0}, New Double() {objRect.Width, 0}, New Double() {objRect.Width, objRect.Height}, New Double() {0, objRect.Height}}
                    AddXYRange(objRect.Origin.X + wh(0) * c - wh(1) * s, objRect.Origin.Y + wh(0) * s + wh(1) * c, xmin, ymin, xmax, ymax)
                Next
            ElseIf TypeOf objGeometry Is PBasic.BoundaryGeometry Then
                AddGeometryRange(objGeometry.Exterior, xmin, ymin, xmax, ymax)
            ElseIf TypeOf objGeometry Is PBasic.CompositePolylineGeometry Or TypeOf objGeometry Is PBasic.CompositePolygonGeometry Or TypeOf objGeometry Is PBasic.GeometryCollection Then
                For i As Integer = 1 To objGeometry.Count
                    AddGeometryRange(objGeometry.Item(i), xmin, ymin, xmax, ymax)
                Next
            End If
        End Sub

        Private Sub AddPointRange(ByVal objPoint As PBasic.point, ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)
            AddXYRange(objPoint.X, objPoint.Y, xmin, ymin, xmax, ymax)
        End Sub

        Private Sub AddXYRange(ByVal x As Double, ByVal y As Double, ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)
            If x < xmin Then xmin = x
            If y < ymin Then ymin = y
            If x > xmax Then xmax = x
            If y > ymax Then ymax = y
        End Sub

    End Module

End Namespace
