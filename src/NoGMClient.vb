' Looks up and creates rows in the TekOk plant tables (Kataloger, Anlegg, Anleggsdeler,
' Anleggsdeltyper) and the NDS_KNUTEPUNKT node table, and wraps GeoMedia's automatic panning
' service. Each lookup opens a recordset, either through mobjDB or through CreateTableRS on
' MapElConnection, and reads one field from the first row. It releases the recordset at
' exit_handler on both the success and error paths. Errors are shown in a message box, and the
' function then returns its default (0 or an empty string) or whatever it had set before the
' failure. CreateUnionRecordset splits a long comma-separated ID list into chunked IN filters and
' merges the chunk recordsets through a GeoMedia UnionPipe.
Imports Intergraph.GeoMedia.PClient
Imports Intergraph
Imports Intergraph.GeoMedia
Imports Intergraph.GeoMedia.MapviewLib
Imports Intergraph.GeoMedia.PCSS

Imports Gardeto.WinMap.Felles
Imports Gardeto.WinMap.RalnoLix
Imports Gardeto.WinMap.RalnoLix.Teknisk

Partial Public Class EnergyUtils

    ''' <summary>
    ''' Database used by the two get-or-create functions; they open recordsets on it directly, so it
    ''' has to be assigned before either is called.
    ''' </summary>
    Private mobjDB As GDatabase

    ''' <summary>
    ''' A nonzero value makes GetTekOkUnknownCatalogID and GetTekOkMapMadeAnlegg return it without
    ''' querying; zero means the database is queried.
    ''' </summary>
    Private mlUnknownCatalogID As Integer
    Private mlMapAnleggID As Integer

    ''' <summary>
    ''' Returns the ID of the Kataloger row whose t1 is 'Ukjent', adding that row with
    ''' AnleggsdeltyperID 61 when none exists, so a catalog ID is returned even when the table has
    ''' no such row.
    ''' </summary>
    Public Function GetTekOkUnknownCatalogID() As Integer
        Dim objRs As GRecordset = Nothing
        Dim strSQL As String
        On Error GoTo error_handler
        If mlUnknownCatalogID <> 0 Then
            GetTekOkUnknownCatalogID = mlUnknownCatalogID
        Else


            strSQL = "SELECT * FROM Kataloger where t1 = 'Ukjent'"
            objRs = mobjDB.OpenRecordset(strSQL)

            With objRs
                ' EOF and BOF together mean the query returned no rows; only then is a new row
                ' added.
                If .EOF And .BOF Then
                    .AddNew()
                    .SetValue("AnleggsdeltyperID", 61)
                    .SetValue("t1", "Ukjent")
                    ' The ID is read from the added row, using the field name held in
                    ' gstrGeneralID, before Update writes the row.
                    GetTekOkUnknownCatalogID = .GetInteger(gstrGeneralID, 0)
                    .Update()
                Else
                    ' If several 'Ukjent' rows exist, the first one in recordset order is used.
                    GetTekOkUnknownCatalogID = .GetInteger(gstrGeneralID, 0)
                End If
            End With
        End If

exit_handler:
        ' Runs on both the normal and error paths; objRs is still Nothing when the stored nonzero
        ' value was returned.
        NOFinalReleaseComObject(objRs)
        Exit Function

error_handler:
        MsgBox(Err.Description, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggIdFromCableId")
        GoTo exit_handler
    End Function

    ''' <summary>
    ''' Same get-or-create pattern as GetTekOkUnknownCatalogID, for the Anlegg row named 'Overført
    ''' fra kart' with AnleggstyperID 11.
    ''' </summary>
    Public Function GetTekOkMapMadeAnlegg() As Integer
        Dim objRs As GRecordset = Nothing
        Dim strSQL As String

        On Error GoTo error_handler
        If mlMapAnleggID <> 0 Then
            GetTekOkMapMadeAnlegg = mlMapAnleggID
        Else


            strSQL = "SELECT * FROM Anlegg where Anlegg = 'Overført fra kart'"
            objRs = mobjDB.OpenRecordset(strSQL)

            With objRs
                If .EOF And .BOF Then
                    .AddNew()
                    .SetValue("AnleggstyperID", 11)
                    .SetValue("Anlegg", "Overført fra kart")
                    GetTekOkMapMadeAnlegg = .GetInteger(gstrGeneralID, 0)
                    .Update()
                Else
                    GetTekOkMapMadeAnlegg = .GetInteger(gstrGeneralID, 0)
                End If
            End With
        End If

exit_handler:
        NOFinalReleaseComObject(objRs)
        Exit Function

error_handler:
        MsgBox(Err.Description, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggIdFromCableId")
        GoTo exit_handler
    End Function

    ''' <summary>
    ''' Builds one recordset of the strTable rows whose strFilterField value is in strFilterIds,
    ''' putting at most nLimit IDs in each query. Each chunk is opened through
    ''' modRecordset.CreateRecordset with bTransform passed on, and chunks that have rows are
    ''' appended as inputs of a UnionPipe whose output is returned. Returns Nothing on error.
    ''' </summary>
    Private Function CreateUnionRecordset(ByVal nLimit As Integer, ByVal objMapView As GMMapView, ByVal objConn As Connection, _
ByRef strTable As String, ByRef strFilterIds As String, ByRef strFilterField As String, Optional ByVal bTransform As Boolean = True) As GRecordset

        On Error GoTo error_handler
        Dim nChunk As Integer
        Dim pos As Integer
        Dim n As Integer
        Dim nAntArrItem As Integer
        Dim nAntGjen As Integer
        Dim m As Integer
        Dim objRs As GRecordset = Nothing
        CreateUnionRecordset = Nothing

        Dim objUnion As PDBPipe.UnionPipe = CType(NOCreateObject("GeoMedia.UnionPipe"), PDBPipe.UnionPipe)


        Dim strWhere As String
        Dim astrListeIDs() As String

        astrListeIDs = Split(strFilterIds, ",")

        'Start with partitioning the list of feature IDs
        'This is done to avoid "too long SQL statement" errors
        nAntArrItem = UBound(astrListeIDs) - LBound(astrListeIDs) + 1

        ' Ceiling division: for example, 250 IDs with nLimit 100 gives Int(249/100)+1 = 3 chunks;
        ' nLimit must be positive.
        nAntGjen = Int((nAntArrItem - 1) / nLimit) + 1
        n = 0
        m = nLimit
        For nChunk = 1 To nAntGjen
            ' Only the last chunk can be shorter; in the example it takes 250 - 2*100 = 50 IDs,
            ' starting at index 200.
            If nChunk = nAntGjen Then m = nAntArrItem - (nChunk - 1) * nLimit
            strWhere = ""
            For n = 0 To m - 1
                ' IDs are inserted exactly as written in strFilterIds, so each one must already be
                ' a valid SQL literal for strFilterField.
                strWhere = strWhere & astrListeIDs(((nChunk - 1) * nLimit) + n) & ","
            Next n

            'Remove "," at the end
            pos = InStrRev(strWhere, ",")
            ' Every chunk appends at least one ID, so this trims, for example, "1,2,3," to
            ' "1,2,3", giving the filter "ID IN (1,2,3)".
            If pos > 0 Then strWhere = Left(strWhere, pos - 1)
            strWhere = strFilterField & " IN (" & strWhere & ")"

            modRecordset.CreateRecordset(objMapView, objConn, strTable, strWhere, objRs, bTransform, False, Nothing, False, False)

            If Not objRs Is Nothing Then
                With objRs
                    ' A chunk's recordset is appended once, with all its rows.
                    If Not (.BOF And .EOF) Then
                        .MoveFirst()
                        objUnion.InputRecordsets.Append(objRs)
                    End If
                End With
            End If
            ' Released on each pass before the next chunk fills objRs again.
            NOFinalReleaseComObject(objRs)
        Next
        ' The output is taken before objUnion is released at exit_handler.
        CreateUnionRecordset = objUnion.OutputRecordset

exit_handler:
        NOFinalReleaseComObject(objUnion)
        NOFinalReleaseComObject(objRs)
        Exit Function

error_handler:
        MsgBox(Err.Description, , "NoGMVisEgenskEnergi.clsEnergyUtils.CreateUnionRecordset")
        GoTo exit_handler
    End Function

    ''' <summary>
    ''' Returns KNUT_ID of the first NDS_KNUTEPUNKT row with the given KOMP_ID, or 0 when no row
    ''' matches or an error occurs.
    ''' </summary>
    Public Function GetKnutIdFromKompId(ByRef lKompId As Integer) As Integer
        Dim rs As GRecordset
        Dim strFilter As String

        GetKnutIdFromKompId = 0
        On Error GoTo error_handler

        'Open the table
        strFilter = "KOMP_ID = " & lKompId
        ' A separate handler lets a failure to open the table report the filter that was used.
        On Error GoTo error_opentable

        rs = CreateTableRS(MapElConnection, "NDS_KNUTEPUNKT", strFilter)


        ' Back to the general handler once the table is open, so later failures show the plain
        ' message.
        On Error GoTo error_handler
        If rs.RecordCount > 0 Then
            GetKnutIdFromKompId = rs.GetInteger("KNUT_ID", 0)
        End If
exit_handler:
        NOFinalReleaseComObject(rs)
        Exit Function

error_handler:
        MsgBox(Err.Description, , "NISCableEditor.CableController.GetKnutIdFromKompId")
        GoTo exit_handler

error_opentable:
        MsgBox("Feil ved åpning av tabell :" & strFilter & vbCrLf & Err.Description, , "NISCableEditor.CableController.GetKnutIdFromKompId")
        GoTo exit_handler
    End Function

    ''' <summary>
    ''' Returns AnleggID of the first TekOkAnleggsdeler row whose Postnr equals lPostId, or 0 when
    ''' there is none or on error. strAction records the last step reached, so the error message
    ''' shows where it failed.
    ''' </summary>
    Public Function GetTekOkAnleggsIDFromPostId(ByRef lPostId As Integer) As Integer
        Dim rs As GRecordset
        Dim strFilter As String
        Dim strAction As String

        On Error GoTo error_handler
        strAction = "Select"
        strFilter = "Postnr = " & lPostId
        strAction = "OpenRS " & strFilter
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strFilter)

        strAction = "If eof"
        If rs.EOF And rs.BOF Then
            strAction = "No record"
            GetTekOkAnleggsIDFromPostId = 0
        Else
            strAction = "Get postnr"
            GetTekOkAnleggsIDFromPostId = rs.GetInteger("AnleggID", 0)
        End If
