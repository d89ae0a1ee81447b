' Looks up, deletes and inserts rows in GeoMedia link tables (point, cable, trace, section and
' container link, plus the Cascade object, cable and adm tables) that tie GIS ids to Cascade
' object ids. Reads open a filtered recordset with OpenNIS.CreateTableRS on
' OpenNIS.MapElConnection and return the object-id column of the first row found. Many public
' members only forward to TekOk-named helpers. Inserts run inside a transaction on the passed
' connection's database, and the adm-table update runs on gADOConn. Errors are shown in a message
' box and not rethrown, so a caller sees a default result instead: 0, -1, False, or untouched
' collections.
Option Strict Off
Option Explicit On

Imports Gardeto.WinMap.Felles

Partial Public Class EnergyUtils

    'Module level variables
    Private mADOConn As ADODB.Connection
    Private mLastPoint As Integer
    Private mLastCable As Integer
    Private mLastSted As Integer
    Private mLastContainer As Integer

    ''' <summary>
    ''' GetContainerIdFromGISId resets this public counter to 0 on every call; no other code in this
    ''' class writes it.
    ''' </summary>
    Public mlNoCablesInTrace As Integer
    Public mStrConnection As String
    Public mfrmSelectCable As frmSelectCable
    Private mTraceLinkRS As Intergraph.GeoMedia.PClient.GRecordset

    'Global Variables
    Private mlObjectTableNo As Integer 'Object table integer
    Private mlCableTableNo As Integer 'Cable table integer
    Private mlAdmTableNo As Integer 'Adm table integer
    Private mlSessionID As Integer
    Private mstrModificationLog As String
    Private mstrModifiedTables As String
    Private mlConsumerCatalogID As Integer

    ''' <summary>
    ''' For each Cascade object row whose OVER_ID equals the given id and whose OBJ_TYPE is 62 or
    ''' 63, appends KOMP_ID, OBJ_TYPE and KOMP_NAVN to the three collections in step, so position i
    ''' refers to the same row in all three; items already in the collections are kept, and when no
    ''' rows match they stay unchanged.
    ''' </summary>
    Public Sub GetBardunes(ByRef mlExistingObjectId As Integer, ByRef Bardunes As Collection, ByRef BardunTypes As Collection, ByRef BardunNames As Collection)
        On Error GoTo Err_Handler

        Dim strWhere As String, rs As Intergraph.GeoMedia.PClient.GRecordset

        strWhere = "OVER_ID = " & mlExistingObjectId & " and (OBJ_TYPE = 62 or OBJ_TYPE = 63)"

        ' The open gets its own handler so that a failed query reports the WHERE text it used
        ' rather than only the error description.
        On Error GoTo Err_Open
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.CascadeObjectTableName(), strWhere)
        On Error GoTo Err_Handler
        While rs.EOF = False
            Bardunes.Add(rs.GetInteger("KOMP_ID"), Nothing, Nothing, Nothing)
            BardunTypes.Add(rs.GetInteger("OBJ_TYPE"), Nothing, Nothing, Nothing)
            BardunNames.Add(rs.GetString("KOMP_NAVN"), Nothing, Nothing, Nothing)
            rs.MoveNext()
        End While
        rs.Close()

Err_Handler_Exit:
        ' Success and both error handlers all reach this label, so the recordset is released on
        ' every exit path.
        NOFinalReleaseComObject(rs)
        Exit Sub
