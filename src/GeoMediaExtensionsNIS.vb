Imports Intergraph.GeoMedia
Imports Intergraph.GeoMedia.PClient
Imports Intergraph.GeoMedia.PBasic
Imports Intergraph.GeoMedia.PView
Imports Intergraph.GeoMedia.PLSS
Imports Intergraph.GeoMedia.PCSS
Imports Gardeto.WinMap.Felles
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

''' <summary>
''' Ikke i bruk for øyeblikket.
''' </summary>
<CLSCompliant(False)>
Public Module GeoMediaExtensionsNIS

    '--- __getActiveLegend
    Public Function GetActiveLegend() As PView.Legend
        If (gobjGeoApp Is Nothing) Then
            Return Nothing
        End If

        Dim objMapWindow As GeoMedia.MapWindow
        Dim objMapView As MapviewLib.GMMapView
        Dim objLegend As PView.Legend

        ' Returns Nothing when there is no application, no active window or no map view.
        objMapWindow = gobjGeoApp.ActiveWindow
        If (objMapWindow Is Nothing) Then
            Return Nothing
        End If

        objMapView = objMapWindow.MapView
        If (objMapView Is Nothing) Then
            Return Nothing
        End If

        objLegend = objMapView.Legend

        '-- utils
        NOReleaseComObject(objMapView)
        NOReleaseComObject(objMapWindow)

        Return objLegend
    End Function


    '--- GetConnections
    Public Function GetConnections() As PClient.Connections
        If (gobjGeoApp Is Nothing) Then
            Return Nothing
        End If

        Dim objConnections As PClient.Connections = Nothing, objDocument As GeoMedia.Document

        objDocument = gobjGeoApp.Document
        ' Returns Nothing when there is no application or no open document.
        If (Not objDocument Is Nothing) Then
            objConnections = objDocument.Connections

            '-- utils
            NOReleaseComObject(objDocument)
        End If

        Return objConnections
    End Function

    Public Function GetLegends() As PView.Legends
        If (gobjGeoApp Is Nothing) Then
            Return Nothing
        End If

        Dim objDocument As GeoMedia.Document
        Dim objLegends As PView.Legends

        objDocument = gobjGeoApp.Document

        If (objDocument Is Nothing) Then
            Return Nothing
        End If

        objLegends = objDocument.Legends

        '--- utils
        NOReleaseComObject(objDocument)

        Return objLegends
    End Function

    Public Function GetLibraryConnections() As PLSS.LibraryConnections
        If (gobjGeoApp Is Nothing) Then
            Return Nothing
        End If

        Dim objDocument As GeoMedia.Document
        Dim objLibraryConnections As PLSS.LibraryConnections

        objDocument = gobjGeoApp.Document
        If (objDocument Is Nothing) Then
            Return Nothing
        End If

        objLibraryConnections = objDocument.LibraryConnections

        NOReleaseComObject(objDocument)

        Return objLibraryConnections

    End Function

    Public Function GetCoordSystemsMgr() As PCSS.CoordSystemsMgr
        If (gobjGeoApp Is Nothing) Then
            Return Nothing
        End If

        Dim objDocument As GeoMedia.Document
        Dim objCoordSystemsMgr As PCSS.CoordSystemsMgr

        objDocument = gobjGeoApp.Document
        If (objDocument Is Nothing) Then
            Return Nothing
        End If

        objCoordSystemsMgr = objDocument.CoordSystemsMgr

        '--- utils
        NOReleaseComObject(objDocument)

        Return objCoordSystemsMgr

    End Function

    Public Function GetActiveWindow() As GeoMedia.MapWindow
        If (gobjGeoApp Is Nothing) Then
            Return Nothing
        End If

        Return gobjGeoApp.ActiveWindow
    End Function


    '--- GetMapView
    Public Function GetMapView() As MapviewLib.GMMapView
        If (gobjGeoApp Is Nothing) Then
            Return Nothing
        End If

        Dim objMapWindow As GeoMedia.MapWindow, objMapView As MapviewLib.GMMapView

        objMapWindow = GetActiveWindow()
        If (objMapWindow Is Nothing) Then
            Return Nothing
        End If
        objMapView = objMapWindow.MapView

        '-- utils
        NOReleaseComObject(objMapWindow)

        Return objMapView
    End Function


    '--- GetDocument
    Public Function GetDocument() As GeoMedia.Document
        If (gobjGeoApp Is Nothing) Then
            Return Nothing
        End If
        Return gobjGeoApp.Document
    End Function

    ''' <summary>
    ''' Returnerer GeometryType ("Polyline", "Point" etc.).
    ''' </summary>
    Public Function GeometryType(ByVal rs As PClient.GRecordset, Optional ByVal geometryfieldname As String = "") As String
        Dim geo As Object = Nothing, gt As String
        GeoMediaExtensions.GetGeometryObject(Of Object)(rs, geo, geometryfieldname)
        gt = geo.Type
        NOReleaseComObject(geo)
        Return gt
    End Function

    Public Sub ReloadEntries(ByVal activelegend As PView.Legend, ByVal ParamArray tablenames As String())
        If (activelegend Is Nothing) Then
            Exit Sub
        End If

        Dim objLegendEntries As PView.LegendEntries, objLegendEntry As PView.LegendEntry
        Dim objOriginatingPipe As PClient.OriginatingPipe = Nothing, objRecordset As PClient.GRecordset
        Dim i As Integer, ii As Integer, iii As Integer, iNumEntries As Integer
        Dim objException As Exception = Nothing
        Dim j As Integer, iNumTables As Integer

        '--- convert all table names to lowercase
        For j = 0 To tablenames.Length - 1
            ' When the caller passes an array rather than separate arguments, that array is
            ' changed in place and its entries come back trimmed and lowercased. The match
            ' below lowercases only the pipe table name, so " Pipes" and "PIPES" both match a
            ' pipe table "pipes".
            tablenames(j) = LCase(Trim(tablenames(j)))
        Next

        '--- loop through all legendentries in the legend to see if
        '    their tables are contained in our search list
        objLegendEntries = activelegend.LegendEntries
        iNumEntries = objLegendEntries.Count
        For i = 1 To iNumEntries

            objLegendEntry = objLegendEntries.Item(i)

            '---- DisplayModes
            ' 0=false;
            ' show geometry centered;
            ' show geometry at low vertex;
            ' show geometry at high vertex;
            ' show geometry geometry;
            ' show geometry with labels;
            ' show all geometry;
            ' dmChargeMap,
            ' dmGraduatedMap

            If (Not objLegendEntry Is Nothing AndAlso objLegendEntry.DisplayMode = 1 Or objLegendEntry.DisplayMode = 3) Then

                '--- get the originating pipe of the LegendEntry's input Recordset
                objOriginatingPipe = modRecordset.GetOriginatingPipeFromRS(DirectCast(objLegendEntry.InputRecordset, PClient.GRecordset))

                If (Not objOriginatingPipe Is Nothing) Then
                    iNumTables = tablenames.Length - 1
                    For ii = 0 To iNumTables
                        If (LCase(objOriginatingPipe.Table) = tablenames(ii)) Then
                            objRecordset = objOriginatingPipe.OutputRecordset
                            If (Not objRecordset Is Nothing) Then
                                objRecordset.Close()
                                NOReleaseComObject(objRecordset)
                            End If
                        End If
                    Next
                End If

            End If

            NOReleaseComObject(objOriginatingPipe)
            NOReleaseComObject(objLegendEntry)
        Next

        ' Reloading runs as a second pass so that every matching recordset is closed before
        ' any entry reloads. This pass reloads every entry in display mode 1 or 3 whose source
        ' validates, not only the entries that matched.
        For iii = 1 To objLegendEntries.Count

            objLegendEntry = objLegendEntries.Item(iii)

            If ((objLegendEntry.DisplayMode = 1) Or (objLegendEntry.DisplayMode = 3)) Then
                If objLegendEntry.ValidateSource Then
                    Try
                        objLegendEntry.LoadData()
                    Catch objException
                        Debug.Print("LoadData error." & objLegendEntry.Title & " " & Err.Number & Err.Description)
                    End Try
                End If
            End If

            '-- utils
            NOReleaseComObject(objLegendEntry)

        Next

        Dim objMapView As MapviewLib.GMMapView
        ' Fit and Refresh go to the active window's map view, so they reach the legend passed
        ' in only when that legend belongs to the active window.
        objMapView = GetActiveWindow.MapView
        objMapView.Legend.Fit()
        objMapView.Refresh()
        objMapView = Nothing

        NOReleaseComObject(objLegendEntries)
    End Sub

    ''' <summary>
    ''' Removes duplicate Points from a PolylineGeometry.
    ''' Two consequtive points with delta values of less than 0.01 are regarded as duplicates.
    ''' </summary>
    ''' <param name="inputpolyline">Polygeometry with possible duplicate points</param>
    ''' <returns>Polygeometry without duplicate points</returns>
    Public Function RemoveDuplicatePoints(ByVal inputpolyline As PolylineGeometry) As PolylineGeometry
        Dim outputpolyline As PolylineGeometry, prevx As Double = Double.MinValue, prevy As Double = Double.MinValue, i As Integer, iNum As Integer, objPoints As Points, objPoint As point

        outputpolyline = NOCreateObject("GeoMedia.PolylineGeometry")

        objPoints = inputpolyline.Points
        iNum = objPoints.Count
        For i = 1 To iNum

            objPoint = objPoints.Item(i)
            ' A point is kept when its X or its Y differs from the last kept point by more
            ' than 0.01. A difference of exactly 0.01 counts as a duplicate. The comparison is
            ' against the last kept point, not the previous input point, so (0,0), (0.006,0),
            ' (0.012,0) keeps the first and third points. Starting from Double.MinValue means
            ' the first point is always kept. An empty input gives an empty polyline.
            If (System.Math.Abs(objPoint.X - prevx) > 0.01 Or System.Math.Abs(objPoint.Y - prevy) > 0.01) Then
                outputpolyline.Points.Add(objPoint)
                prevx = objPoint.X
                prevy = objPoint.Y
            End If

            NOFinalReleaseComObject(objPoint)

        Next

        NOFinalReleaseComObject(objPoints)

        Return outputpolyline

    End Function

    Public Function PolylineLength(ByVal polyline As PolylineGeometry) As Double
        Dim length As Double = 0, i As Integer

        If (polyline Is Nothing OrElse polyline.Points.Count <= 1) Then
            Return 0
        End If

        For i = 1 To polyline.Points.Count - 1
            ' Points.Item is 1-based, so the segments run from pair (1,2) up to pair (Count-1,
            ' Count). Fewer than two points give 0.
            length += NoGeometryMath.geomath_PointDistance(polyline.Points.Item(i), polyline.Points.Item(i + 1))
        Next

        Return length

    End Function

    ''' <summary>
    ''' Returns the X and Y values of the starting point of the polyline geometry.
    ''' </summary>
    ''' <param name="polyline">Polyline geometry with one or more points</param>
    ''' <param name="x">[out] X value of point</param>
    ''' <param name="y">[out] Y value of point</param>
    Public Sub GetStartPoint(ByVal polyline As PolylineGeometry, ByRef x As Double, ByRef y As Double)
        x = 0
        y = 0
        If (polyline Is Nothing OrElse polyline.Points.Count <= 0) Then
            Exit Sub
        End If
        ' The index on the Cast sequence is zero-based, unlike Points.Item, so (0) is the
        ' first point. x and y are zeroed first, so a missing or empty polyline yields (0, 0).
        Dim point As point = polyline.Points.Cast(Of Object)()(0)
        x = point.X
        y = point.Y
        NOReleaseComObject(point)
    End Sub

    ''' <summary>
    ''' Returns the X and Y values of the ending point of the polyline geometry.
    ''' </summary>
    ''' <param name="polyline">Polyline geometry with one or more points</param>
    ''' <param name="x">[out] X value of point</param>
    ''' <param name="y">[out] Y value of point</param>
    Public Sub GetEndPoint(ByVal polyline As PolylineGeometry, ByRef x As Double, ByRef y As Double)
        If (polyline IsNot Nothing AndAlso polyline.Points.Count > 0) Then
            Dim point As point
            x = 0
            y = 0
            If (polyline IsNot Nothing AndAlso polyline.Points.Count > 0) Then
                ' This index is zero-based too, so Count - 1 is the last point.
                point = polyline.Points.Cast(Of Object)()(polyline.Points.Count - 1)
                x = point.X
                y = point.Y
                NOReleaseComObject(point)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True or False depending on whether a recordset contains any data.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function HasData(ByVal rs As PClient.GRecordset) As Boolean
        ' An empty recordset is at EOF and BOF at the same time; a recordset with rows is not.
        ' And binds tighter than OrElse, so a Nothing recordset returns False before EOF is
        ' read.
        Return Not (rs Is Nothing OrElse rs.EOF And rs.BOF)
    End Function

    ''' <summary>
    ''' Returns True or False depending on whether a recordset contains any data.
    ''' </summary>
    Public Function HasData(ByVal rs As PDBPipe.GRecordset) As Boolean
        Return Not (rs Is Nothing OrElse rs.EOF And rs.BOF)
    End Function

    ''' <summary>
    ''' Returns True or False depending on whether a recordset contains any data.
    ''' </summary>
    Public Function HasData(ByVal rs As GDO.GRecordset) As Boolean
        Return Not (rs Is Nothing OrElse rs.EOF And rs.BOF)
    End Function

    ''' <summary>
    ''' The recordset is always released and the caller's variable set to Nothing, even when
    ''' Close throws. A Close error is swallowed.
    ''' </summary>
    Public Sub CloseAndRelease(ByRef rs As PClient.GRecordset)
        Try
            If (Not rs Is Nothing) Then
                rs.Close()
            End If
        Catch objException As Exception
        Finally
            NOReleaseComObject(rs)
            rs = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same contract as the PClient overload.
    ''' </summary>
    Public Sub CloseAndRelease(ByRef rs As PDBPipe.GRecordset)
        Try
            If (Not rs Is Nothing) Then
                rs.Close()
            End If
        Catch objException As Exception
        Finally
            NOReleaseComObject(rs)
            rs = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same contract as the PClient overload.
    ''' </summary>
    Public Sub CloseAndRelease(ByRef rs As GDO.GRecordset)
        Try
            If (Not rs Is Nothing) Then
                rs.Close()
            End If
        Catch objException As Exception
        Finally
            NOReleaseComObject(rs)
            rs = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Checks for the presence of a field in the given recordset.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function HasField(ByVal rs As PClient.GRecordset, ByVal fieldname As String) As Boolean
        Dim objGFields As PClient.GFields, objField As PClient.GField
        Dim has As Boolean = False

        fieldname = fieldname.ToLower()

        ' rs is read outside the Try, so a Nothing recordset throws to the caller. Only errors
        ' while enumerating the fields give False. Field names are matched without regard to
        ' case.
        objGFields = rs.GFields
        Try
            For Each objField In objGFields
                If (objField.Name.ToLower() = fieldname.ToLower()) Then
                    has = True
                    Exit For
                End If
            Next
        Catch objException As Exception
            has = False
        End Try
        NOReleaseComObject(objGFields)

        Return has

    End Function

    ''' <summary>
    ''' Refresh all queries attached to the "Features" query tree node.
    ''' </summary>
    Public Sub RefreshFeatures(ByVal ParamArray tables As String())
        Try
            Dim objRootFolder As PDBPipe.QueryFolder = GetDocument().QueryFolder()
            Dim objQueryFolders As PDBPipe.QueryFolders = objRootFolder.QuerySubFolders()
            Dim objQueryfolder As PDBPipe.QueryFolder = objQueryFolders.Item("Features")
            ' The folder objects are released before the loop because only the Queries
            ' collection is used after this point.
            NOReleaseComObject(objQueryFolders)
            NOReleaseComObject(objRootFolder)
            Dim objQueries As PDBPipe.Queries = objQueryfolder.Queries()
            NOReleaseComObject(objQueryfolder)
            For i As Integer = 1 To objQueries.Count()
                Dim objQuery As PDBPipe.Query = objQueries(i)
                Dim rs As PDBPipe.GRecordset = objQuery.Recordset()
                Dim objNotification As PClient.Notification = Notification(rs)
                ' Only queries whose Notification Status is 1 are checked against the table
                ' list; all other queries are left as they are.
                If (objNotification.Status = 1) Then
                    Dim pipe As PClient.OriginatingPipe = OriginatingPipe(rs)
                    Dim tablename As String = pipe.Table
                    Dim t As String
                    For Each t In tables
                        ' Table names are compared case-insensitively. Exit For makes each
                        ' query close, reopen and broadcast once, even if its table appears
                        ' twice in the list.
                        If (t.ToLower() = tablename.ToLower()) Then
                            ' Close comes before Reopen, and the membership change is
                            ' broadcast only after the reopen.
                            rs.Close()
                            objNotification.Reopen()
                            objNotification.BroadcastMembershipChange()
                            Exit For
                        End If
                    Next
                    NOReleaseComObject(pipe)
                End If
                NOReleaseComObject(objNotification)
                NOReleaseComObject(rs)
                NOReleaseComObject(objQuery)
            Next
            NOReleaseComObject(objQueries)
        Catch objException As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the OriginatingPipe extension of a recordset.
    ''' </summary>
    Public Function OriginatingPipe(ByVal rs As PClient.GRecordset) As PClient.OriginatingPipe
        ' Each extension helper has three overloads because the PClient, GDO and PDBPipe
        ' GRecordset types are distinct .NET types.
        Return CType(rs.GetExtension("OriginatingPipe"), PClient.OriginatingPipe)
    End Function

    Public Function OriginatingPipe(ByVal rs As GDO.GRecordset) As PClient.OriginatingPipe
        Return CType(rs.GetExtension("OriginatingPipe"), PClient.OriginatingPipe)
    End Function

    Public Function OriginatingPipe(ByVal rs As PDBPipe.GRecordset) As PClient.OriginatingPipe
        Return CType(rs.GetExtension("OriginatingPipe"), PClient.OriginatingPipe)
    End Function

    ''' <summary>
    ''' Returns the Notification extension of a recordset.
    ''' </summary>
    Public Function Notification(ByVal rs As PClient.GRecordset) As PClient.Notification
        Return CType(rs.GetExtension("Notification"), PClient.Notification)
    End Function

    Public Function Notification(ByVal rs As GDO.GRecordset) As PClient.Notification
        Return CType(rs.GetExtension("Notification"), PClient.Notification)
    End Function

    Public Function Notification(ByVal rs As PDBPipe.GRecordset) As PClient.Notification
        Return CType(rs.GetExtension("Notification"), PClient.Notification)
    End Function

    ''' <summary>
    ''' Finds all feature IDs within a square around a spatial location.
    ''' </summary>
    ''' <param name="connection">GeoMedia connection to table.</param>
    ''' <param name="featureclass">Table name</param>
    ''' <param name="idfieldname">Field name of ID field</param>
    ''' <param name="x">X position of center point.</param>
    ''' <param name="y">Y position of center point.</param>
    ''' <param name="distance">Distance from center point to border of square.</param>
    ''' <returns>List of string values.</returns>
    Public Function FindFeatureIds(ByVal connection As PClient.Connection, ByVal featureclass As String, ByVal idfieldname As String, ByVal x As Double, ByVal y As Double, ByVal distance As Double) As List(Of String)
        Dim rs As PClient.GRecordset = Nothing, idlist As New List(Of String), filter As PClient.SpatialFilter, filtergeometry As PBasic.PolygonGeometry
        filter = NOCreateComObject("GeoMedia.SpatialFilter")
        filter.Operator = 3
        ' The square extends distance on each side of (x, y). For example, x=100, y=200 and
        ' distance=5 give corners (95,195) and (105,205), a side of 10.
        filter.Geometry = SpatialFilterGeometry(x - distance, y - distance, x + distance, y + distance)
        filtergeometry = SpatialFilterGeometry(x - distance, y - distance, x + distance, y + distance)
        CreateRecordset(Nothing, connection, featureclass, "", rs, True, False, filtergeometry, False, False)
        ' An empty or missing result gives an empty list, never Nothing.
        If (HasData(rs)) Then
            rs.MoveFirst()
            While Not rs.EOF
                idlist.Add(GeoMediaExtensions.GetString(rs, idfieldname, ""))
                rs.MoveNext()
            End While
        End If
        NOReleaseComObject(rs)
        NOReleaseComObject(filter)
        NOReleaseComObject(filtergeometry)
        Return idlist
    End Function


    '--- RefreshLegendByTable
    ''' <summary>
    ''' Released alle tilhørende recordsets for å tillate oppdatering av source tabell.
    ''' </summary>
    Public Sub RefreshLegendByTable(ByVal legend As PView.Legend, ByVal ParamArray tablenames As String())
        Dim objLegendEntries As PView.LegendEntries, objLegendEntry As PView.LegendEntry
        Dim objOriginatingPipe As PClient.OriginatingPipe = Nothing, objRecordset As PClient.GRecordset
        Dim i As Integer

        objLegendEntries = legend.LegendEntries
        With objLegendEntries
            For i = 1 To .Count
                objLegendEntry = .Item(i)
                ' Only display modes 1 and 3 have their output recordsets closed, which are
                ' the same modes that ReloadLegendEntries reloads.
                If (objLegendEntry.DisplayMode = 1 Or objLegendEntry.DisplayMode = 3) Then
                    '--- get the originating pipe of the LegendEntry's input Recordset
                    objOriginatingPipe = modRecordset.GetOriginatingPipeFromRS(DirectCast(objLegendEntry.InputRecordset, PClient.GRecordset))
                    If (Not objOriginatingPipe Is Nothing) Then
                        ' Array.IndexOf matches exactly and case-sensitively, unlike
                        ' ReloadEntries, so table names must be passed in the pipe's own
                        ' spelling.
                        If (Array.IndexOf(Of String)(tablenames, objOriginatingPipe.Table) >= 0) Then
                            objRecordset = objOriginatingPipe.OutputRecordset
                            If (Not objRecordset Is Nothing) Then
                                objRecordset.Close()
                                NOReleaseComObject(objRecordset)
                            End If
                        End If
                    End If
                End If
                NOReleaseComObject(objOriginatingPipe)
                NOReleaseComObject(objLegendEntry)
            Next
        End With

        '--- alle entries skal reloades, men bare på en gang
        ReloadLegendEntries(legend)

    End Sub

    Public Sub ReloadLegendEntries(ByVal legend As PView.Legend)
        Try
            For Each objLegendEntry As PView.LegendEntry In legend.LegendEntries
                With objLegendEntry
                    If (.DisplayMode = 1 Or .DisplayMode = 3) Then
                        ' An entry whose ValidateSource returns False is skipped. LoadData
                        ' errors are ignored so that one bad entry does not stop the rest.
                        If (.ValidateSource()) Then
                            Try
                                .LoadData()
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End With
                NOReleaseComObject(objLegendEntry)
            Next

            With legend
                ' Fit and Refresh run once after all entries, whether or not anything loaded.
                .Fit()
                .Refresh()
            End With
        Catch objException As Exception
            MsgBox(objException.Message & vbLf & objException.StackTrace)
        End Try
    End Sub


    '--- ReloadLegendEntries
    ''' <summary>
    ''' "The fastest and best way to update the legend is to control the legend load
    ''' in a line by line fashion. Refresh and re-load the display when you are finished."
    ''' "Be sure to check if the Source table has changed before the LoadData otherwise
    ''' the data will be re-issued numerous times to GeoMedia's cache."
    ''' </summary>
    ''' <param name="legend">Den legend som dataene skal reloades til</param>
    ''' <param name="tables">Object-array av tabellnavn</param>
    ''' <returns>Boolean - True means something has been loaded and we need to REFRESH/FIT the
    ''' legend (in case of renumeration, a new symbology was set)</returns>
    ''' <remarks>Refactor: per table basis iso reload all datas from all tables</remarks>
    Public Function ReloadLegendEntries(ByVal legend As PView.Legend, ByVal tables As String()) As Boolean
        Dim rc As Boolean = False

        Try
            For Each objLegendEntry As PView.LegendEntry In legend.LegendEntries
                With objLegendEntry
                    Debug.Print("Entry " & .Status & " " & .Name)
                    ' Raster entries, display mode 2 and Status 4 are skipped before any
                    ' source check.
                    If (Not (.Type = "RasterLegendEntry") And
                            (Not .DisplayMode = 2) And
                            Not .Status = 4) Then

                        Dim ok As Boolean = False
                        Try
                            ' An entry is skipped only when ValidateSource throws; its return
                            ' value is not looked at here.
                            .ValidateSource()
                            ok = True
                        Catch
                        End Try
                        If (ok) Then

                            Dim rs As GDO.GRecordset = objLegendEntry.InputRecordset
                            Dim flds As GDO.GFields = rs.GFields()
                            ' The table name is taken from the first field's SourceTable, so
                            ' the input recordset must have at least one field. The match
                            ' below is exact and case-sensitive.
                            Dim tablename As String = flds(0).SourceTable

                            NOReleaseComObject(flds)
                            NOReleaseComObject(rs)

                            If (Array.IndexOf(tables, tablename) >= 0) Then
                                Try
                                    .LoadData()
                                    LoadSubEntries(objLegendEntry)
                                Catch exLoad As Exception
                                End Try
                                ' rc is set even when LoadData or the sub-entry load throws,
                                ' so a matched table still triggers Fit and Refresh.
                                rc = True
                            End If
                        End If
                    End If
                End With
                NOReleaseComObject(objLegendEntry)
            Next

            ' Fit and Refresh run only when at least one entry matched a listed table.
            If rc Then
                With legend
                    .Fit()
                    .Refresh()
                End With
            End If

        Catch ex As Exception
            ' Errors outside the per-entry handlers are shown in a message box, and rc is
            ' returned as it stood before the failure.
            MsgBox(ex.Message & vbLf & ex.StackTrace)
        End Try
        Return rc

    End Function

    Public Sub LoadSubEntries(ByRef legendentry As PView.LegendEntry)
        Dim objLegendEntries As PView.LegendEntries = Nothing, objSubLegendEntry As PView.LegendEntry
        Try
            If (legendentry Is Nothing) Then
                Exit Sub
            End If
            objLegendEntries = legendentry.DisplayEntries
            If (objLegendEntries.Count = 0) Then
                NOReleaseComObject(objLegendEntries)
                ' Setting this to Nothing keeps the Finally block from releasing the
                ' collection a second time.
                objLegendEntries = Nothing
                Exit Sub
            End If
            With objLegendEntries
                For i As Integer = 1 To .Count
                    objSubLegendEntry = .Item(i)
                    ' Each display entry loads with LoadData(True) and then recurses into its
                    ' own display entries, so the whole tree below the entry is loaded. An
                    ' error stops the remaining siblings at that level without a message,
                    ' while a recursive call catches its own errors.
                    objSubLegendEntry.LoadData(True)
                    If (objSubLegendEntry.DisplayEntries.Count > 0) Then
                        LoadSubEntries(objSubLegendEntry)
                    End If
                    NOReleaseComObject(objSubLegendEntry)
                Next
            End With
        Catch
        Finally
            If (Not objLegendEntries Is Nothing) Then
                NOReleaseComObject(objLegendEntries)
            End If
        End Try

    End Sub


    '--- GetCommandID
    ''' <summary>
    ''' Finds the CommandID and descriptive text for a given command ProgID.
    ''' </summary>
    ''' <param name="progid">Input: Command class identifier</param>
    ''' <param name="commandid">Ouput: Command ID</param>
    ''' <param name="menutext">Output: Descriptive text loaded from application Resources file</param>
    Public Sub GetCommandID(ByVal progid As String, ByRef commandid As Integer, ByRef menutext As String)
        Dim objCategories As GeoMedia.Categories, objCategory As GeoMedia.Category
        Dim objCommands As GeoMedia.Commands, objCommand As GeoMedia.Command
        Dim i As Integer, ii As Integer, iNumCommands As Integer, iNumCategories As Integer

        objCategories = gobjGeoApp.Categories
        ' The outputs start as -1 and "" and stay that way when no ProgID matches. ProgIDs are
        ' compared case-insensitively, and the first match in category order wins. gobjGeoApp
        ' must be set, because it is read here without a check.
        commandid = -1 : menutext = ""
        iNumCategories = objCategories.Count
        For i = 1 To iNumCategories
            objCategory = objCategories.Item(i)
            objCommands = objCategory.Commands
            iNumCommands = objCommands.Count
            For ii = 1 To iNumCommands
                objCommand = objCommands.Item(ii)
                If (objCommand.ProgID.ToLower = progid.ToLower) Then
                    commandid = objCommand.CommandID : menutext = objCommand.Description
                    Exit Sub
                End If
            Next ii
        Next i
    End Sub

    Public Function GetCommandProgID(ByVal commandid As Integer) As String
        Dim objCategories As GeoMedia.Categories, objCategory As GeoMedia.Category
        Dim objCommands As GeoMedia.Commands, objCommand As GeoMedia.Command
        Dim i As Integer, ii As Integer, iNumCommands As Integer, iNumCategories As Integer

        objCategories = gobjGeoApp.Categories
        iNumCategories = objCategories.Count
        For i = 1 To iNumCategories
            objCategory = objCategories.Item(i)
            objCommands = objCategory.Commands
            iNumCommands = objCommands.Count
            For ii = 1 To iNumCommands
                objCommand = objCommands.Item(ii)
                If (objCommand.CommandID = commandid) Then
                    Return objCommand.ProgID
                End If
            Next ii
        Next i
        ' Returns "(unknown)" rather than Nothing when no command has this ID.
        Return "(unknown)"
    End Function

    ''' <summary>
    ''' Adds a global accelerator key to invoke a command.
    ''' </summary>
    ''' <param name="commandprogid">ProgID of command to be invoked.</param>
    ''' <param name="keycode">Keyboard key, e.g. Keys.F11. See <see cref="GetKeyCode(String)"/>
    ''' for more details.</param>
    ''' <param name="shift">True if the Shift key should be hold down.</param>
    ''' <param name="control">True if the Control key should be hold down.</param>
    ''' <param name="alt">True if the Alt key should be hold down.</param>
    Public Sub SetAccelerator(ByVal commandprogid As String, ByVal keycode As Keys, ByVal shift As Boolean, ByVal control As Boolean, ByVal alt As Boolean)
        Dim commandid As Integer
        ' The literal "" only fills the ByRef menutext slot, so the description is discarded.
        GetCommandID(commandprogid, commandid, "")
        If Not commandid = -1 Then
            Dim modifier As Short = GetKeyModifier(shift, control, alt)
            For Each accelerator As GeoMedia.Accelerator In gobjGeoApp.Accelerators
                ' An existing accelerator counts as present when its command and key match,
                ' whatever its modifiers, and nothing is added in that case. An unknown ProgID
                ' leaves commandid at -1 and adds nothing.
                If accelerator.CommandID = commandid And accelerator.Key = keycode Then
                    Return
                End If
            Next
            gobjGeoApp.Accelerators.Add(commandid, modifier, keycode)
        End If
    End Sub

    ''' <summary>
    ''' Provides information for handling the GeoMedia.Keys as well as regular integers in <see cref="SetAccelerator(String, Keys, Boolean, Boolean, Boolean)"/>
    ''' </summary>
    ''' <param name="keyname">Name of key, e.g. Keys.F11</param>
    ''' <returns>Integer value of keycode.</returns>
    ''' <remarks>GeoMedia F11 and F12 keys have invalid integer values as compared to regular function keys. 
    ''' This method provides the real integer value for these two keys only.</remarks>
    Public Function GetKeyCode(ByVal keyname As String) As Integer
        Select Case keyname.ToUpper()
            Case "F11"
                ' Any other name yields the character code of its first character, so "A"
                ' gives 65, and an empty name makes Asc throw.
                Return Keys.F11
            Case "F12"
                Return Keys.F12
            Case Else
                Return Asc(keyname)
        End Select
    End Function

    ''' <summary>
    ''' Provides keyboard modifier information for <see cref="SetAccelerator(String, Keys, Boolean, Boolean, Boolean)"/>.
    ''' </summary>
    ''' <param name="shift">True if the Shift key should be hold down.</param>
    ''' <param name="control">True if the Control key should be hold down.</param>
    ''' <param name="alt">True if the Alt key should be hold down.</param>
    ''' <returns>(Short) Keyboard modifier flags.</returns>
    Public Function GetKeyModifier(ByVal shift As Boolean, ByVal control As Boolean, ByVal alt As Boolean) As Short
        Dim flags As Integer = 0
        If shift Then flags += 1
        If control Then flags += 2
        If alt Then flags += 4
        ' The index is a bit set with Shift as 1, Control as 2 and Alt as 4, so it runs from 0
        ' to 7. For example, Control plus Alt gives index 6 and the value 27.
        Return flagvalues(flags)
    End Function

    ''' <summary>
    ''' Each entry equals 3 plus four times its index. The order must stay aligned with the bit
    ''' set built in GetKeyModifier.
    ''' </summary>
    Private ReadOnly flagvalues As Short() = New Short() {3, 7, 11, 15, 19, 23, 27, 31}

End Module
