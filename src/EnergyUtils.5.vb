' Looks up TekOk records over MapElConnection. Link tables map GIS ids of points, sections,
' containers, cables and traces to TekOk object ids, and TekOkAnleggsdeler holds component names,
' counts and type rows. Each query builds a filter string, opens a recordset with CreateTableRS
' and reads one or more fields. Every error handler shows a message box and jumps back to ExitSub,
' where the recordset is released, so callers get whatever result was set before the failure
' (often 0, "" or False). Several lookups reset the shared field mlNoCablesInTrace, and the
' container lookup sets it to the number of linked cables and may open mfrmSelectCable so the user
' picks one. The type checks compare numeric codes from GetTekOkTypeFromObjectId, and
' IsObjectCable sorts geometry objects by their runtime type.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports Intergraph.GeoMedia
Imports Gardeto.WinMap.Felles

Partial Public Class EnergyUtils

#Region "TEKOK"
    '*********util for TekOk

    '---------------------------------------------------------
    ' Navn: GetTekOkNameFromSectionCableId
    '---------------------------------------------------------

    Public Function GetTekOkNameFromSectionCableId(ByVal lGIS_Id As Int32) As String
        Dim lObjectId As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String

        On Error GoTo ErrorHandler
        ' When the section has no link row, GetTekOkObjectIdFromSectionId returns 0 without
        ' assigning a value, so the query below then filters on "ID = 0".
        lObjectId = Me.GetTekOkObjectIdFromSectionId(lGIS_Id)


        strSql = "ID = " & lObjectId
        pRs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strSql)
        ' BOF and EOF both true means an empty recordset. The name then comes back as "" and is
        ' never Nothing.
        If pRs.BOF And pRs.EOF Then
            GetTekOkNameFromSectionCableId = ""
        Else
            ' Only the first matching row is read, even if several rows share the id.
            GetTekOkNameFromSectionCableId = pRs.GetString("Komponentnavn", "")
        End If