Err_Open:
        MsgBox("Feil ved åpning av tabell :" & strWhere, MsgBoxStyle.OkOnly, "NISAddCable.clsEnergyUtils.GetBardunes")
        GoTo Err_Handler_Exit

Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISAddCable.frmAddCableNIS.GetBardunes")
        GoTo Err_Handler_Exit
    End Sub

    ''' <summary>
    ''' Calls the helper with 0 as the second argument in place of lAttributeType.
    ''' </summary>
    Public Function GetObjectIdFromPointId(ByRef lGIS_Id As Integer, ByRef lAttributeType As Integer) As Integer
        Return GetTekOkObjectIdFromPointId(lGIS_Id, 0)
    End Function

    <CLSCompliant(False)> _
     Public Function DeletePointLinkFromObjectId(ByVal objConn As Intergraph.GeoMedia.PClient.Connection, _
                ByRef lObject_Id As Integer, Optional ByRef lAttributeType As Integer = 0) As Boolean

        ' not used in tekok
        Return False
    End Function

    <CLSCompliant(False)> _
    Public Function DeletePointLinkFromMapId(ByVal objConn As Intergraph.GeoMedia.PClient.Connection, _
       ByRef lMapId As Integer) As Boolean

        ' Not used in tekok
        Return False
    End Function

    ''' <summary>
    ''' Deletes every row carrying the object id from the trace-link, cable-link and section-link
    ''' tables, in that order, walking each recordset row by row; returns True only if all three
    ''' passes complete. No transaction wraps the passes, so an exception in a later table leaves
    ''' earlier deletions in place and returns False after the message.
    ''' </summary>
    Public Function DeleteCableLinksFromCableId(ByRef lObject_Id As Integer, ByRef lAttributeType As Integer) As Boolean

        Dim strWhere As String, rs As Intergraph.GeoMedia.PClient.GRecordset = Nothing

        DeleteCableLinksFromCableId = False
        Try

            ' Slett traceLink
            strWhere = gstrObject_ID & "=" & lObject_Id
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), TraceLinkTableName, strWhere)
            While rs.EOF = False
                rs.Delete()
                rs.MoveNext()
            End While
            rs.Close()

            ' Slett cableLink
            strWhere = gstrObject_ID & "=" & lObject_Id
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), CableLinkTableName, strWhere)

            While rs.EOF = False
                rs.Delete()
                rs.MoveNext()
            End While

            rs.Close()

            ' Slett tilhørende sectionLink
            strWhere = gstrObject_ID & "=" & lObject_Id
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.SectionLinkTableName(), strWhere)

            While rs.EOF = False
                rs.Delete()
                rs.MoveNext()
            End While

            rs.Close()

            DeleteCableLinksFromCableId = True

        Catch ex As Exception
            MsgBox(ex.Message & vbLf & vbLf & ex.StackTrace, , "EnergyUtils.DeleteCableLinksFromCableId")
        Finally
            modUtilGM.NOFinalReleaseComObject(rs)
        End Try

    End Function

    ''' <summary>
    ''' Unlike DeleteCableLinksFromCableId, this filters on both object id and GIS id and deletes at
    ''' most the first matching row in each of four tables: trace, cable, section and container
    ''' link. Example: ids 5 and 17 give the filter "&lt;object-id column&gt; = 5 and &lt;GIS-id
    ''' column&gt; = 17" for every table.
    ''' </summary>
    Public Function DeleteCableLinkFromCableAndGisId(ByRef lObject_Id As Integer, ByRef lGisId As Integer, ByRef lAttributeType As Integer) As Boolean

        Dim strWhere As String
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset = Nothing

        DeleteCableLinkFromCableAndGisId = False
        Try
            ' Slett traceLink
            strWhere = gstrObject_ID & " = " & lObject_Id & " and " & gstrGIS_ID & " = " & lGisId
            ' The same strWhere is reused for all four tables, so each table must carry both the
            ' object-id and the GIS-id column.
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), TraceLinkTableName, strWhere)
            If Not rs.EOF Then rs.Delete()
            rs.Close()

            ' Slett cableLink
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), CableLinkTableName, strWhere)
            If Not rs.EOF Then rs.Delete()
            rs.Close()

            ' Slett sectionLink
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), SectionLinkTableName, strWhere)
            If Not rs.EOF Then
                rs.Delete()
                rs.MoveNext()
            End If
            rs.Close()

            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), ContainerLinkTableName, strWhere)
            If Not rs.EOF Then
                rs.Delete()
                rs.MoveNext()
            End If
            rs.Close()

            DeleteCableLinkFromCableAndGisId = True

        Catch ex As Exception
            MsgBox(ex.Message & vbLf & vbLf & ex.StackTrace, , "EnergyUtils.DeleteCableLinkFromCableAndGisId")
        Finally
            modUtilGM.NOFinalReleaseComObject(rs)
        End Try

    End Function

    ''' <summary>
    ''' Deletes the current row of the trace-link recordset filtered on object id and the trace id;
    ''' lTraceId is an Object and is turned into text with CStr before it goes into the filter. True
    ''' means every call ran without an exception.
    ''' </summary>
    Public Function DeleteTraceLink(ByRef lObject_Id As Integer, ByRef lTraceId As Object) As Boolean

        Dim strWhere As String
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset = Nothing

        DeleteTraceLink = False
        Try
            ' Slett traceLink
            strWhere = gstrObject_ID & " = " & lObject_Id & " and " & gstrGIS_ID & " = " & CStr(lTraceId)
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), TraceLinkTableName, strWhere)
            rs.Delete()
            rs.Close()


            DeleteTraceLink = True

        Catch ex As Exception
            MsgBox(ex.Message & vbLf & vbLf & ex.StackTrace, , "EnergyUtils.DeleteCableLinkFromCableAndGisId")
        Finally
            modUtilGM.NOFinalReleaseComObject(rs)
        End Try

    End Function

    ''' <summary>
    ''' Calls the TekOk helper with 0 as its second argument in place of lAttributeType.
    ''' </summary>
    Public Function GetObjectIdFromCableId(ByRef lGIS_Id As Integer, ByRef lAttributeType As Integer) As Integer
        Return GetTekOkObjectIdFromCableId(lGIS_Id, 0)
    End Function

    ''' <summary>
    ''' Returns the object id of the first container-table row whose general-id column equals
    ''' lGIS_Id, or 0 when nothing matches or when an error has been shown.
    ''' </summary>
    Public Function GetContainerIdFromGISId(ByRef lGIS_Id As Integer) As Integer

            On Error GoTo Err_Handler

            Dim strWhere As String
            Dim strError As String, rs As Intergraph.GeoMedia.PClient.GRecordset

            GetContainerIdFromGISId = 0
            ' Side effect on shared state: the public trace cable counter is zeroed before the
            ' lookup, whatever the lookup returns.
            mlNoCablesInTrace = 0
            strWhere = gstrGeneralID & " = " & lGIS_Id

            strError = "Åpner recordset " & lGIS_Id
            On Error GoTo Err_Open
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.ContainerTableName(), strWhere)
            On Error GoTo Err_Handler
            If rs.EOF = False Then GetContainerIdFromGISId = rs.GetInteger(OpenNIS.gstrObject_ID)
            rs.Close()

Err_Handler_Exit:
            NOFinalReleaseComObject(rs)
            Exit Function
Err_Open:
            MsgBox("Feil ved åpning av tabell :" & strWhere, MsgBoxStyle.OkOnly, "NISAddCable.clsEnergyUtils.GetContainerIdFromGISId")
            GoTo Err_Handler_Exit

Err_Handler:
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISAddCable.frmAddCableNIS.GetContainerIdFromGISId")
            GoTo Err_Handler_Exit
    End Function

    Public Function GetObjectIdFromSectionId(ByRef lGIS_Id As Integer, ByRef lAttributeType As Integer) As Integer
        Return GetTekOkObjectIdFromSectionId(lGIS_Id, 0)
    End Function

    ''' <summary>
    ''' iStat is the only caller value passed through; lAttributeType does not reach the helper.
    ''' </summary>
    Public Function GetObjectIdFromTraceId(ByRef lGIS_Id As Integer, _
            ByRef lAttributeType As Integer, Optional ByRef iStat As Short = 0) As Integer

        GetObjectIdFromTraceId = GetTekOkObjectIdFromTraceId(lGIS_Id, iStat)

    End Function

    Public Function GetPointIdFromObjectId(ByRef lObject_Id As Integer) As Integer
        Return GetPointIdFromTekOkObjectId(lObject_Id)
    End Function

    Public Function GetCableIdFromObjectId(ByRef lObject_Id As Integer) As Integer
        Return GetCableIdFromTekOkObjectId(lObject_Id)
    End Function

    ''' <summary>
    ''' Returns the object id of the first cable-link row whose Telemator-id column equals the given
    ''' text, or 0 when there is no match or an error occurs.
    ''' </summary>
    Public Function GetCableObjectIdFromTelematorId(ByRef TelematorId As String) As Integer

        On Error GoTo Err_Handler

        Dim strWhere As String
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset

        GetCableObjectIdFromTelematorId = 0
        ' Doubling each single quote keeps the value inside the quoted SQL literal, for example
        ' AB'1 becomes 'AB''1'.
        strWhere = gstrTelem_ID & " = '" & Replace(TelematorId, "'", "''") & "'"

        On Error GoTo Err_Open
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.CableLinkTableName(), strWhere)
        On Error GoTo Err_Handler
        If rs.EOF = False Then GetCableObjectIdFromTelematorId = rs.GetInteger(OpenNIS.gstrObject_ID)
        rs.Close()

