' Part of EnergyUtils that writes to GeoMedia tables through PClient connections and picks cables
' through a dialog. Most methods add one row to a link table inside a transaction on the
' connection's database. Each row binds a GIS object id (gstrGIS_ID) to another id
' (gstrObject_ID); the Ex2 variants also fill RB_PRMRY and RB_SCNDRY, and the trace variants can
' fill CABLEID. FakeContainerUpdate touches the NAVN field of a container's admin row and uses
' mLastContainer to carry a container that was not found over to the next call. Errors jump to a
' MsgBox handler and then to a shared Err_ label that rolls back while bTrans is still True and
' releases the COM objects.
Imports Geomedia
Imports Intergraph.GeoMedia.ExecuteSQLExtension
Imports Gardeto.WinMap.Felles

Imports Gardeto.WinMap.Felles.modUtil
Imports Gardeto.WinMap.Felles.modUtilGM

Imports Gardeto.WinMap.Felles.GeoMediaExtensions
Imports Gardeto.WinMap.Felles.AttributtExtensions
Imports Gardeto.WinMap.Felles.ADODBExtensions

Imports Gardeto.WinMap.Energi.modObjectLayer
Imports Gardeto.WinMap.Energi.modUtilNIS
Imports Gardeto.WinMap.Energi.modUtilGUI
Imports Gardeto.WinMap.Energi.modTraceObjects
Imports Gardeto.WinMap.Energi.modUtilEnergi

Imports Gardeto.WinMap.RalnoLix.Felles.EnergyUtils
Imports Intergraph.GeoMedia
Imports Intergraph.GeoMedia.PClient
Imports System.Windows.Forms

Partial Public Class EnergyUtils


    ''' <summary>
    ''' Finds the cable row whose KAB_ID equals lObjectId, takes its container number from the
    ''' gstrCascade_Sted column, then in one transaction rewrites NAVN on the matching STED_NR row
    ''' of the admin table. A container left pending by an earlier call is touched first.
    ''' lUpdateType is not read here.
    ''' </summary>
    <CLSCompliant(False)> Public Sub FakeContainerUpdate(ByRef lObjectId As Integer, ByRef objConn As PClient.Connection, Optional ByRef lUpdateType As Integer = 1)

        Dim objGDb As GDatabase
        Dim objRs As PClient.GRecordset
        Dim strSelect As String
        Dim lBrunrNr As Integer
        Dim LastName As String
        Dim strObject As String

        Dim bTrans As Boolean
        ' NAVN is set to this placeholder and then back to the value just read. The field is
        ' therefore assigned a different value within the edit, yet the stored name ends
        ' unchanged.
        Const constTegn As String = "zzzz"


        On Error GoTo H_Err
        objGDb = objConn.Database
        strSelect = "KAB_ID = " & lObjectId
        strObject = "Open strSelect"
        ' Only the CreateTableRS call runs under ERR_OPEN, so a failure to open the table shows
        ' the open-table message with strObject. Any other failure goes to H_Err.
        On Error GoTo ERR_OPEN

        objRs = CreateTableRS(objConn, CascadeCableTableName, strSelect)

        On Error GoTo H_Err
        ' When no cable row matches, lBrunrNr stays 0 and the admin lookup below uses STED_NR=0.
        ' Example: lObjectId 15 gives the filter "KAB_ID = 15".
        If objRs.EOF = False Then
            strObject = "Not eof"
            lBrunrNr = objRs.GetInteger(gstrCascade_Sted)
        End If
        objRs.Close()

        ' The transaction starts after the read-only cable lookup and covers both admin updates.
        ' bTrans marks it as open so Err_ rolls back if any later step raises.
        objGDb.BeginTrans()

        bTrans = True
        ' A non-zero mLastContainer is a container whose admin row was missing on an earlier call,
        ' so it is tried again here. Whether it stays set depends only on the outcome for the
        ' current container below.
        If mLastContainer <> 0 Then
            On Error GoTo ERR_OPEN
            objRs = CreateTableRS(objConn, CascadeAdmTableName(), "STED_NR=" & mLastContainer)
            On Error GoTo H_Err
            strObject = "Leser forrige  i NDR_ADM_DATA tabellen "
            If objRs.EOF = False Then
                objRs.Edit()
                LastName = objRs.GetString("NAVN", "")
                objRs.SetValue("NAVN", constTegn, True)
                objRs.SetValue("NAVN", LastName, True)
                objRs.Update()
            End If
            objRs.Close()
        End If

        On Error GoTo ERR_OPEN
        objRs = CreateTableRS(objConn, CascadeAdmTableName(), "STED_NR=" & lBrunrNr)
        On Error GoTo H_Err
        strObject = "Leser NDR_ADM_DATA  tabellen "


        ' Example: if lBrunrNr is 7 and a row with STED_NR=7 exists, its NAVN is touched and
        ' mLastContainer becomes 0. If that row is missing, mLastContainer becomes 7 for the next
        ' call.
        If objRs.EOF = False Then
            objRs.Edit()
            LastName = objRs.GetString("NAVN", "")
            objRs.SetValue("NAVN", constTegn, True)
            objRs.SetValue("NAVN", LastName, True)
            objRs.Update()
            mLastContainer = 0
        Else
            mLastContainer = lBrunrNr
        End If
        objRs.Close()
        objGDb.CommitTrans()
        bTrans = False
