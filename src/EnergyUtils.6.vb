Imports Intergraph.GeoMedia.PClient
Imports Gardeto.WinMap.Felles

Partial Public Class EnergyUtils

    ''' <summary>
    ''' Returns True only for PointGeometry and OrientedPointGeometry. Every other type returns
    ''' False. Area, rectangle, text and unknown types also show a warning box, so calling this in a
    ''' loop can raise one box per object.
    ''' </summary>
    Public Function IsObjectPoint(ByVal geom As Object) As Boolean

        ' The checks run in a fixed order, and the first matching type decides the result.
        Try
            'Sjekk om punkt eller linje
            If TypeOf geom Is Intergraph.GeoMedia.PBasic.ArcGeometry Then
                Return False
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.BoundaryGeometry Then
                MsgBox("Ulovlig geometri - BoundaryGeometry", MsgBoxStyle.Exclamation, "IsObjectPoint")
                Return False
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.CompositePolygonGeometry Then
                MsgBox("Ulovlig geometri - CompositePolygonGeometry", MsgBoxStyle.Exclamation, "IsObjectPoint")
                Return False
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.CompositePolylineGeometry Then
                Return False
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.GeometryCollection Then
                Return False
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.LineGeometry Then
                Return False
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.OrientedPointGeometry Then
                Return True
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.PointGeometry Then
                Return True
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.PolygonGeometry Then
                MsgBox("Ulovlig geometri - PolygonGeometry", MsgBoxStyle.Exclamation, "IsObjectPoint")
                Return False
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.PolylineGeometry Then
                Return False
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.RectangleGeometry Then
                MsgBox("Ulovlig geometri - RectangleGeometry", MsgBoxStyle.Exclamation, "IsObjectPoint")
                Return False
            ElseIf TypeOf geom Is Intergraph.GeoMedia.PBasic.TextPointGeometry Then
                MsgBox("Ulovlig geometri - TextPointGeometry", MsgBoxStyle.Exclamation, "IsObjectPoint")
                Return False
            Else
                MsgBox("Ulovlig geometri", MsgBoxStyle.Exclamation, "IsObjectPoint")
                Return False
            End If
        Catch ex As Exception
            ' On an exception the message and stack trace are shown, and False is returned. The
            ' object is then handled like a line.
            MsgBox(ex.Message & Chr(10) & ex.StackTrace, MsgBoxStyle.OkOnly, ex.Source)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns "linje" when the part type's Anleggsdel is Line, Jordkabel or Sjøkabel, and "punkt"
    ''' for any other value. If either lookup finds no row, the result is "".
    ''' </summary>
    Public Function SjekkTekOkObjektType(ByVal lObjectId As Integer) As String
        'Denne funksjonen sjekker om ID som sendes med er et punkt eller line i TekOK
        'Function sjekker påfølgende tabeller
        '19.04.07 - Denne funksjonen må ikke lene seg på mellomtabeller
        'Anleggsdeler -> Anleggsdeltyper -> Anleggsobjekter
        On Error GoTo err_

        Dim AnleggsdeltyperId As Integer
        Dim rs As GRecordset
        Dim strPointOrLine As String = ""
        Dim strAnleggsdel As String = ""
        Dim strCriteria As String = "SELECT Anleggsdeltyper.ID, Anleggsdeltyper.Anleggsdel FROM " & _
            "Anleggsdeler INNER JOIN Anleggsdeltyper ON " & _
            "Anleggsdeler.AnleggsdeltyperID = Anleggsdeltyper.ID WHERE " & _
            "Anleggsdeler.ID = " & lObjectId
        'Åpne tabellen Anleggsdeler med kriterie lObjectId
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, "ID = " & lObjectId)
        ' When no Anleggsdeler row matches, AnleggsdeltyperId stays 0 and the next lookup searches
        ' for type ID 0.
        If Not rs.EOF Then
            'Hent tabellens eget lovlig koplingsfelt til tabellen Anleggsdeltyper
            AnleggsdeltyperId = rs.GetInteger("AnleggsdeltyperID", 0)
        End If
        strCriteria = "ID = " & AnleggsdeltyperId
        'Åpne Anleggsdeltyper med kriterie Anleggsdeltyper.ID = AnleggsdeltyperId
        NOFinalReleaseComObject(rs)
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeltyper, strCriteria)
        If Not rs.EOF Then
            'Hent feltet Anleggsdel fra tabell Anleggsdeltyper
            strAnleggsdel = rs.GetString("Anleggsdel", "")
            Select Case strAnleggsdel
                Case "Line", "Jordkabel", "Sjøkabel"
                    strPointOrLine = "linje"
                Case Else
                    strPointOrLine = "punkt"
            End Select
        End If

        ' The result is assigned before Close, so an error raised by Close still leaves the value
        ' to be returned.
        SjekkTekOkObjektType = strPointOrLine
        rs.Close()
eslutt_:
        ' Both the normal path and the error path end here, so the recordset is released either
        ' way.
        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.SjekkTekOkObjektType")
        GoTo eslutt_
    End Function
    ''' <summary>
    ''' Counts the rows in the point link table whose object id is in strID.
    ''' </summary>
    Public Function GetAllPointIdFromTekOkObjectID(ByRef strGisID As String, ByVal strID As String) As Integer
        On Error GoTo err_
        'Hent alle punkt id'er i tabellen Point_LinkTekOk
        'Input strID kommer med en ',' foran
        'Dette er et unntak siden ',' skal være etter strID
        'Dette for å få med seg 'ID'
        Dim rs As GRecordset = Nothing
        Dim strCriteria As String
        Dim lPointID As Integer
        Dim lTotCount As Integer = 0
        GetAllPointIdFromTekOkObjectID = 0
        If strID <> "" Then
            ' strID goes straight into the IN list, so it must be a comma-separated list of
            ' numeric ids. For example, "12,15" gives "... IN (12,15)". An empty strID skips the
            ' query and returns 0.
            strCriteria = gstrObject_ID & " IN (" & strID & ")"
            'Åpne  Point_LinkTekOk
            rs = CreateTableRS(MapElConnection, PointLinkTekOkTableName, strCriteria)
            If rs.EOF And rs.BOF Then
                GoTo evt_
            End If
            ' The first row is read before the loop so the joined list starts without a leading
            ' comma. Each later row adds "," and its id.
            strGisID = rs.GetString(gstrGIS_ID, "")
            lTotCount = 1
            rs.MoveNext()
            While Not (rs.EOF)
                lPointID = rs.GetInteger(gstrGIS_ID, 0)
                strGisID = strGisID & "," & lPointID
                lTotCount = lTotCount + 1
                rs.MoveNext()
            End While
            rs.Close()

        End If