Err_Handler_Exit:
        NOFinalReleaseComObject(rs)
        Exit Function
Err_Open:
        MsgBox("Feil ved åpning av tabell :" & strWhere, MsgBoxStyle.OkOnly, "NISAddCable.clsEnergyUtils.GetCableObjectIdFromTelematorId")
        GoTo Err_Handler_Exit

Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISAddCable.frmAddCableNIS.GetCableObjectIdFromTelematorId")
        GoTo Err_Handler_Exit
    End Function


    ''' <summary>
    ''' Same lookup as GetCableObjectIdFromTelematorId, but against the point-link table; it also
    ''' returns 0 on a miss.
    ''' </summary>
    Public Function GetPointObjectIdFromTelematorId(ByRef TelematorId As String) As Integer

        On Error GoTo Err_Handler

        Dim strWhere As String
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset

        GetPointObjectIdFromTelematorId = 0
        strWhere = gstrTelem_ID & " = '" & Replace(TelematorId, "'", "''") & "'"

        On Error GoTo Err_Open
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.PointLinkTableName(), strWhere)
        On Error GoTo Err_Handler
        If rs.EOF = False Then GetPointObjectIdFromTelematorId = rs.GetInteger(OpenNIS.gstrObject_ID)
        rs.Close()

Err_Handler_Exit:
        NOFinalReleaseComObject(rs)
        Exit Function