' Reached after the commit and from both handlers. DoEvents lets pending window messages run
' first. A rollback happens only when an error left the transaction open.
Err_:
        Application.DoEvents()
        If bTrans = True Then
            objGDb.Rollback()
            bTrans = False
        End If
        NOFinalReleaseComObject(objRs)
        NOReleaseComObject(objGDb)
        Exit Sub
H_Err:
        MsgBox("Feilnr : " & Err.Number & vbCrLf & Err.Source & vbCrLf & Err.Description & "  " & strObject & "  ID = " & lObjectId, , "NISCableAttributes.clsEnergyUtils.FakePointUpdate")
        GoTo Err_
ERR_OPEN:
        MsgBox("Feil ved åpning av tabell :" & strObject)
        GoTo Err_
End Sub
    ''' <summary>
    ''' Runs strSQLCommand on MapElConnection through the ExecuteSQL extension, not on a connection
    ''' passed in. The result is lRadIndex: 0, or -1 when the statement failed (shown in H_Err).
    ''' </summary>
    Public Function Execute(ByRef strSQLCommand As String) As Integer
        Dim ocnMapelWin As PClient.GDatabase
        Dim objExecuteSQL As ExecuteSQL
        Dim lRadIndex As Integer = 0

        On Error GoTo H_Err

        ocnMapelWin = MapElConnection.Database
        ' The ExecuteSQL extension is fetched by name from the MapElConnection database. The
        ' statement text is passed through exactly as the caller built it.
        objExecuteSQL = CType(ocnMapelWin.GetExtension("ExecuteSQL"), ExecuteSQL)
        objExecuteSQL.SQL = strSQLCommand
        objExecuteSQL.Execute()

' Both success and H_Err end here, so the extension and the database are released before lRadIndex
' is returned.
Err_:
        NOReleaseComObject(objExecuteSQL)
        NOReleaseComObject(ocnMapelWin)
        Execute = lRadIndex
        Exit Function