evt_:
        ' The count includes the first row read before the loop. For example, three matching link
        ' rows give 3. No rows, an empty strID or an error give 0.
        GetAllPointIdFromTekOkObjectID = lTotCount
        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetAllPointIdFromTekOkObjectID")
        GoTo evt_
    End Function
    ''' <summary>
    ''' Same as the point version, but reads the cable link table.
    ''' </summary>
    Public Function GetAllCableIdFromTekOkObjectID(ByRef strGisID As String, ByVal strID As String) As Integer
        On Error GoTo err_
        'Hent alle kabel id'er i tabellen Cable_LinkTekOk
        'Input strID kommer med en ',' foran
        'Dette er et unntak siden ',' skal være etter strID
        'Dette for å få med seg 'ID'
        Dim rs As GRecordset = Nothing
        Dim strCriteria As String
        Dim lCableID As Integer
        Dim lTotCount As Integer = 0
        GetAllCableIdFromTekOkObjectID = 0
        If strID <> "" Then
            strCriteria = gstrObject_ID & " IN (" & strID & ")"
            rs = CreateTableRS(MapElConnection, CableLinkTekOkTableName, strCriteria)
            If rs.EOF And rs.BOF Then
                GoTo evt_
            End If
            strGisID = rs.GetString(gstrGIS_ID, "")
            ' The first row is counted here, so a single match returns 1.
            lTotCount = 1
            rs.MoveNext()
            While Not (rs.EOF)
                lCableID = rs.GetInteger(gstrGIS_ID, 0)
                strGisID = strGisID & "," & lCableID
                lTotCount = lTotCount + 1
                rs.MoveNext()
            End While
            rs.Close()

        End If
evt_:
        GetAllCableIdFromTekOkObjectID = lTotCount
        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetAllCableIdFromTekOkObjectID")
        GoTo evt_
    End Function
    ''' <summary>
    ''' Counts the Anleggsdeler rows whose KatalogerID equals lKatalogID.
    ''' </summary>
    Public Function GetTekOkPostIDFromKatalogID(ByVal lKatalogID As Integer, ByRef strID As String) As Integer
        On Error GoTo err_
        Dim strCriteria As String
        Dim rs As GRecordset
        Dim lTotCount As Integer = 0
        ' iFeil marks the step reached. It is appended to the error text, so a message ending in 8
        ' means the failure came while reading a row inside the loop.
        Dim iFeil As Integer = 2
        Dim lPostId As Integer
        GetTekOkPostIDFromKatalogID = 0
        'Åpne Anleggsdeler med kriterie KatalogerID = lKatalogID
        iFeil = 4
        strCriteria = "KatalogerID =" & lKatalogID
        iFeil = 5
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strCriteria)
        iFeil = 6
        '10.12.04 - Slettet: "rs.EOF and"
        iFeil = 7
        If rs.EOF And rs.BOF Then
            GoTo eExit_
        End If
        lPostId = rs.GetInteger(gstrGeneralID, 0)
        strID = lPostId
        lTotCount = 1
        rs.MoveNext()
        Do Until rs.EOF
            iFeil = 8
            lPostId = rs.GetInteger(gstrGeneralID, 0)
            iFeil = 9
            strID = strID & "," & lPostId
            lTotCount = lTotCount + 1
            ' The status bar is updated for each row after the first, so the wait message shows
            ' during long lists.
            gobjGeoApp.SetStatusBar("Vent - Henter id'er for søk... ", 1)

            rs.MoveNext()
        Loop
        iFeil = 10
        rs.Close()