Err_Open:
        MsgBox("Feil ved åpning av tabell :" & strWhere, MsgBoxStyle.OkOnly, "NISAddCable.clsEnergyUtils.GetPointObjectIdFromTelematorId")
        GoTo Err_Handler_Exit

Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISAddCable.frmAddCableNIS.GetPointObjectIdFromTelematorId")
        GoTo Err_Handler_Exit
    End Function

    Public Function GetTraceCableIdFromObjectId(ByRef lObject_Id As Integer) As Integer
        Return GetTraceCableIdFromTekOkObjectId(lObject_Id)
    End Function

    Public Function GetCableTypeFromObjectId(ByRef lObject_Id As Integer) As Integer
        GetCableTypeFromObjectId = 0
    End Function

    Public Function GetCableStednrFromObjectId(ByRef lObject_Id As Integer) As Integer
        On Error GoTo Err_Handler
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset
        ' 0 when the cable has no row in the Cascade cable table.
        GetCableStednrFromObjectId = 0
        ' Matches the Cascade cable row on KAB_ID and reads the sted column through the
        ' GeoMediaExtensions helper, with 0 passed as its default argument.
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.CascadeCableTableName, "KAB_ID = " & CStr(lObject_Id))
        If Not rs.EOF Then GetCableStednrFromObjectId = Gardeto.WinMap.Felles.GeoMediaExtensions.GetInteger(rs, OpenNIS.gstrCascade_Sted, 0)
        rs.Close()