exit_handler:
        NOFinalReleaseComObject(rs)
        Exit Function
error_handler:
        MsgBox(Err.Description & " " & strAction, , "NISContaineTekOk.clsEnergyUtils.GetTekOkAnleggsIDFromPostId")
        GoTo exit_handler
    End Function

    ''' <summary>
    ''' Two-step lookup: the part row with ID lPostId gives its AnleggID, which then selects the
    ''' TekOkAnlegg row whose Anlegg name is returned. Returns an empty string if either row is
    ''' missing or on error.
    ''' </summary>
    Public Function GetTekOkAnleggNameFromPostId(ByRef lPostId As Integer) As String
        Dim rs As GRecordset
        Dim lAnleggID As Integer
        Dim strFilter As String
        Dim strAction As String

        On Error GoTo error_handler
        GetTekOkAnleggNameFromPostId = ""
        strFilter = "SELECT Anlegg.Anlegg FROM Anleggsdeler INNER JOIN Anlegg ON Anleggsdeler.AnleggID = Anlegg.ID " & _
         "WHERE Anleggsdeler.ID = " & lPostId

        strAction = "OpenRS " & strFilter
        ' The part is matched on ID here, not on Postnr as in GetTekOkAnleggsIDFromPostId.
        strFilter = "ID = " & lPostId
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strFilter)

        strAction = "If eof"
        If rs.EOF And rs.BOF Then
            'skal ikke kunne forekomme, men MAPInfo posten må være med
            GoTo exit_handler
        Else
            lAnleggID = rs.GetInteger("Anleggid", 0)
            strFilter = "ID = " & lAnleggID
            ' The first recordset is released before rs is reused for the second table, so only
            ' the second one is left for exit_handler to release.
            NOFinalReleaseComObject(rs)
            rs = CreateTableRS(MapElConnection, TekOkAnlegg, strFilter)
            strAction = "If eof"
            If rs.EOF And rs.BOF Then
                GoTo exit_handler
            Else
                GetTekOkAnleggNameFromPostId = rs.GetString("Anlegg", "")
            End If
        End If

exit_handler:
        NOFinalReleaseComObject(rs)
        Exit Function
error_handler:
        MsgBox(Err.Description & " " & strAction, , "NISContaineTekOk.clsEnergyUtils.GetTekOkAnleggNameFromPostId")
        GoTo exit_handler
    End Function

    ''' <summary>
    ''' Same as GetTekOkAnleggsIDFromPostId but matches the part by its ID; returns 0 when no row
    ''' matches or on error.
    ''' </summary>
    Public Function GetTekOkAnleggsIDFromObjectId(ByRef lObjectId As Integer) As Integer
        Dim rs As GRecordset
        Dim strFilter As String
        Dim strAction As String

        On Error GoTo error_handler
        strAction = "Select"
        strFilter = "ID = " & lObjectId
        strAction = "OpenRS " & strFilter
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strFilter)


        strAction = "If eof"
        If rs.EOF And rs.BOF Then
            strAction = "No record"
            GetTekOkAnleggsIDFromObjectId = 0
        Else
            strAction = "Get postnr"
            GetTekOkAnleggsIDFromObjectId = rs.GetInteger("AnleggID", 0)
        End If
exit_handler:
        NOFinalReleaseComObject(rs)
        Exit Function
error_handler:
        MsgBox(Err.Description & " " & strAction, , "NISContaineTekOk.clsEnergyUtils.GetTekOkAnleggsIDFromObjectId")
        GoTo exit_handler
    End Function


    ''' <summary>
    ''' Returns the Anleggsdel text of the TekOkAnleggsdeltyper row with the given ID, or an empty
    ''' string when the row is missing or on error.
    ''' </summary>
    Public Function GetTekOkAnleggsDeltype(ByRef lAnleggsdeltyperId As Integer) As String
        Dim rs As GRecordset
        Dim strFilter As String
        Dim strAction As String

        On Error GoTo error_handler
        strAction = "Select"
        strFilter = "ID = " & lAnleggsdeltyperId
        strAction = "OpenRS " & strFilter
        rs = CreateTableRS(MapElConnection, TekOkAnleggsdeltyper, strFilter)

        strAction = "If eof"
        If rs.EOF And rs.BOF Then
            strAction = "No record"
            GetTekOkAnleggsDeltype = ""
        Else
            strAction = "Get postnr"
            GetTekOkAnleggsDeltype = rs.GetString("Anleggsdel", "")
        End If
exit_handler:
        NOFinalReleaseComObject(rs)
        Exit Function
error_handler:
        MsgBox(Err.Description & " " & strAction, , "NISContaineTekOk.clsEnergyUtils.GetTekOkAnleggsDeltype")
        GoTo exit_handler
    End Function


End Class

''' <summary>
''' Thin wrapper around GeoMedia's AutoPanService that sets the step-size mode and pan zone on
''' creation and forwards pan requests; exceptions are shown in a message box with their stack trace
''' instead of reaching the caller.
''' </summary>
Public Class PanWrap

    Private mobjPanService As GMService.AutoPanService

    ''' <summary>
    ''' No local copy is kept; reads and writes go straight to the wrapped service.
    ''' </summary>
    Public Property MapView() As Object
        Get
            MapView = mobjPanService.MapView
        End Get
        Set(ByVal value As Object)
            mobjPanService.MapView = value
        End Set
    End Property

    Public Sub New()

        Try


            mobjPanService = NOCreateObject("GMService.AutoPanService")
            With mobjPanService
                .AutomaticStepSizeMode = True
                ' The preference value is divided by 100, so a stored 10 becomes a zone size of
                ' 0.1.
                .AutoPanZoneSize = GetPreferenceSetDoubleValue("AutoPanZoneSize") / 100
            End With

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, , ex.Source)
        Finally

        End Try
    End Sub

    Public Sub AutoPan(ByVal WindowX As Integer, ByVal WindowY As Integer)
        Try
            ' Window coordinates are forwarded unchanged to the service.
            mobjPanService.AutoPan(WindowX, WindowY)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, , ex.Source)
        Finally

        End Try
    End Sub

End Class