eExit_:

        GetTekOkPostIDFromKatalogID = lTotCount
        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description & iFeil, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkPostIDFromKatalogID")
        GoTo eExit_
    End Function
    Public Function GetTekOkPostIDFromAnleggsIDAll(ByVal strID As String, ByRef strPostID As String) As Integer
        On Error GoTo err_
        Dim strCriteria As String
        Dim rs As GRecordset
        Dim lTotCount As Integer = 0
        Dim iFeil As Integer
        Dim lPostId As Integer
        GetTekOkPostIDFromAnleggsIDAll = 0
        'Åpne Anleggsdeler med kriterie AnleggID IN strID
        iFeil = 4
        ' strID is placed unquoted into the IN list, so it must hold comma-separated numeric
        ' AnleggID values.
        strCriteria = "AnleggID IN (" & strID & ")"
        iFeil = 5
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strCriteria)
        ' The first row is handled before the loop so the joined string does not start with a
        ' comma. When nothing matches, EOF is already true, the loop below does not run, and the
        ' count is 0.
        If Not rs.BOF And Not rs.EOF Then
            'The First one is done outside the loop becourse of funny sring handling if it is done in the loop
            rs.MoveFirst()

            lPostId = rs.GetInteger(gstrGeneralID, 0)
            strPostID = lPostId
            lTotCount = 1
            rs.MoveNext()
        End If
        iFeil = 6
        '10.12.04 - Slettet: "rs.EOF and"
        iFeil = 7
        Do Until rs.EOF
            iFeil = 8
            lPostId = rs.GetInteger(gstrGeneralID, 0)
            strPostID = strPostID & "," & lPostId
            iFeil = 9
            lTotCount = lTotCount + 1
            rs.MoveNext()
        Loop
        iFeil = 10
        rs.Close()