Err_Handler_Exit:
        NOFinalReleaseComObject(rs)
        Exit Function
Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "clsEnergyUtils.GetCableStednrFromObjectId")
        GoTo Err_Handler_Exit
    End Function

    Public Function GetTraceIdFromObjectId(ByRef lObject_Id As Integer) As Integer
        Return GetTraceIdFromTekOkObjectId(lObject_Id)
    End Function

    ''' <summary>
    ''' objColl is filled by the TekOk helper, and that helper's result is returned unchanged.
    ''' </summary>
    Public Function GetTraceIdFromObjectIdAll(ByVal lObject_Id As Integer, ByRef objColl As Microsoft.VisualBasic.Collection) As Integer
        Return GetTraceIdFromTekOkObjectIdAll(lObject_Id, objColl)
    End Function

    ''' <summary>
    ''' Writes True to the DisableModificationLogging extended property of Conn's database;
    ''' EnableModificationLog writes False to the same property, so pair the two calls to turn
    ''' logging back on.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DisableModificationLog(ByRef Conn As Intergraph.GeoMedia.PClient.Connection)

        Dim objDB As Intergraph.GeoMedia.PClient.GDatabase
        Dim objPropSet As Intergraph.GeoMedia.PClient.ExtendedPropertySet

        On Error GoTo Err_Handler

        objDB = Conn.Database
        ' Reaches the ExtendedPropertySet through the database's GetExtension call;
        ' EnableModificationLog and GetSessionID use the same route.
        objPropSet = CType(objDB.GetExtension("ExtendedPropertySet"), Intergraph.GeoMedia.PClient.ExtendedPropertySet)
        objPropSet.SetValue("DisableModificationLogging", True)

Err_Handler_Exit:
        NOReleaseComObject(objDB)
        NOReleaseComObject(objPropSet)
        Exit Sub
Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISCableEditor.clsEnergyUtils.DisableModificationLog")
        GoTo Err_Handler_Exit
    End Sub

    <CLSCompliant(False)> _
    Public Sub EnableModificationLog(ByRef Conn As Intergraph.GeoMedia.PClient.Connection)

        Dim objDB As Intergraph.GeoMedia.PClient.GDatabase
        Dim objPropSet As Intergraph.GeoMedia.PClient.ExtendedPropertySet

        On Error GoTo Err_Handler

        objDB = Conn.Database
        objPropSet = CType(objDB.GetExtension("ExtendedPropertySet"), Intergraph.GeoMedia.PClient.ExtendedPropertySet)
        objPropSet.SetValue("DisableModificationLogging", False)

Err_Handler_Exit:
        NOReleaseComObject(objDB)
        NOReleaseComObject(objPropSet)
        Exit Sub
Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISCableEditor.clsEnergyUtils.EnbleModificationLog")
        GoTo Err_Handler_Exit
    End Sub

    ''' <summary>
    ''' Reads the SessionID extended property and converts it with CInt; if an error is shown, the
    ''' function returns its default of 0.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function GetSessionID(ByRef Conn As Intergraph.GeoMedia.PClient.Connection) As Integer

        Dim objDB As Intergraph.GeoMedia.PClient.GDatabase
        Dim objPropSet As Intergraph.GeoMedia.PClient.ExtendedPropertySet

        On Error GoTo Err_Handler

        objDB = Conn.Database
        objPropSet = CType(objDB.GetExtension("ExtendedPropertySet"), Intergraph.GeoMedia.PClient.ExtendedPropertySet)

        GetSessionID = CInt(objPropSet.GetValue("SessionID"))