H_Err:
        MsgBox(Err.Description, , "NISAddCable.clsEnergyUtils.Execute")
        lRadIndex = -1
        GoTo Err_
    End Function


    ''' <summary>
    ''' Joins the ids into one IN filter, reads the matching cables and lists each one in
    ''' mfrmSelectCable. It then shows that form modally and returns the id the user picked. The
    ''' result is 0 when the form is Nothing or an error occurs before the pick.
    ''' </summary>
    Public Function GetCableFromCollection(ByRef CableIds As Collection) As Integer

        Dim strKable As String
        Dim rs As PClient.GRecordset
        Dim strSelect As String
        Dim i As Integer
        Dim lCableId As Integer

        On Error GoTo H_ERR
        strKable = ""
        rs = Nothing
        lCableId = 0

        ' With no form there is nothing to pick from. Exit Function then returns the Integer
        ' default 0 before any query runs.
        If mfrmSelectCable Is Nothing Then Exit Function
        mfrmSelectCable.ClearListbox()

        ' The collection is 1-based and the items are joined without quoting, so each must be
        ' numeric. Example: items 12 and 40 give "KAB_ID IN(12,40)".
        For i = 1 To CableIds.Count
            strKable = strKable & CStr(CableIds(i))
            If i < CableIds.Count Then
                strKable = strKable & ","
            End If
        Next
        strSelect = "KAB_ID IN(" & strKable & ")"

        On Error GoTo Err_OPEN
        rs = CreateTableRS(MapElConnection, CascadeCableTableName, strSelect)


        On Error GoTo H_ERR


        Do While rs.EOF = False

            ' The item text is the id and the KAB_NAVN text, joined by two spaces. The item value
            ' is KAB_ID.
            mfrmSelectCable.AddItem(rs.GetInteger("KAB_ID", 0) & "  " & rs.GetString("KAB_NAVN", ""), rs.GetInteger("KAB_ID", 0))
            rs.MoveNext()
        Loop

        ' ShowDialog blocks until the form closes. The choice is then read from the form's
        ' mlSelectedCableId.
        mfrmSelectCable.ShowDialog()
        lCableId = mfrmSelectCable.mlSelectedCableId

' Success falls through to here. The Return keeps execution from running on into the handler
' labels below it.
Err_:
        NOFinalReleaseComObject(rs)
        Return lCableId
Err_OPEN:
        MsgBox("Feil ved åpning av tabell :" & CableLinkTableName)
        GoTo Err_

H_ERR:
        MsgBox(Err.Description, , "clsEnergyUtils.GetCableFromCollection")
        GoTo Err_

    End Function
    ''' <summary>
    ''' Adds one row to PointLinkTekOkTableName holding lGISObjectId and lTekokObjectID inside a
    ''' transaction on the connection's database. Returns True once CommitTrans has run, and False
    ''' when any step raises.
    ''' </summary>
    <CLSCompliant(False)> Public Function SaveTekokPointLinkEx(ByVal Conn As PClient.Connection, ByVal lGISObjectId As Integer, ByVal lTekokObjectID As Integer) As Boolean

        Dim bTrans As Boolean
        Dim strTekst As String
        Dim Gisid As PClient.GField
        Dim tekokID As PClient.GField
        Dim ds As GDatabase
        Dim rs As PClient.GRecordset
        Dim Lyktes As Boolean

        On Error GoTo H_Err

        rs = Nothing
        Gisid = Nothing
        tekokID = Nothing
        bTrans = False

        Lyktes = False
        ds = Conn.Database
        strTekst = "Lagrer linken "
        ds.BeginTrans()
        bTrans = True
        ' Opened with an empty filter. The recordset is used only to append a row with AddNew.
        rs = CreateTableRS(Conn, PointLinkTekOkTableName, "")
        If Not rs Is Nothing Then
            With rs
                With .GFields
                    Gisid = .Item(gstrGIS_ID)
                    tekokID = .Item(gstrObject_ID)
                End With
                ' The field objects were fetched before AddNew and are assigned after it. Update
                ' writes both values as one new row.
                .AddNew()
                Gisid.Value = lGISObjectId
                tekokID.Value = lTekokObjectID
                .Update()
                NOFinalReleaseComObject(Gisid)
                NOFinalReleaseComObject(tekokID)
                .Close()
            End With
            NOFinalReleaseComObject(rs)
        End If

        ds.CommitTrans()
        bTrans = False
        Lyktes = True