eExit_:

        GetTekOkPostIDFromAnleggsIDAll = lTotCount
        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkPostIDFromAnleggsIDAll")
        GoTo eExit_
    End Function
    ''' <summary>
    ''' Returns the AnleggID of the given Anleggsdeler row. It returns 0 when no row exists, when
    ''' the field is empty, or on an error.
    ''' </summary>
    Public Function GetTekOkAnleggIdFromPostId(ByVal lObjectId As Integer) As Integer
        On Error GoTo err_
        'PostId send inn skal være ID i tabellen Anleggsdeler
        Dim strCriteria As String
        Dim rs As GRecordset
        'Åpne Anleggsdeler med kriterie ID = lobjectId
        strCriteria = "ID = " & lObjectId
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strCriteria)
        If rs.EOF And rs.BOF Then
            GetTekOkAnleggIdFromPostId = 0
            GoTo Errh
        End If
        GetTekOkAnleggIdFromPostId = rs.GetInteger("AnleggID", 0)

Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggIdFromPostId")
        GoTo Errh
    End Function
    ''' <summary>
    ''' Resolves in two steps: object id to part type through GetTekOkTypeFromObjectId, then part
    ''' type to its AnleggstyperID.
    ''' </summary>
    Public Function GetTekokLegalAnleggTypeFromObjectId(ByVal ObjectId As Integer) As Integer
        'Get the id  in the table Anleggsdeler using ObjectId
        Dim AnleggsDelTypeID As Integer

        AnleggsDelTypeID = GetTekOkTypeFromObjectId(ObjectId)
        'Get the AnleggTypeID using AnleggsdelTypeId in the table Anleggsdeltyper

        GetTekokLegalAnleggTypeFromObjectId = GetTekOkLegalAnleggTypeFromAnleggDeltype(AnleggsDelTypeID)
    End Function
    ''' <summary>
    ''' Returns 0 when the type row is missing and also on any error. A 0 result does not tell the
    ''' two cases apart.
    ''' </summary>
    Public Function GetTekOkLegalAnleggTypeFromAnleggDeltype(ByVal lAnleggDeltype As Integer) As Integer
        'Get the AnleggsTypeID from a given AnleggsDeltype
        Dim strCriteria As String
        Dim rs As GRecordset = Nothing

        Try
            strCriteria = "ID=" & lAnleggDeltype
            rs = CreateTableRS(MapElConnection, TekOkAnleggsdeltyper, strCriteria)
            If rs.EOF And rs.BOF Then
                GetTekOkLegalAnleggTypeFromAnleggDeltype = 0
                ' Exit Function inside Try still runs Finally, so the recordset is released on
                ' this path too.
                Exit Function
            End If
            GetTekOkLegalAnleggTypeFromAnleggDeltype = rs.GetInteger("AnleggstyperID", 0)

        Catch ex As Exception
            MsgBox(ex.Message & vbLf & vbLf & ex.StackTrace, , "EnergyUtils.GetTekOkAnleggTypeFromAnleggDeltype")
            GetTekOkLegalAnleggTypeFromAnleggDeltype = 0
            Return GetTekOkLegalAnleggTypeFromAnleggDeltype
        Finally
            NOFinalReleaseComObject(rs)
        End Try

    End Function
    ''' <summary>
    ''' Anleggsnavn is cleared first, so a caller gets "" when the Anlegg row is missing. The return
    ''' value is the type name, not an id.
    ''' </summary>
    Public Function GetTekOkAnleggTypeFromAnleggId(ByVal lAnleggId As Integer, ByRef Anleggsnavn As String) As String
        On Error GoTo err_
        'Nederste nivå er hentet med parameteren lAnleggId
        'Fra nederste nivå Anlegg hent Anleggsnavn og AnleggsTypeId
        'fra nederste nivå Anlegg hent Anleggsnavn og AnleggstypeId in as 'lAnleggTypeID
        'Bruk stat lAnleggsTypeId for å hente Anleggtypenavn i tabellen Anleggstyper
        'Dette rutine henter navn på anlegget

        Dim strCriteria As String
        Dim rs As GRecordset
        Dim lAnleggsTypeId As Integer
        Anleggsnavn = ""
        'Åpne Anlegg med kriterie AnleggId = ID
        strCriteria = "ID=" & lAnleggId
        rs = CreateTableRS(MapElConnection, TekOkAnlegg, strCriteria)
        If rs.EOF And rs.BOF Then
            GetTekOkAnleggTypeFromAnleggId = ""
            GoTo Errh
        End If
        'Hent Anlegg fra rs - er navnet på anlegget
        Anleggsnavn = rs.GetString("Anlegg", "")
        'Hent AnleggTypeId from rs open on table Anlegg
        lAnleggsTypeId = rs.GetInteger("AnleggstyperID", 0)
        'Åpne tabell Anleggstyper med kriterie Anleggstyper.ID = lAnleggTypeId hentet fra rs
        strCriteria = "ID=" & lAnleggsTypeId
        NOFinalReleaseComObject(rs)
        rs = CreateTableRS(MapElConnection, TekOkAnleggstyper, strCriteria)
        If rs.EOF And rs.BOF Then
            GetTekOkAnleggTypeFromAnleggId = ""
            GoTo Errh
        End If
        ' Hent Anleggstype navn fra rs - er Anlegsnavn
        GetTekOkAnleggTypeFromAnleggId = rs.GetString("Anleggstype", "")

Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        ' The current criteria string is added to the message to show which of the two lookups
        ' failed.
        MsgBox(Err.Description & vbNewLine & strCriteria, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggTypeFromAnleggId")
        GoTo Errh
    End Function
    ''' <summary>
    ''' Like GetTekOkAnleggTypeFromAnleggId, but also returns the type id by reference.
    ''' </summary>
    Public Function GetTekOkAnleggTypeFromAnleggId2(ByVal lAnleggId As Integer, ByRef lAnleggTypeId As Integer, ByRef Anleggsnavn As String) As String
        On Error GoTo err_
        'Nederste nivå er hentet med parameteren lAnleggId
        'Fra nederste nivå Anlegg hent Anleggsnavn og AnleggsTypeId
        'fra nederste nivå Anlegg hent Anleggsnavn og AnleggstypeId in as 'lAnleggTypeID
        'Bruk stat lAnleggsTypeId for å hente Anleggtypenavn i tabellen Anleggstyper
        'Dette rutine henter navn på anlegget

        Dim strCriteria As String
        Dim rs As GRecordset
        Anleggsnavn = ""
        'Åpne Anlegg med kriterie AnleggId = ID
        strCriteria = "ID=" & lAnleggId
        rs = CreateTableRS(MapElConnection, TekOkAnlegg, strCriteria)
        If rs.EOF And rs.BOF Then
            GetTekOkAnleggTypeFromAnleggId2 = ""
            GoTo Errh
        End If
        'Hent Anlegg fra rs - er navnet på anlegget
        Anleggsnavn = rs.GetString("Anlegg", "")
        'Hent AnleggTypeId from rs open on table Anlegg
        lAnleggTypeId = rs.GetInteger("AnleggstyperID", 0)
        'Åpne tabell Anleggstyper med kriterie Anleggstyper.ID = lAnleggTypeId hentet fra rs
        strCriteria = "ID=" & lAnleggTypeId
        NOFinalReleaseComObject(rs)
        rs = CreateTableRS(MapElConnection, TekOkAnleggstyper, strCriteria)
        If rs.EOF And rs.BOF Then
            GetTekOkAnleggTypeFromAnleggId2 = ""
            GoTo Errh
        End If
        ' Hent Anleggstype navn fra rs - er Anlegsnavn
        GetTekOkAnleggTypeFromAnleggId2 = rs.GetString("Anleggstype", "")

Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description & vbNewLine & strCriteria, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggTypeFromAnleggId2")
        GoTo Errh
    End Function
    ''' <summary>
    ''' Walks Anleggsdeler, then Anlegg, then Anleggstyper, and returns True only when all three
    ''' rows are found. On False the ByRef values set by the earlier steps stay set. For example,
    ''' lAnleggId is already filled when the Anlegg row is missing, so callers must check the result
    ''' before using any output.
    ''' </summary>
    Public Function GetTekOkAnleggDataFromObjectId(ByVal lObjectId As Integer, ByRef lAnleggId As Integer, ByRef lAnleggTypeId As Integer, ByRef Anleggsnavn As String, ByRef AnleggsTypeNavn As String) As Boolean
        On Error GoTo err_
        'Nederste nivå er hentet med parameteren lObjectId
        'Åpne Anleggsdeler med kriterie ID = lObjectId
        'Hent feltet fra rs Anlegg ID som nå heter Anleggsdelenes overliggende Anleggs ID lAnleggId
        'hent Anlegg ID hentet med navnet lAnleggId 
        'Fra nederste nivå Anlegg hent Anleggsnavn og AnleggsTypeId
        'fra nederste nivå Anlegg hent Anleggsnavn og AnleggstypeId in as 'lAnleggTypeID
        'Bruk stat lAnleggsTypeId for å hente Anleggtypenavn i tabellen Anleggstyper
        'Dette rutine henter navn på anlegget

        Dim strCriteria As String
        Dim rs As GRecordset
        Anleggsnavn = ""
        'Dette asserter at lAnleggID er satt til riktig verdi
        GetTekOkAnleggDataFromObjectId = False
        'Åpne Anleggsdeler med kriterie ID = lObjectId
        strCriteria = "ID=" & lObjectId
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strCriteria)
        If rs.EOF And rs.BOF Then
            GetTekOkAnleggDataFromObjectId = False
            GoTo Errh
        End If
        'Hent AnleggId fra rs
        lAnleggId = rs.GetInteger("AnleggId", 0)
        'Åpne Anlegg med kriterie AnleggId = ID
        strCriteria = "ID=" & lAnleggId
        NOFinalReleaseComObject(rs)
        rs = CreateTableRS(MapElConnection, TekOkAnlegg, strCriteria)
        If rs.EOF And rs.BOF Then
            GetTekOkAnleggDataFromObjectId = False
            GoTo Errh
        End If
        'Hent Anlegg fra rs - er navnet på anlegget
        Anleggsnavn = rs.GetString("Anlegg", "")
        'Hent AnleggTypeId from rs open on table Anlegg
        lAnleggTypeId = rs.GetInteger("AnleggstyperID", 0)
        'Åpne tabell Anleggstyper med kriterie Anleggstyper.ID = lAnleggTypeId hentet fra rs
        strCriteria = "ID=" & lAnleggTypeId
        NOFinalReleaseComObject(rs)
        rs = CreateTableRS(MapElConnection, TekOkAnleggstyper, strCriteria)
        If rs.EOF And rs.BOF Then
            GetTekOkAnleggDataFromObjectId = False
            GoTo Errh
        End If
        ' Hent Anleggstype navn i rs - er Anlegsnavn
        AnleggsTypeNavn = rs.GetString("Anleggstype", "")
        GetTekOkAnleggDataFromObjectId = True
Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description & vbNewLine & strCriteria, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggDataFromObjectId")
        GoTo Errh
    End Function
    ''' <summary>
    ''' Goes from a map point's GIS_ID to OBJEKT_ID in the point link table, then to AnleggID in
    ''' Anleggsdeler. It returns 0 when either row is missing. Only the first link row is used if
    ''' several exist.
    ''' </summary>
    Public Function GetTekOkAnleggIdFromPointId(ByVal lGIS_Id As Integer) As Integer
        On Error GoTo err_
        'Find GIS_Id in the table Point_LinkTekOk
        'The field GIS_Id holds the same value as OBJEKT_ID in table Point_LinkTekOk
        Dim lObjektId As Integer
        Dim strCriteria As String
        Dim rs As GRecordset

        GetTekOkAnleggIdFromPointId = 0
        strCriteria = "GIS_ID=" & lGIS_Id
        rs = CreateTableRS(MapElConnection, PointLinkTekOkTableName, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        lObjektId = rs.GetInteger("OBJEKT_ID", 0)

        'Åpne Anleggsdeler med kriterie Anleggsdeler.ID = lObjektId
        strCriteria = "ID=" & lObjektId
        NOFinalReleaseComObject(rs)
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        'Hent AnleggId from rs open on table Anleggsdeler
        GetTekOkAnleggIdFromPointId = rs.GetInteger("AnleggID", 0)
Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggIdFromPointId")
        GoTo Errh
    End Function
    ''' <summary>
    ''' Same chain as the point lookup, but starts from the cable link table.
    ''' </summary>
    Public Function GetTekOkAnleggIdFromCableId(ByVal lGIS_Id As Integer) As Integer
        On Error GoTo err_
        'Find GIS_Id in the table CableLinkTable
        'The field GIS_Id holds the same value as OBJEKT_ID in table Cable
        Dim lObjektId As Integer
        Dim strCriteria As String
        Dim rs As GRecordset

        GetTekOkAnleggIdFromCableId = 0
        strCriteria = "GIS_ID=" & lGIS_Id
        rs = CreateTableRS(MapElConnection, CableLinkTekOkTableName, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        lObjektId = rs.GetInteger("OBJEKT_ID", 0)

        'Åpne Anleggsdeler med kriterie Anleggsdeler.ID = lObjektId
        strCriteria = "ID=" & lObjektId
        NOFinalReleaseComObject(rs)
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        'Hent AnleggId from rs open on table Anleggsdeler
        GetTekOkAnleggIdFromCableId = rs.GetInteger("AnleggID", 0)
Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggIdFromCableId")
        GoTo Errh
    End Function
    Public Function GetTekOkAnleggIdFromTraceId(ByVal lGIS_Id As Integer) As Integer
        On Error GoTo err_
        'Find Id in the table Point_LinkTekOk
        'The field GIS_Id holds the same value as OBJEKT_ID in table Point_LinkTekOk
        Dim lObjektId As Integer
        Dim strCriteria As String
        Dim rs As GRecordset

        GetTekOkAnleggIdFromTraceId = 0
        ' If no object is found for the trace id, lObjektId becomes 0. The lookup below then
        ' searches for Anleggsdeler ID 0.
        lObjektId = GetTekOkObjectIdFromTraceId(lGIS_Id, 0)

        'Åpne Anleggsdeler med kriterie Anleggsdeler.ID = lObjektId
        strCriteria = "ID=" & lObjektId
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        'Hent AnleggId from rs open on table Anleggsdeler
        GetTekOkAnleggIdFromTraceId = rs.GetInteger("AnleggID", 0)
Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggIdFromTraceId")
        GoTo Errh
    End Function
    ''' <summary>
    ''' Same chain again, but starts from the section link table.
    ''' </summary>
    Public Function GetTekOkAnleggIdFromSectionCableId(ByVal lGIS_Id As Integer) As Integer
        On Error GoTo err_
        'Find GIS_Id in the table CableLinkTable
        'The field GIS_Id holds the same value as OBJEKT_ID in table Cable
        Dim lObjektId As Integer
        Dim strCriteria As String
        Dim rs As GRecordset

        GetTekOkAnleggIdFromSectionCableId = 0
        strCriteria = "GIS_ID=" & lGIS_Id
        rs = CreateTableRS(MapElConnection, SectionLinkTableName, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        lObjektId = rs.GetInteger("OBJEKT_ID", 0)

        'Åpne Anleggsdeler med kriterie Anleggsdeler.ID = lObjektId
        strCriteria = "ID=" & lObjektId
        NOFinalReleaseComObject(rs)
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        'Hent AnleggId from rs open on table Anleggsdeler
        GetTekOkAnleggIdFromSectionCableId = rs.GetInteger("AnleggID", 0)
Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggIdFromSectionCableId")
        GoTo Errh
    End Function
    ''' <summary>
    ''' Looks up the id of a type by its exact name. It returns 0 when no row matches.
    ''' </summary>
    Public Function GetTekOkAnleggTypeIdFromAnleggTypeName(ByVal AnleggTypeName As String) As Integer
        On Error GoTo err_
        Dim strCriteria As String
        Dim rs As GRecordset

        'Åpne Anleggstyper med kriterie Anleggstyper.Anleggstype = AnleggTypeName
        GetTekOkAnleggTypeIdFromAnleggTypeName = 0
        ' Single quotes are doubled so the name stays inside the SQL literal. For example, ab'c
        ' becomes 'ab''c'.
        strCriteria = "Anleggstype='" & Replace(AnleggTypeName, "'", "''") & "'"
        rs = CreateTableRS(MapElConnection, TekOkAnleggstyper, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        GetTekOkAnleggTypeIdFromAnleggTypeName = rs.GetInteger(gstrGeneralID, 0)

Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggTypeIdFromAnleggTypeName")
        GoTo Errh
    End Function
    Public Function GetTekOkConsumerCatalogID() As Integer
        'Look at the catlog Id if it has been asserted already
        On Error GoTo err_

        Dim rs As GRecordset = Nothing
        Dim strCriteria As String

        ' The cached value is used only when it is nonzero. A catalogue id of 0 always leads to a
        ' new lookup.
        If mlConsumerCatalogID <> 0 Then
            'Return the catalogid, since it is asserted already
            GetTekOkConsumerCatalogID = mlConsumerCatalogID
            GoTo eExit_
        End If
        ' Finds the consumer catalogue row by its fixed t1 text. If no row exists, one is added,
        ' so the first call can write to Kataloger.
        strCriteria = "t1 = 'SLUTTBRUKER'"
        rs = CreateTableRS(MapElConnection, TekOkKataloger, strCriteria)
        'Is the record there?
        If rs.EOF And rs.BOF Then
            rs.AddNew()
            rs.SetValue("AnleggsdeltyperID", 61, True)
            rs.SetValue("t1", "SLUTTBRUKER", True)
            GetTekOkConsumerCatalogID = rs.GetInteger(gstrGeneralID, 0)
            rs.Update()
        Else
            GetTekOkConsumerCatalogID = rs.GetInteger(gstrGeneralID, 0)
        End If

eExit_:
        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggIdFromCableId")
        GoTo eExit_
    End Function
    ''' <summary>
    ''' Follows Anleggsdeler.KatalogerID to the matching Kataloger row. Both steps stop at the first
    ''' missing row.
    ''' </summary>
    Public Function GetTekOkCatalogValue(ByVal AnleggsdelerId As Integer, ByRef strCatalogValue As String) As Integer
        On Error GoTo err_
        'Denne funksjonen henter katalog verdien i TekOK basert på Anleggsdeler ID
        'Finn Anlegsdeltyper ID
        'Sjekk i Komponenter om dag, kveld og natt elementene finnes, nå trekket ut av GetTekOkKomponentNames

        Dim strCriteria As String
        Dim rs As GRecordset
        Dim lCatalogValue As Integer
        'Åpne Anleggsdeler med kriterie AnleggsdelerId
        GetTekOkCatalogValue = 0
        strCriteria = "ID=" & AnleggsdelerId
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        lCatalogValue = rs.GetInteger("KatalogerID", 0)

        'Åpne Kataloger med kriterie ID = lCatalogValue
        strCriteria = "ID=" & lCatalogValue
        NOFinalReleaseComObject(rs)
        rs = CreateTableRS(MapElConnection, TekOkKataloger, strCriteria)
        If rs.EOF And rs.BOF Then GoTo Errh
        'Get digit value for catalog
        lCatalogValue = rs.GetInteger("KatalogerID", 0)
        GetTekOkCatalogValue = lCatalogValue
        strCatalogValue = CStr(lCatalogValue)
Errh:

        NOFinalReleaseComObject(rs)
        Exit Function
err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggIdFromCableId")
        GoTo Errh
    End Function

End Class