Err_Handler_Exit:
        NOReleaseComObject(objDB)
        NOReleaseComObject(objPropSet)
        Exit Function
Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISCableEditor.clsEnergyUtils.GetSessionID")
        GoTo Err_Handler_Exit
    End Function

    ''' <summary>
    ''' Returns the Boolean result of SaveTekokPointLinkEx directly.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SavePointLink(ByVal Conn As Intergraph.GeoMedia.PClient.Connection, _
        ByRef lGISObjectId As Integer, ByRef lCascadeObjectID As Integer, _
        Optional ByRef bFakeArchiveUpdate As Boolean = True) As Boolean


        Return SaveTekokPointLinkEx(Conn, lGISObjectId, lCascadeObjectID)

    End Function

    <CLSCompliant(False)> _
     Public Sub SavePointLinkEx(ByVal Conn As Intergraph.GeoMedia.PClient.Connection, _
            ByRef lGISObjectId As Integer, ByRef lCascadeObjectID As Integer, ByRef lIDSQL As Integer)

        SaveTekokPointLinkEx(Conn, lGISObjectId, lCascadeObjectID)

    End Sub

    ''' <summary>
    ''' Routes to SaveTekokCableLinkEx, not to SaveCableLinkEx below, so this path writes no IDSQL
    ''' value.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub SaveCableLink(ByVal Conn As Intergraph.GeoMedia.PClient.Connection, _
        ByVal lGISObjectId As Integer, _
        ByVal lCascadeCableID As Integer, _
        Optional ByVal bFakeArchiveUpdate As Boolean = True)

        SaveTekokCableLinkEx(Conn, lGISObjectId, lCascadeCableID)

    End Sub

    ''' <summary>
    ''' Inserts one cable-link row holding the GIS id, the Cascade cable id and lIDSQL, inside a
    ''' transaction on Conn's database. An error jumps to the exit block, which rolls back because
    ''' bTransStarted is still True there.
    ''' </summary>
    <CLSCompliant(False)> _
     Public Sub SaveCableLinkEx(ByVal Conn As Intergraph.GeoMedia.PClient.Connection, _
          ByRef lGISObjectId As Integer, ByRef lCascadeCableID As Integer, ByRef lIDSQL As Integer)

        On Error GoTo Err_Handler

        Dim objDB As Intergraph.GeoMedia.PClient.GDatabase
        Dim bTransStarted As Boolean, strError As String
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset, objFields As Intergraph.GeoMedia.PClient.GFields
        Dim FGISID As Intergraph.GeoMedia.PClient.GField, FOBJECTID As Intergraph.GeoMedia.PClient.GField, FIDSQL As Intergraph.GeoMedia.PClient.GField


        ' The field references start as Nothing so the shared exit block can release them even
        ' when an error strikes before they are fetched.
        FGISID = Nothing
        FOBJECTID = Nothing
        FIDSQL = Nothing
        objDB = Conn.Database
        bTransStarted = False
        strError = "Lagrer linken "

        objDB.BeginTrans()
        bTransStarted = True

        ' Legg til en ny Kabelrad i CableLink-tabellen
        rs = OpenNIS.CreateTableRS(Conn, OpenNIS.CableLinkTableName(), "")
        ' If no recordset comes back, nothing is added, and the transaction with no changes is
        ' still committed below.
        If Not rs Is Nothing Then
            With rs
                objFields = .GFields
                FGISID = objFields.Item(OpenNIS.gstrGIS_ID)
                FOBJECTID = objFields.Item(OpenNIS.gstrObject_ID)
                ' Field handles are taken before AddNew, and the fields collection is dropped, so
                ' the values are set through the GField objects on the new row.
                FIDSQL = objFields.Item("IDSQL")
                objFields = Nothing
                .AddNew()
                FGISID.Value = lGISObjectId
                FOBJECTID.Value = lCascadeCableID
                FIDSQL.Value = lIDSQL
                .Update()
                NOFinalReleaseComObject(FGISID)
                NOFinalReleaseComObject(FOBJECTID)
                NOFinalReleaseComObject(FIDSQL)
                .Close()
            End With
            NOFinalReleaseComObject(rs)
        End If

        ' The commit comes first and only then is the flag cleared, so the exit block never rolls
        ' back a committed insert.
        objDB.CommitTrans()
        bTransStarted = False

Err_Handler_Exit:
        If bTransStarted = True Then
            objDB.Rollback()
            bTransStarted = False
        End If
        NOFinalReleaseComObject(FGISID)
        NOFinalReleaseComObject(FOBJECTID)
        NOFinalReleaseComObject(FIDSQL)
        NOFinalReleaseComObject(rs)
        NOFinalReleaseComObject(objDB)
        Exit Sub