' Both the committed path and H_Err arrive here. Lyktes is still False on the error path, so the
' caller sees failure.
Err_:
        If bTrans = True Then
            ds.Rollback()
            bTrans = False
        End If
        NOFinalReleaseComObject(Gisid)
        NOFinalReleaseComObject(tekokID)
        NOFinalReleaseComObject(rs)
        NOReleaseComObject(ds)
        SaveTekokPointLinkEx = Lyktes
        Exit Function

H_Err:
        MsgBox(Err.Description & "  " & strTekst, , "clsEnergyUtils.SaveTekokPointLinkEx")
        GoTo Err_
    End Function
    ''' <summary>
    ''' Works like SaveTekokPointLinkEx on the same table, but also writes FrammeObjId to RB_SCNDRY
    ''' and MapBase to RB_PRMRY.
    ''' </summary>
    <CLSCompliant(False)> Public Function SaveTekokPointLinkEx2(ByVal Conn As PClient.Connection, ByVal lGISObjectId As Integer, ByVal MapBase As Integer, ByVal FrammeObjId As Integer, ByVal lTekokObjectID As Integer) As Boolean

        Dim bTrans As Boolean
        Dim strTekst As String
        Dim Gisid As PClient.GField
        Dim FrammeID As PClient.GField
        Dim MapBaseId As PClient.GField
        Dim tekokID As PClient.GField
        Dim ds As GDatabase
        Dim rs As PClient.GRecordset

        On Error GoTo H_Err

        rs = Nothing
        Gisid = Nothing
        tekokID = Nothing
        MapBaseId = Nothing
        FrammeID = Nothing
        ' The function name holds the result. Setting it False up front means any error before the
        ' commit returns False.
        SaveTekokPointLinkEx2 = False

        bTrans = False
        ds = Conn.Database
        strTekst = "Lagrer linken "
        ds.BeginTrans()
        bTrans = True
        rs = CreateTableRS(Conn, PointLinkTekOkTableName, "")
        If Not rs Is Nothing Then
            With rs
                With .GFields
                    Gisid = .Item(gstrGIS_ID)
                    tekokID = .Item(gstrObject_ID)
                    FrammeID = .Item("RB_SCNDRY")
                    MapBaseId = .Item("RB_PRMRY")

                End With
                .AddNew()
                Gisid.Value = lGISObjectId
                tekokID.Value = lTekokObjectID
                FrammeID.Value = FrammeObjId
                MapBaseId.Value = MapBase
                .Update()
                NOFinalReleaseComObject(Gisid)
                NOFinalReleaseComObject(tekokID)
                NOFinalReleaseComObject(FrammeID)
                NOFinalReleaseComObject(MapBaseId)

                .Close()
            End With
            NOFinalReleaseComObject(rs)
        End If

        ds.CommitTrans()
        bTrans = False
        SaveTekokPointLinkEx2 = True
Err_:
        If bTrans = True Then
            ds.Rollback()
            bTrans = False
        End If
        NOFinalReleaseComObject(Gisid)
        NOFinalReleaseComObject(tekokID)
        NOFinalReleaseComObject(FrammeID)
        NOFinalReleaseComObject(MapBaseId)
        NOFinalReleaseComObject(rs)
        NOReleaseComObject(ds)
        Exit Function