ExitSub:
        ' This release runs on both paths because ErrorHandler jumps back here. If CreateTableRS
        ' failed, pRs is still unassigned at this point.
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox(Err.Description, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkNameFromSectionCableId")
        GoTo ExitSub
    End Function

    Public Function GetTekOkNameFromTraceId(ByVal lGIS_Id As Int32) As String
        Dim lObjectId As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String

        On Error GoTo ErrorHandler
        ' Same flow as the section variant, but the object id comes from the trace lookup, with 0
        ' passed as its second argument.
        lObjectId = Me.GetTekOkObjectIdFromTraceId(lGIS_Id, 0)


        strSql = "ID = " & lObjectId
        pRs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strSql)
        If pRs.BOF And pRs.EOF Then
            GetTekOkNameFromTraceId = ""
        Else
            GetTekOkNameFromTraceId = pRs.GetString("Komponentnavn", "")
        End If

ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox(Err.Description, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkNameFromTraceId")
        GoTo ExitSub
    End Function

    Public Function GetTekOkCountFromObjectId(ByVal lObjectId As Int32) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String
        On Error GoTo ErrorHandler
        ' Filters on the column named by gstrGeneralID, not on the literal "ID" used by the two
        ' name lookups above.
        strSql = gstrGeneralID & " = " & lObjectId
        pRs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strSql)

        If pRs.BOF And pRs.EOF Then
            GetTekOkCountFromObjectId = 0
        Else
            ' Returns the Antall value of the first matching row, or 0 when no row matches.
            GetTekOkCountFromObjectId = pRs.GetInteger("Antall", 0)
        End If
ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox(Err.Description, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkCountFromObjectId")
        GoTo ExitSub
    End Function

    '---------------------------------------------------------
    ' Navn: GetTekOkObjectIdFromPointId
    '---------------------------------------------------------
    Public Function GetTekOkObjectIdFromPointId(ByVal lGIS_Id As Int32, Optional ByVal iSelect As Int32 = 0) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String
        Dim lTekOkNumber As Int32

        On Error GoTo ErrorHandler

        ' Resets the shared cable count even though this point lookup never sets it to anything
        ' else. Callers reading mlNoCablesInTrace afterwards see 0.
        mlNoCablesInTrace = 0

        strSql = gstrGIS_ID & " = " & CStr(lGIS_Id)
        pRs = CreateTableRS(MapElConnection, PointLinkTekOkTableName, strSql)

        If pRs.BOF And pRs.EOF Then
            If iSelect = 0 Then
            End If
            ' With no link row the function exits without assigning a result, so it returns 0.
            GoTo ExitSub
        End If

        ' Only the first link row's object id is used.
        lTekOkNumber = pRs.GetInteger(gstrObject_ID, 0)

        GetTekOkObjectIdFromPointId = lTekOkNumber

ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox(Err.Description, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkObjectIdFromPointId")
        GoTo ExitSub

    End Function

    '---------------------------------------------------------
    ' Navn: GetTekOkObjectIdFromSectionId
    '---------------------------------------------------------
    Public Function GetTekOkObjectIdFromSectionId(ByVal lGIS_Id As Int32, Optional ByVal iSelect As Int32 = 0) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String
        Dim lTekOkNumber As Int32

        On Error GoTo ErrorHandler

        ' Resets the shared cable count just as the point lookup does. Only the container lookup
        ' sets it to a real count.
        mlNoCablesInTrace = 0

        strSql = gstrGIS_ID & " = " & lGIS_Id
        pRs = CreateTableRS(MapElConnection, SectionLinkTekOktableName, strSql)

        If pRs.BOF And pRs.EOF Then
            If iSelect = 0 Then
            End If
            GoTo ExitSub
        End If

        lTekOkNumber = pRs.GetInteger(gstrObject_ID, 0)

        GetTekOkObjectIdFromSectionId = lTekOkNumber

ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox(Err.Description, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkObjectIdFromSectionId")
        GoTo ExitSub

    End Function

    '---------------------------------------------------------
    ' Navn: GetTekOkObjectIdFromContainerId
    '---------------------------------------------------------
    Public Function GetTekOkObjectIdFromContainerId(ByVal lGIS_Id As Int32, Optional ByVal iSelect As Int32 = 0) As Int32
        Dim objColl As New Collection
        Dim pRs As PClient.GRecordset
        Dim strSql As String
        Dim i As Int32
        Dim lTekOkNumber As Int32
        Dim sTekOkName As String
        Dim strField As String

        On Error GoTo ErrorHandler

        mlNoCablesInTrace = 0
        ' Matches links of the given container whose link type equals glCableLink_Cable. For
        ' container 5 this reads "<cnt id column> = 5 And <type column> = <cable type value>".
        strSql = "" & gstrCntLink_Cnt_ID & " = " & lGIS_Id & " And " & gstrCntLink_GIS_Type & " = " & CStr(glCableLink_Cable)

        pRs = CreateTableRS(MapElConnection, ContainerLinkTekOkTableName, strSql)

        If pRs.BOF And pRs.EOF Then
            If iSelect = 0 Then
            End If
            GoTo ExitSub
        End If

        pRs.MoveFirst()
        Do While Not pRs.EOF
            ' Gathers every linked object id into a 1-based Collection before any of them is
            ' chosen.
            objColl.Add(pRs.GetInteger(gstrObject_ID, 0))
            pRs.MoveNext()
        Loop

        ' Closed here because pRs is reused for the name lookups in the loop below.
        pRs.Close()

        ' Publishes the number of candidate cables in the shared field, so callers can read it
        ' after this call.
        mlNoCablesInTrace = objColl.Count

        ' The dialog is skipped when there is one candidate or when iSelect is 1, 3 or 4. The
        ' first collected id is then taken. Example: three cables with iSelect 0 open the dialog,
        ' while the same three with iSelect 3 return the first id.
        If objColl.Count = 1 Or iSelect = 1 Or iSelect = 3 Or iSelect = 4 Then
            lTekOkNumber = objColl.Item(1)
        Else
            ' Cleared so entries from an earlier call do not stay in the list.
            mfrmSelectCable.ClearListbox()
            For i = 1 To objColl.Count
                strField = "Komponentnavn"
                strSql = "ID=" & objColl.Item(i)
                ' The previous recordset is released before pRs is overwritten, because each loop
                ' pass opens a new one.
                NOFinalReleaseComObject(pRs)
                pRs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strSql)
                If pRs.EOF And pRs.BOF Then
                    sTekOkName = ""
                Else
                    ' Label fallback: use the component name if it is non-empty, otherwise use the
                    ' object id as text. The check at the next If also turns a single-space name
                    ' into the id, so an id of 812 with a blank name shows as "812".
                    If pRs.GetString(strField, "") <> "" Then
                        sTekOkName = pRs.GetString(strField, "")
                    Else
                        sTekOkName = CStr(objColl.Item(i))
                    End If
                End If
                If sTekOkName = "" Or sTekOkName = " " Then
                    sTekOkName = objColl.Item(i)
                End If
                mfrmSelectCable.AddItem(sTekOkName, objColl.Item(i))
            Next i
            ' Modal call. The chosen id is read from mlSelectedCableId only after the dialog has
            ' closed.
            mfrmSelectCable.ShowDialog()
            lTekOkNumber = mfrmSelectCable.mlSelectedCableId
        End If

        GetTekOkObjectIdFromContainerId = lTekOkNumber
ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        ' The caption names a different method than this one, so search for that text when tracing
        ' this message.
        MsgBox(Err.Description, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetObjectIdFromTekOkContainerId")
        GoTo ExitSub

    End Function

    Public Function GetPointIdFromTekOkObjectId(ByVal lObject_Id As Int32) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String

        ' Two handlers split the work. ErrorHandler covers only the CreateTableRS call and reports
        ' the SQL filter. ErrorHandler2 covers everything else and reports Err.Description.
        On Error GoTo ErrorHandler2
        strSql = gstrObject_ID & " = " & lObject_Id
        ' The result defaults to 0 and stays 0 when no link row exists or the table fails to open.
        GetPointIdFromTekOkObjectId = 0
        On Error GoTo ErrorHandler
        pRs = CreateTableRS(MapElConnection, PointLinkTekOkTableName, strSql)

        On Error GoTo ErrorHandler2
        ' Only EOF is tested here, and only the first matching row's GIS id is returned.
        If Not pRs.EOF Then
            GetPointIdFromTekOkObjectId = pRs.GetInteger(gstrGIS_ID, 0)
        End If

        pRs.Close()

ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox("Feil ved åpning av tabell :" & strSql, , "NISAddCable.clsEnergyUtils.GetPointIdFromTekOkObjectId")
        GoTo ExitSub

ErrorHandler2:
        MsgBox(Err.Description, , "NISAddCable.frmAddCableNIS.GetPointIdFromtekOkObjectId")
        GoTo ExitSub


    End Function

    ''' <summary>
    ''' Same two-handler pattern as GetPointIdFromTekOkObjectId, reading the GIS id from
    ''' CableLinkTekOkTableName.
    ''' </summary>
    Public Function GetCableIdFromTekOkObjectId(ByVal lObject_Id As Int32) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String

        On Error GoTo ErrorHandler2
        strSql = gstrObject_ID & " = " & lObject_Id
        GetCableIdFromTekOkObjectId = 0
        On Error GoTo ErrorHandler
        pRs = CreateTableRS(MapElConnection, CableLinkTekOkTableName, strSql)

        On Error GoTo ErrorHandler2
        If Not pRs.EOF Then
            GetCableIdFromTekOkObjectId = pRs.GetInteger(gstrGIS_ID, 0)
        End If

        pRs.Close()
ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox("Feil ved åpning av tabell :" & strSql, , "NISAddCable.clsEnergyUtils.GetCableIdFromTekOkObjectId")
        GoTo ExitSub

ErrorHandler2:
        MsgBox(Err.Description, , "NISAddCable.frmAddCableNIS.GetCableIdFromTekOkObjectId")
        GoTo ExitSub

    End Function

    ''' <summary>
    ''' Queries TraceLinkTekOkTableName with the same filter and reads the same field as
    ''' GetTraceIdFromTekOkObjectId, so both return the same value for the same object id.
    ''' </summary>
    Public Function GetTraceCableIdFromTekOkObjectId(ByVal lObject_Id As Int32) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String

        On Error GoTo ErrorHandler2
        strSql = gstrObject_ID & " = " & lObject_Id
        GetTraceCableIdFromTekOkObjectId = 0
        On Error GoTo ErrorHandler
        pRs = CreateTableRS(MapElConnection, TraceLinkTekOkTableName, strSql)

        On Error GoTo ErrorHandler2
        If Not pRs.EOF Then
            GetTraceCableIdFromTekOkObjectId = pRs.GetInteger(gstrGIS_ID, 0)
        End If

        pRs.Close()
ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox("Feil ved åpning av tabell :" & strSql, , "NISAddCable.clsEnergyUtils.GetTraceCableIdFromTekOkObjectId")
        GoTo ExitSub

ErrorHandler2:
        MsgBox(Err.Description, , "NISAddCable.frmAddCableNIS.GetTraceCableIdFromTekOkObjectId")
        GoTo ExitSub

    End Function

    Public Function GetTraceIdFromTekOkObjectId(ByVal lObject_Id As Int32) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String

        On Error GoTo ErrorHandler2
        GetTraceIdFromTekOkObjectId = 0
        strSql = gstrObject_ID & " = " & lObject_Id

        On Error GoTo ErrorHandler
        pRs = CreateTableRS(MapElConnection, TraceLinkTekOkTableName, strSql)
        ' An empty recordset exits before Close is called. It is still released at ExitSub.
        If pRs.BOF And pRs.EOF Then
            GoTo ExitSub
        End If
        On Error GoTo ErrorHandler2
        If Not pRs.EOF Then
            GetTraceIdFromTekOkObjectId = pRs.GetInteger(gstrGIS_ID, 0)
        End If
        pRs.Close()

ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox("Feil ved åpning av tabell :" & strSql, , "NISAddCable.clsEnergyUtils.GetTraceIdFromTekOkObjectId")
        GoTo ExitSub

ErrorHandler2:
        MsgBox(Err.Description, , "clsEnergyUtils.GetTraceIdFromTekOkObjectId")
        GoTo ExitSub
    End Function

    ''' <summary>
    ''' Fills the caller's collection with every trace GIS id linked to the object and returns how
    ''' many were added.
    ''' </summary>
    Public Function GetTraceIdFromTekOkObjectIdAll(ByVal lObject_Id As Int32, ByRef objColl As Microsoft.VisualBasic.Collection) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String
        Dim iCount As Int32
        Dim strTmp As String

        On Error GoTo ErrorHandler2

        ' objColl is ByRef, so a collection created here is handed back to the caller.
        If objColl Is Nothing Then
            objColl = New Collection
        End If

        GetTraceIdFromTekOkObjectIdAll = 0
        iCount = 0
        ' Existing items are removed from the front one at a time, so afterwards the collection
        ' holds only this call's results.
        Do While objColl.Count > 0
            objColl.Remove(1)
        Loop

        strSql = gstrObject_ID & " = " & lObject_Id
        On Error GoTo ErrorHandler
        pRs = CreateTableRS(MapElConnection, TraceLinkTekOkTableName, strSql)
        On Error GoTo ErrorHandler2
        Do While Not pRs.EOF
            objColl.Add(pRs.GetInteger(gstrGIS_ID, 0))
            iCount = iCount + 1
            pRs.MoveNext()
        Loop
        pRs.Close()
ExitSub:
        ' The count is assigned at ExitSub, so after an error the caller gets the rows read so
        ' far, matching what is in objColl.
        GetTraceIdFromTekOkObjectIdAll = iCount
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox("Feil ved åpning av tabell :" & strSql, , "clsEnergyUtils.GetTraceIdFromTekOkObjectIdAll")
        GoTo ExitSub
ErrorHandler2:
        MsgBox(Err.Description & " : " & strTmp & " : " & strSql, , "clsEnergyUtils.GetTraceIdFromTekOkObjectIdAll")
        GoTo ExitSub
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of gstrGeneralID values for every row whose AnleggID matches,
    ''' writes it to the ByRef strID and returns the row count. Example: rows 7, 9 and 12 give
    ''' "7,9,12" and return 3.
    ''' </summary>
    Public Function GetTekOkPostIDFromAnleggsID(ByVal lObjectId As Int32, ByRef strID As String) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String

        Dim lNum As Int32
        Dim lNo As Int32
        Dim iStep As Int32

        On Error GoTo ErrorHandler
        ' iStep marks progress and is appended to the error text to show which step failed.
        iStep = 2
        GetTekOkPostIDFromAnleggsID = 0
        lNo = 0
        iStep = 4
        strSql = "AnleggID =" & lObjectId
        iStep = 5
        pRs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strSql)

        ' The first row is handled apart from the loop so the list has no leading comma. With no
        ' rows, strID keeps the caller's value and the result is 0.
        If Not pRs.BOF And Not pRs.EOF Then
            lNum = pRs.GetInteger(gstrGeneralID, 0)
            lNo = 1
            strID = CStr(lNum)
            pRs.MoveNext()
        End If
        iStep = 6

        iStep = 7
        Do While Not pRs.EOF
            iStep = 8
            lNum = pRs.GetInteger(gstrGeneralID, 0)
            iStep = 9
            strID = strID & "," & lNum
            lNo = lNo + 1
            pRs.MoveNext()
        Loop
        iStep = 10

        pRs.Close()

ExitSub:
        NOFinalReleaseComObject(pRs)
        ' The count is assigned after the release so it is also returned on the error path.
        GetTekOkPostIDFromAnleggsID = lNo
        Exit Function
ErrorHandler:
        MsgBox(Err.Description & iStep, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkPostIDFromAnleggsID")
        GoTo ExitSub
    End Function

    Public Function GetTekOkIdFromName(ByVal CompType As Int32, ByVal Name As String) As Int32
        'Comp type is type of component
        Dim pRs As PClient.GRecordset
        Dim strSql As String

        Dim iStep As Int32

        On Error GoTo ErrorHandler
        iStep = 2
        GetTekOkIdFromName = 0
        iStep = 4
        ' Single quotes in the name are doubled to keep the SQL literal intact, so A'1 becomes
        ' 'A''1'. CompType is matched against AnleggsdeltyperID.
        strSql = "AnleggsdeltyperID = " & CompType & " and Komponentnavn = '" & Replace(Name, "'", "''") & "'"
        iStep = 5
        pRs = CreateTableRS(MapElConnection, TekOkAnleggsdeler, strSql)
        ' Returns the id of the first row with that type and name, or 0 when none match.
        If Not pRs.BOF And Not pRs.EOF Then
            GetTekOkIdFromName = pRs.GetInteger(gstrGeneralID, 0)
        End If
        pRs.Close()

ExitSub:
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox(Err.Description & iStep, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkIdFromName")
        GoTo ExitSub
    End Function

    ''' <summary>
    ''' strID must be a comma-separated id list such as the one GetTekOkPostIDFromAnleggsID
    ''' produces, because it is placed inside an IN clause. The matching trace GIS ids are joined
    ''' into the ByRef strGisID, and the count is returned.
    ''' </summary>
    Public Function GetAllTraceIdFromTekOkObjectID(ByRef strGisID As String, ByVal strID As String) As Int32
        Dim pRs As PClient.GRecordset
        Dim strSql As String
        Dim iCount As Int32
        Dim iStep As String

        On Error GoTo ErrorHandler

        pRs = Nothing
        GetAllTraceIdFromTekOkObjectID = 0
        iCount = 0
        iStep = "Hent linjeid'er"

        ' An empty strID skips the query, so the result is 0 and strGisID keeps the caller's
        ' value.
        If strID <> "" Then
            strSql = gstrObject_ID & " IN (" & strID & ")"
            iStep = "open rs " & strSql
            pRs = CreateTableRS(MapElConnection, TraceLinkTekOkTableName, strSql)
            If pRs.EOF And pRs.BOF Then
                GoTo ExitSub
            End If
            pRs.MoveFirst()
            ' The first value is read as a string and later ones as integers. All of them are
            ' joined with commas, giving for example "101,102".
            strGisID = pRs.GetString(gstrGIS_ID, "")
            iStep = "GisId: " & strGisID
            iCount = 1
            iStep = "Icount " & iCount
            pRs.MoveNext()
            iStep = "while"

            Do While Not pRs.EOF
                strGisID = strGisID & "," & pRs.GetInteger(gstrGIS_ID, 0)
                iCount = iCount + 1
                pRs.MoveNext()
            Loop
            iStep = " wend"
            pRs.Close()
        End If


ExitSub:
        ' The count is set at ExitSub, so an error partway through still returns the number of ids
        ' appended.
        GetAllTraceIdFromTekOkObjectID = iCount
        NOFinalReleaseComObject(pRs)
        Exit Function
ErrorHandler:
        MsgBox(Err.Description & ": " & iStep, , "NoGMVisEgenskEnergi.clsEnergyUtils.GetAllTraceIdFromTekOkObjectID")
        GoTo ExitSub
    End Function

    Public Function TekokObjectIsPoint(ByVal lObjectId As Int32) As Boolean
        Dim pRs As PClient.GRecordset
        Dim strSql As String
        Dim bIsPoint As Boolean

        On Error GoTo ErrorHandler
        bIsPoint = False
        strSql = gstrObject_ID & " = " & lObjectId
        pRs = CreateTableRS(MapElConnection, PointLinkTekOkTableName, strSql)
        ' Any row in the point link table for this object makes it a point. No field values are
        ' read.
        If pRs.EOF And pRs.BOF Then
            bIsPoint = False
        Else
            bIsPoint = True
        End If

ExitSub:
        NOFinalReleaseComObject(pRs)
        TekokObjectIsPoint = bIsPoint
        Exit Function
ErrorHandler:
        MsgBox(Err.Description, , "NettBeregn.clsEnergyUtils.ObjectIsPoint")
        GoTo ExitSub
    End Function

    ''' <summary>
    ''' Each accepted building code n is paired with the trafo code n+1, so 34 returns True with
    ''' lTrafoType 35. lBuildingType is always overwritten with the looked-up code, while lTrafoType
    ''' changes only on a match.
    ''' </summary>
    Public Function IsTekokBuilding(ByVal lObjectId As Int32, ByRef lBuildingType As Int32, ByRef lTrafoType As Int32) As Boolean
        Dim bTmp As Boolean

        bTmp = False
        lBuildingType = Me.GetTekOkTypeFromObjectId(lObjectId)
        If lBuildingType = 21 Then
            bTmp = True
            lTrafoType = 22
        ElseIf lBuildingType = 34 Then
            bTmp = True
            lTrafoType = 35
        ElseIf lBuildingType = 48 Then
            bTmp = True
            lTrafoType = 49
        End If
        IsTekokBuilding = bTmp
    End Function

    ''' <summary>
    ''' The inverse of IsTekokBuilding: trafo code n maps back to building code n-1, so 22 gives 21.
    ''' lTrafoType is always overwritten, while lBuildingType changes only on a match.
    ''' </summary>
    Public Function IsTekokTrafo(ByVal lObjectId As Int32, ByRef lBuildingType As Int32, ByRef lTrafoType As Int32) As Boolean
        Dim bTmp As Boolean

        bTmp = False
        lTrafoType = Me.GetTekOkTypeFromObjectId(lObjectId)

        If lTrafoType = 22 Then
            bTmp = True
            lBuildingType = 21
        ElseIf lTrafoType = 35 Then
            bTmp = True
            lBuildingType = 34
        ElseIf lTrafoType = 49 Then
            bTmp = True
            lBuildingType = 48
        End If

        IsTekokTrafo = bTmp

    End Function

    Public Function IsTekokCable(ByVal lObjectId As Int32, Optional ByVal AnleggsdelType As Int32 = 0) As Boolean
        ' With both arguments 0 or below, no lookup runs and the result is False. A non-zero
        ' AnleggsdelType skips the lookup, so AnleggsdelType 30 returns True whatever lObjectId
        ' is.
        If lObjectId > 0 Or AnleggsdelType > 0 Then
            If AnleggsdelType = 0 Then
                AnleggsdelType = Me.GetTekOkTypeFromObjectId(lObjectId)
            End If
            ' Twelve codes count as a cable, in four groups of three. Any other code leaves the
            ' result at its default of False.
            If AnleggsdelType = 14 Or AnleggsdelType = 17 Or AnleggsdelType = 18 Then
                IsTekokCable = True
            ElseIf AnleggsdelType = 27 Or AnleggsdelType = 30 Or AnleggsdelType = 31 Then
                IsTekokCable = True
            ElseIf AnleggsdelType = 40 Or AnleggsdelType = 43 Or AnleggsdelType = 44 Then
                IsTekokCable = True
            ElseIf AnleggsdelType = 54 Or AnleggsdelType = 57 Or AnleggsdelType = 58 Then
                IsTekokCable = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Linear geometries (arc, line, polyline, composite polyline and geometry collection) count as
    ''' cables. Point and oriented point return False without a message. Other known types, and
    ''' anything unmatched including Nothing, return False and show a warning.
    ''' </summary>
    Public Function IsObjectCable(ByVal geom As Object) As Boolean
        Try
            If TypeOf (geom) Is PBasic.ArcGeometry Then
                Return True
            ElseIf TypeOf (geom) Is PBasic.BoundaryGeometry Then
                MsgBox("Ulovlig geometri - BoundaryGeometry", MsgBoxStyle.Exclamation, "IsObjectCable")
                Return False
            ElseIf TypeOf (geom) Is PBasic.CompositePolygonGeometry Then
                MsgBox("Ulovlig geometri - CompositePolygonGeometry", MsgBoxStyle.Exclamation, "IsObjectCable")
                Return False
            ElseIf TypeOf (geom) Is PBasic.CompositePolylineGeometry Then
                Return True
            ElseIf TypeOf (geom) Is PBasic.GeometryCollection Then
                Return True
            ElseIf TypeOf (geom) Is PBasic.LineGeometry Then
                Return True
            ElseIf TypeOf (geom) Is PBasic.OrientedPointGeometry Then
                Return False
            ElseIf TypeOf (geom) Is PBasic.PointGeometry Then
                Return False
            ElseIf TypeOf (geom) Is PBasic.PolygonGeometry Then
                MsgBox("Ulovlig geometri - PolygonGeometry", MsgBoxStyle.Exclamation, "IsObjectCable")
                Return False
            ElseIf TypeOf (geom) Is PBasic.PolylineGeometry Then
                Return True
            ElseIf TypeOf (geom) Is PBasic.RectangleGeometry Then
                MsgBox("Ulovlig geometri - RectangleGeometry", MsgBoxStyle.Exclamation, "IsObjectCable")
                Return False
            ElseIf TypeOf (geom) Is PBasic.TextPointGeometry Then
                MsgBox("Ulovlig geometri - TextPointGeometry", MsgBoxStyle.Exclamation, "IsObjectCable")
                Return False
            Else
                MsgBox("Ulovlig geometri", MsgBoxStyle.Exclamation, "IsObjectCable")
                Return False
            End If
        Catch ex As Exception
            ' Any exception during the type checks is shown with its stack trace, and the result
            ' is False.
            MsgBox(ex.Message & vbLf & ex.StackTrace, , ex.Source)
            Return False
        End Try
    End Function

#End Region


End Class