Err_Handler:
        MsgBox(Err.Description & "  " & strError, MsgBoxStyle.OkOnly, "clsEnergyUtils.SaveCableLinkEx")
        GoTo Err_Handler_Exit
    End Sub

    <CLSCompliant(False)> _
    Public Function SaveTraceLink(ByVal Conn As Intergraph.GeoMedia.PClient.Connection, _
        ByRef lGISObjectId As Integer, ByRef lCascadeCableID As Integer, _
        Optional ByRef bFakeArchiveUpdate As Boolean = True) As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Works like SaveCableLinkEx but on the trace-link table. CABLEID and IDSQL are fetched and
    ''' filled only when lIDSQL &gt; 0. Example: with lIDSQL = 0, FCABLE_ID and FIDSQL stay Nothing
    ''' and only the GIS id and object id are written.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub SaveTraceLinkEx(ByVal Conn As Intergraph.GeoMedia.PClient.Connection, _
          ByRef lGISObjectId As Integer, ByRef lCascadeCableID As Integer, ByRef lWM3CableID As Integer, ByRef lIDSQL As Integer)

        On Error GoTo Err_Handler

        Dim objDB As Intergraph.GeoMedia.PClient.GDatabase
        Dim bTransStarted As Boolean, strError As String
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset, objFields As Intergraph.GeoMedia.PClient.GFields
        Dim FGISID As Intergraph.GeoMedia.PClient.GField, FOBJECTID As Intergraph.GeoMedia.PClient.GField, FIDSQL As Intergraph.GeoMedia.PClient.GField, FCABLE_ID As Intergraph.GeoMedia.PClient.GField


        FGISID = Nothing
        FOBJECTID = Nothing
        FIDSQL = Nothing
        FCABLE_ID = Nothing
        rs = Nothing

        ' strError is updated at each stage, so the message box names the last step reached before
        ' a failure.
        strError = "Start"
        objDB = Conn.Database
        bTransStarted = False
        strError = "Base åpnet OK"

        objDB.BeginTrans()
        bTransStarted = True

        strError = "Lagrer linken "

        ' Legg til en likning til doublekabelrs (TraceLink) i GeoMedia
        rs = OpenNIS.CreateTableRS(Conn, OpenNIS.TraceLinkTableName(), "")
        If Not rs Is Nothing Then
            With rs
                objFields = .GFields
                FGISID = objFields.Item(OpenNIS.gstrGIS_ID)
                FOBJECTID = objFields.Item(OpenNIS.gstrObject_ID)
                ' This is set before CABLEID is read, so a missing column is reported with this
                ' text.
                strError = "Mangler feltet WM3CableId?"
                If lIDSQL > 0 Then
                    FCABLE_ID = objFields.Item("CABLEID")
                    FIDSQL = objFields.Item("IDSQL")
                    ' midlertidig for å unngå feil i GME
                    'nb. dette forutsetter at IDSQL = lGisId
                End If
                objFields = Nothing
                strError = "Legger inn data"
                .AddNew()
                FGISID.Value = lGISObjectId
                FOBJECTID.Value = lCascadeCableID
                If lIDSQL > 0 Then
                    FCABLE_ID.Value = lWM3CableID
                    FIDSQL.Value = lIDSQL
                End If
                .Update()
                NOFinalReleaseComObject(FGISID)
                NOFinalReleaseComObject(FOBJECTID)
                NOFinalReleaseComObject(FIDSQL)
                NOFinalReleaseComObject(FCABLE_ID)
                .Close()
            End With

            ' Here the commit sits inside the If, so when no recordset is returned the transaction
            ' stays open and the exit block rolls it back.
            objDB.CommitTrans()
            bTransStarted = False

            NOFinalReleaseComObject(rs)

        End If

Err_Handler_Exit:

        If bTransStarted = True Then
            objDB.Rollback()
            bTransStarted = False
        End If
        NOFinalReleaseComObject(rs)
        NOFinalReleaseComObject(FGISID)
        NOFinalReleaseComObject(FOBJECTID)
        NOFinalReleaseComObject(FIDSQL)
        NOFinalReleaseComObject(FCABLE_ID)
        NOReleaseComObject(objDB)
        Exit Sub