H_Err:
        MsgBox(Err.Description & "  " & strTekst, , "clsEnergyUtils.SaveTekokPointLinkEx2")
        GoTo Err_
    End Function
    ''' <summary>
    ''' Follows the same steps as SaveTekokPointLinkEx2, including the four columns and the
    ''' True-after-commit result. The row goes to the table named NIS_Tekst_Link.
    ''' </summary>
    <CLSCompliant(False)> Public Function SaveTekokTextLinkEx2(ByVal Conn As PClient.Connection, ByVal lGISObjectId As Integer, ByVal MapBase As Integer, ByVal FrammeObjId As Integer, ByVal lTekokObjectID As Integer) As Boolean

        Dim bTrans As Boolean
        Dim strTekst As String
        Dim Gisid As PClient.GField
        Dim FrammeID As PClient.GField
        Dim MapBaseId As PClient.GField
        Dim tekokID As PClient.GField
        Dim ds As GDatabase
        Dim rs As PClient.GRecordset

        On Error GoTo H_Err

        rs = Nothing
        Gisid = Nothing
        tekokID = Nothing
        MapBaseId = Nothing
        FrammeID = Nothing
        SaveTekokTextLinkEx2 = False

        bTrans = False
        ds = Conn.Database
        strTekst = "Lagrer linken "
        ds.BeginTrans()
        bTrans = True
        rs = CreateTableRS(Conn, "NIS_Tekst_Link", "")
        If Not rs Is Nothing Then
            With rs
                With .GFields
                    Gisid = .Item(gstrGIS_ID)
                    tekokID = .Item(gstrObject_ID)
                    FrammeID = .Item("RB_SCNDRY")
                    MapBaseId = .Item("RB_PRMRY")

                End With
                .AddNew()
                Gisid.Value = lGISObjectId
                tekokID.Value = lTekokObjectID
                FrammeID.Value = FrammeObjId
                MapBaseId.Value = MapBase
                .Update()
                NOFinalReleaseComObject(Gisid)
                NOFinalReleaseComObject(tekokID)
                NOFinalReleaseComObject(FrammeID)
                NOFinalReleaseComObject(MapBaseId)

                .Close()
            End With
            NOFinalReleaseComObject(rs)
        End If

        ds.CommitTrans()
        bTrans = False
        SaveTekokTextLinkEx2 = True
Err_:
        If bTrans = True Then
            ds.Rollback()
            bTrans = False
        End If
        NOFinalReleaseComObject(Gisid)
        NOFinalReleaseComObject(tekokID)
        NOFinalReleaseComObject(FrammeID)
        NOFinalReleaseComObject(MapBaseId)
        NOFinalReleaseComObject(rs)
        NOReleaseComObject(ds)
        Exit Function

H_Err:
        MsgBox(Err.Description & "  " & strTekst, , "clsEnergyUtils.SaveTekokTextLinkEx2")
        GoTo Err_
    End Function
    ''' <summary>
    ''' Adds a gstrGIS_ID/gstrObject_ID row to CableLinkTekOkTableName in a transaction. As a Sub it
    ''' returns nothing, so the MsgBox is the only sign of failure.
    ''' </summary>
    <CLSCompliant(False)> Public Sub SaveTekokCableLinkEx(ByVal Conn As PClient.Connection, ByVal lGISObjectId As Integer, ByVal lTekokCableID As Integer)

        Dim bTrans As Boolean
        Dim strTekst As String
        Dim Gisid As PClient.GField
        Dim tekokID As PClient.GField
        Dim rs As PClient.GRecordset
        Dim ds As GDatabase


        On Error GoTo H_Err

        rs = Nothing
        Gisid = Nothing
        tekokID = Nothing
        bTrans = False
        ' strTekst is advanced at each step so the H_Err message shows how far the method got.
        strTekst = "Start"

        ds = Conn.Database
        strTekst = "Lagrer linken "
        ds.BeginTrans()
        bTrans = True
        rs = CreateTableRS(Conn, CableLinkTekOkTableName, "")
        If Not rs Is Nothing Then
            With rs
                With .GFields
                    Gisid = .Item(gstrGIS_ID)
                    tekokID = .Item(gstrObject_ID)
                End With
                .AddNew()
                Gisid.Value = lGISObjectId
                tekokID.Value = lTekokCableID
                .Update()
                .Close()
                NOFinalReleaseComObject(Gisid)
                NOFinalReleaseComObject(tekokID)
                NOFinalReleaseComObject(rs)
            End With
        End If

        ds.CommitTrans()
        bTrans = False

Err_:
        If bTrans = True Then
            ds.Rollback()
            bTrans = False
        End If
        NOFinalReleaseComObject(Gisid)
        NOFinalReleaseComObject(tekokID)
        NOFinalReleaseComObject(rs)
        NOReleaseComObject(ds)
        Exit Sub

H_Err:
        MsgBox(Err.Description & "  " & strTekst, , "clsEnergyUtils.SaveTekokCableLinkEx")
        GoTo Err_
    End Sub

    ''' <summary>
    ''' Uses the same pattern as SaveTekokCableLinkEx against ContainerLinkTekOkTableName. The value
    ''' passed as lTekokCableID is what lands in gstrObject_ID.
    ''' </summary>
    <CLSCompliant(False)> Public Sub SaveTekokContainerLinkEx(ByVal Conn As PClient.Connection, ByVal lGISObjectId As Integer, ByVal lTekokCableID As Integer)

        Dim bTrans As Boolean
        Dim strTekst As String
        Dim Gisid As PClient.GField
        Dim tekokID As PClient.GField
        Dim rs As PClient.GRecordset
        Dim ds As GDatabase


        On Error GoTo H_Err

        rs = Nothing
        Gisid = Nothing
        tekokID = Nothing
        bTrans = False
        strTekst = "Start"

        ds = Conn.Database
        strTekst = "Lagrer linken "
        ds.BeginTrans()
        bTrans = True
        rs = CreateTableRS(Conn, ContainerLinkTekOkTableName, "")
        If Not rs Is Nothing Then
            With rs
                With .GFields
                    Gisid = .Item(gstrGIS_ID)
                    tekokID = .Item(gstrObject_ID)
                End With
                .AddNew()
                Gisid.Value = lGISObjectId
                tekokID.Value = lTekokCableID
                .Update()
                .Close()
                NOFinalReleaseComObject(Gisid)
                NOFinalReleaseComObject(tekokID)
                NOFinalReleaseComObject(rs)
            End With
        End If

        ds.CommitTrans()
        bTrans = False

Err_:
        If bTrans = True Then
            ds.Rollback()
            bTrans = False
        End If
        NOFinalReleaseComObject(Gisid)
        NOFinalReleaseComObject(tekokID)
        NOFinalReleaseComObject(rs)
        NOReleaseComObject(ds)
        Exit Sub

H_Err:
        MsgBox(Err.Description & "  " & strTekst, , "clsEnergyUtils.SaveTekokContainerLinkEx")
        GoTo Err_
    End Sub
    ''' <summary>
    ''' Adds a row to CableLinkTekOkTableName with gstrGIS_ID, gstrObject_ID, RB_SCNDRY
    ''' (FrammeObjId) and RB_PRMRY (MapBase). Returns True only after the commit.
    ''' </summary>
    <CLSCompliant(False)> Public Function SaveTekokCableLinkEx2(ByVal Conn As PClient.Connection, ByVal lGISObjectId As Integer, ByVal MapBase As Integer, ByVal FrammeObjId As Integer, ByVal lTekokCableID As Integer, Optional ByVal lWM3CableID As Integer = 0) As Boolean

        Dim bTrans As Boolean
        Dim strTekst As String
        Dim Gisid As PClient.GField
        Dim FrammeID As PClient.GField
        Dim MapBaseId As PClient.GField
        Dim tekokID As PClient.GField
        Dim rs As PClient.GRecordset
        Dim ds As GDatabase
        Dim Lyktes As Boolean

        On Error GoTo H_Err

        rs = Nothing
        Gisid = Nothing
        tekokID = Nothing
        MapBaseId = Nothing
        FrammeID = Nothing
        Lyktes = False
        bTrans = False
        strTekst = "Start"

        ds = Conn.Database
        strTekst = "Lagrer linken "
        ds.BeginTrans()
        bTrans = True
        rs = CreateTableRS(Conn, CableLinkTekOkTableName, "")
        If Not rs Is Nothing Then
            With rs
                With .GFields
                    Gisid = .Item(gstrGIS_ID)
                    tekokID = .Item(gstrObject_ID)
                    FrammeID = .Item("RB_SCNDRY")
                    MapBaseId = .Item("RB_PRMRY")
                End With
                .AddNew()
                Gisid.Value = lGISObjectId
                tekokID.Value = lTekokCableID
                FrammeID.Value = FrammeObjId
                MapBaseId.Value = MapBase
                .Update()
                .Close()
                NOFinalReleaseComObject(FrammeID)
                NOFinalReleaseComObject(MapBaseId)
                NOFinalReleaseComObject(Gisid)
                NOFinalReleaseComObject(tekokID)
                NOFinalReleaseComObject(rs)
            End With
        End If

        ds.CommitTrans()
        bTrans = False
        Lyktes = True