Err_Handler:
        MsgBox(Err.Description & "  " & strError, MsgBoxStyle.OkOnly, "clsEnergyUtils.SaveTraceLinkEx")
        GoTo Err_Handler_Exit
    End Sub

    ''' <summary>
    ''' Looks up the cable's sted number through GetCableStednrFromObjectId, then sets Type on every
    ''' adm row with that STED_NR. Example: lType 3 and sted 120 give UPDATE &lt;adm table&gt; SET
    ''' Type=3 WHERE STED_NR=120; a cable with no Cascade cable row gives sted 0, so the filter
    ''' becomes STED_NR=0.
    ''' </summary>
    Public Sub SaveCableType(ByRef lCableObjectID As Integer, ByRef lType As Integer)

        On Error GoTo Err_Handler
        Dim lSted_Nr As Integer
        Dim bTransStarted As Boolean
        lSted_Nr = GetCableStednrFromObjectId(lCableObjectID)

        ' The update runs in its own transaction on gADOConn, apart from the GeoMedia connection,
        ' so gADOConn must already be open (clsOpenNIS.Open_Base).
        gADOConn.BeginTrans()
        bTransStarted = True
        gADOConn.Execute("UPDATE " & OpenNIS.CascadeAdmTableName() & " SET Type=" & lType & " WHERE STED_NR=" & lSted_Nr)
        gADOConn.CommitTrans()
        bTransStarted = False

Err_Handler_Exit:
        ' A rollback happens only when BeginTrans succeeded and the Execute or the commit then
        ' failed.
        If bTransStarted = True Then gADOConn.RollbackTrans()
        Exit Sub
Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISWM3Conversion.clsEnergyUtils.SaveCableType")
        GoTo Err_Handler_Exit
    End Sub

    ''' <summary>
    ''' Returns the object id of the point-link row whose IDSQL equals lSql_Id, or -1 on no match or
    ''' error; this differs from the 0 that the Telemator lookups return.
    ''' </summary>
    Public Function GetObjectIdFromSqlId(ByRef lSql_Id As Integer) As Integer

        On Error GoTo Err_Handler

        Dim strWhere As String
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset

        GetObjectIdFromSqlId = -1
        strWhere = "IDSQL = " & lSql_Id

        On Error GoTo Err_Open
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.PointLinkTableName(), strWhere)
        On Error GoTo Err_Handler
        If rs.EOF = False Then
            GetObjectIdFromSqlId = rs.GetInteger(OpenNIS.gstrObject_ID)
        Else
        End If
        rs.Close()

Err_Handler_Exit:
        NOFinalReleaseComObject(rs)
        Exit Function
Err_Open:
        ' This handler also adds Err.Description to the WHERE text, unlike the Err_Open handlers
        ' earlier in the class.
        MsgBox("Feil ved åpning av tabell :" & strWhere & vbCrLf & Err.Description, MsgBoxStyle.OkOnly, "NISAddCable.clsEnergyUtils.GetObjectIdFromSqlId")
        GoTo Err_Handler_Exit

Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISAddCable.clsEnergyUtils.GetObjectIdFromSqlId")
        GoTo Err_Handler_Exit
    End Function

    ''' <summary>
    ''' Same as GetObjectIdFromSqlId, but against the cable-link table, and it also returns -1 when
    ''' there is no match or an error occurs.
    ''' </summary>
    Public Function GetCableIdFromSqlId(ByRef lSql_Id As Integer) As Integer

        On Error GoTo Err_Handler

        Dim strWhere As String
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset

        GetCableIdFromSqlId = -1
        strWhere = "IDSQL = " & lSql_Id

        On Error GoTo Err_Open
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.CableLinkTableName(), strWhere)
        On Error GoTo Err_Handler
        If rs.EOF = False Then
            GetCableIdFromSqlId = rs.GetInteger(OpenNIS.gstrObject_ID)
        Else
        End If
        rs.Close()

Err_Handler_Exit:
        NOFinalReleaseComObject(rs)
        Exit Function
Err_Open:
        MsgBox("Feil ved åpning av tabell :" & strWhere & vbCrLf & Err.Description, MsgBoxStyle.OkOnly, "NISAddCable.clsEnergyUtils.GetCableIdFromSqlId")
        GoTo Err_Handler_Exit

Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISAddCable.clsEnergyUtils.GetCableIdFromSqlId")
        GoTo Err_Handler_Exit
    End Function


End Class