Err_:
        If bTrans = True Then
            ds.Rollback()
            bTrans = False
        End If
        NOFinalReleaseComObject(FrammeID)
        NOFinalReleaseComObject(MapBaseId)
        NOFinalReleaseComObject(Gisid)
        NOFinalReleaseComObject(tekokID)
        NOFinalReleaseComObject(rs)
        NOReleaseComObject(ds)
        ' Returning here ends the function before execution can reach the H_Err block below.
        Return Lyktes

H_Err:
        MsgBox(Err.Description & "  " & strTekst, , "clsEnergyUtils.SaveTekokCableLinkEx")
        GoTo Err_
    End Function

    ''' <summary>
    ''' Adds a row to TraceLinkTekOkTableName with the GIS id and the other id. It also writes
    ''' CABLEID when a positive lWM3CableID is given. The commit sits inside the recordset branch,
    ''' so when CreateTableRS returns Nothing, the transaction is rolled back in Err_.
    ''' </summary>
    <CLSCompliant(False)> Public Sub SaveTekokTraceLinkEx(ByVal Conn As PClient.Connection, ByVal lGISObjectId As Integer, ByVal lTekokCableID As Integer, Optional ByVal lWM3CableID As Integer = 0)

        Dim bTrans As Boolean
        Dim strTekst As String
        Dim Gisid As PClient.GField
        Dim tekokID As PClient.GField
        Dim WM3CABLEID As PClient.GField
        Dim rs As PClient.GRecordset = Nothing
        Dim ds As GDatabase


        On Error GoTo H_Err

        Gisid = Nothing
        tekokID = Nothing
        WM3CABLEID = Nothing
        strTekst = "Start"
        bTrans = False
        ds = Conn.Database
        strTekst = "Base åpnet OK"
        ds.BeginTrans()
        bTrans = True
        strTekst = "Lagrer linken "
        rs = CreateTableRS(Conn, TraceLinkTekOkTableName, "")
        If Not rs Is Nothing Then
            With rs
                With .GFields
                    Gisid = .Item(gstrGIS_ID)
                    tekokID = .Item(gstrObject_ID)
                    ' Set before the CABLEID lookup, so a missing column produces a message that
                    ' carries this text.
                    strTekst = "Mangler feltet WM3CableId?"
                    ' Example: the default lWM3CableID of 0 leaves CABLEID neither fetched nor
                    ' set. A value of 55 stores 55 in CABLEID.
                    If lWM3CableID > 0 Then
                        WM3CABLEID = .Item("CABLEID")
                    End If
                End With
                strTekst = "Legger inn data"
                .AddNew()
                Gisid.Value = lGISObjectId
                tekokID.Value = lTekokCableID
                If lWM3CableID > 0 Then
                    WM3CABLEID.Value = lWM3CableID
                End If
                .Update()
                NOFinalReleaseComObject(Gisid)
                NOFinalReleaseComObject(tekokID)
                NOFinalReleaseComObject(WM3CABLEID)
                .Close()
            End With
            ' The commit sits inside the branch so the transaction is only committed when a row
            ' was actually written.
            ds.CommitTrans()
            bTrans = False
            NOFinalReleaseComObject(rs)
        End If
Err_:
        If bTrans = True Then
            ds.Rollback()
            bTrans = False
        End If
        NOFinalReleaseComObject(Gisid)
        NOFinalReleaseComObject(tekokID)
        NOFinalReleaseComObject(WM3CABLEID)
        NOFinalReleaseComObject(rs)
        NOReleaseComObject(ds)
        Exit Sub

H_Err:
        MsgBox(Err.Description & "  " & strTekst, , "clsEnergyUtils.SaveTekokTraceLinkEx")
        GoTo Err_

    End Sub
    ''' <summary>
    ''' Works like SaveTekokTraceLinkEx and adds RB_SCNDRY (FrammeObjId) and RB_PRMRY (MapBase).
    ''' Returns True only when the recordset opened and the commit ran. Otherwise the transaction is
    ''' rolled back and the result is False.
    ''' </summary>
    <CLSCompliant(False)> Public Function SaveTekokTraceLinkEx2(ByVal Conn As PClient.Connection, ByVal lGISObjectId As Integer, ByVal MapBase As Integer, ByVal FrammeObjId As Integer, ByVal lTekokCableID As Integer, Optional ByVal lWM3CableID As Integer = 0) As Boolean

        Dim bTrans As Boolean
        Dim strTekst As String
        Dim Gisid As PClient.GField
        Dim FrammeID As PClient.GField
        Dim MapBaseId As PClient.GField
        Dim tekokID As PClient.GField
        Dim WM3CABLEID As PClient.GField
        Dim rs As PClient.GRecordset
        Dim ds As GDatabase
        Dim Lyktes As Boolean


        On Error GoTo H_Err

        Gisid = Nothing
        MapBaseId = Nothing
        FrammeID = Nothing
        tekokID = Nothing
        WM3CABLEID = Nothing
        strTekst = "Start"
        ds = Conn.Database
        bTrans = False
        Lyktes = False
        strTekst = "Base åpnet OK"
        ds.BeginTrans()
        bTrans = True
        strTekst = "Lagrer linken "

        rs = CreateTableRS(Conn, TraceLinkTekOkTableName, "")
        If Not rs Is Nothing Then
            With rs
                With .GFields
                    Gisid = .Item(gstrGIS_ID)
                    tekokID = .Item(gstrObject_ID)
                    FrammeID = .Item("RB_SCNDRY")
                    MapBaseId = .Item("RB_PRMRY")
                    strTekst = "Mangler feltet WM3CableId?"
                    If lWM3CableID > 0 Then
                        WM3CABLEID = .Item("CABLEID")
                    End If
                End With
                strTekst = "Legger inn data"
                .AddNew()
                Gisid.Value = lGISObjectId
                tekokID.Value = lTekokCableID
                FrammeID.Value = FrammeObjId
                MapBaseId.Value = MapBase
                If lWM3CableID > 0 Then
                    WM3CABLEID.Value = lWM3CableID
                End If
                .Update()
                NOFinalReleaseComObject(Gisid)
                NOFinalReleaseComObject(tekokID)
                NOFinalReleaseComObject(WM3CABLEID)
                NOFinalReleaseComObject(FrammeID)
                NOFinalReleaseComObject(MapBaseId)
                .Close()
            End With
            ds.CommitTrans()
            bTrans = False
            NOFinalReleaseComObject(rs)
            ' Set after the commit, so a Nothing recordset or any raised error leaves the result
            ' False.
            Lyktes = True
        End If
Err_:
        If bTrans = True Then
            ds.Rollback()
            bTrans = False
        End If
        NOFinalReleaseComObject(Gisid)
        NOFinalReleaseComObject(tekokID)
        NOFinalReleaseComObject(WM3CABLEID)
        NOFinalReleaseComObject(FrammeID)
        NOFinalReleaseComObject(MapBaseId)
        NOFinalReleaseComObject(rs)
        NOReleaseComObject(ds)
        Return Lyktes

H_Err:
        MsgBox(Err.Description & "  " & strTekst, , "clsEnergyUtils.SaveTekokTraceLinkEx2")
        GoTo Err_
    End Function

End Class
