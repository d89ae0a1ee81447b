' Looks up feature IDs in GeoMedia tables by place number or name, fills combo boxes from table
' columns, builds point type names, and forces updates so the modification log records them. Each
' lookup opens a filtered recordset through OpenNIS.CreateTableRS and reads the first row. Errors
' are reported in a message box and jump to a shared exit label that releases the COM objects, so
' callers only see the default result. Construction caches the database of
' OpenNIS.MapElConnection, and Finalize releases it together with any recordset stored through
' TraceLinkRS. The point and cable touch routines share mLastPoint, mLastCable and mLastSted
' across calls, holding an ID whose row was not found so the next call can try it once more.
Partial Public Class EnergyUtils

#Region "Parameters for navigation proc"
    ' Parameter variables & Methods.
#End Region

#Region " Local classObjects and variables "

#End Region

#Region " Constants used in specification of product in tracelink table "
#End Region

#Region "ROUTINES USED TO LOCATE FEATURES IN GEOMEDIA "
    ''' <summary>
    ''' Returns the cascade cable ID of the first row in the cascade cable table whose STED_NR
    ''' equals lStednr; for example 42 gives the where clause "STED_NR =42". The result is 0 when no
    ''' row matches or when any error is reported.
    ''' </summary>
    Public Function GetCableIdFromStednr(ByRef lStednr As Integer) As Integer
        On Error GoTo Err_

        Dim strSqlString As String
        Dim rsObject As Intergraph.GeoMedia.PClient.GRecordset

        ' Callers get this 0 when no row is found or when an error jumps to Exit_.
        GetCableIdFromStednr = 0

        ' Lage Where Clause
        strSqlString = "STED_NR =" & CStr(lStednr)

        ' While the recordset opens, a failure goes to Err_Open, which shows the where clause.
        ' Afterwards the handler goes back to the generic one.
        On Error GoTo Err_Open

        ' Opprett recordset
        rsObject = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, _
                         OpenNIS.CascadeCableTableName, strSqlString)


        On Error GoTo Err_

        ' Only the first matching row is read, so any further rows with the same place number are
        ' ignored.
        If Not rsObject.EOF Then
            GetCableIdFromStednr = Gardeto.WinMap.Felles.GeoMediaExtensions.GetInteger(rsObject, OpenNIS.gstrCascade_Cable_ID, 0)
        End If

        rsObject.Close()

Exit_:
        ' Both the success path and the error paths end here, so the recordset is released exactly
        ' at this one point.
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rsObject)
        Exit Function

Err_Open:
        MsgBox("Feil ved åpning av tabell :" & strSqlString)
        GoTo Exit_

Err_:
        MsgBox(Err.Description & " : " & Err.Source, MsgBoxStyle.OkOnly, "clsEnergyUtils.GetCableIdFromStednr")
        GoTo Exit_
    End Function
    Public Function GetObjectIdFromStednr(ByRef lStednr As Integer) As Integer

    End Function
    Public Function GetObjectIdIfTopFromStednr(ByRef lStednr As Integer) As Integer

    End Function

    Public Function GetObjectIdFromIndivid(ByRef lIndividNr As Integer) As Integer




    End Function

    Public Function GetObjectIdFromObjectName(ByRef strObjectName As String) As Integer

    End Function

    Public Function GetObjectNameAndTypeFromId(ByRef lObjectId As Integer, ByRef strObjectName As Object) As Integer

    End Function

    ''' <summary>
    ''' Matches Komponentnavn in the cascade object table, not the cable table, and returns that
    ''' row's cascade cable ID field, or 0 when there is no match or an error occurs.
    ''' </summary>
    Public Function GetCableIdFromCableName(ByRef strCableName As String) As Integer
        On Error GoTo Err_

        Dim strSqlString As String
        Dim rsObject As Intergraph.GeoMedia.PClient.GRecordset

        ' The where clause doubles each single quote so the name stays inside the SQL literal, for
        ' example O'Kabel becomes Komponentnavn='O''Kabel'.
        GetCableIdFromCableName = 0

        ' Lage Where clause
        strSqlString = "Komponentnavn='" & Replace(strCableName, "'", "''") & "'"

        On Error GoTo Err_Open

        ' Opprett recordset
        rsObject = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, _
                         OpenNIS.CascadeObjectTableName, strSqlString)


        On Error GoTo Err_

        If Not rsObject.EOF Then
            GetCableIdFromCableName = Gardeto.WinMap.Felles.GeoMediaExtensions.GetInteger(rsObject, OpenNIS.gstrCascade_Cable_ID, 0)
        End If

        rsObject.Close()

Exit_:
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rsObject)
        Exit Function

Err_Open:
        ' Unlike the place-number lookup, this open-failure message also includes the error
        ' description.
        MsgBox("Feil ved åpning av tabell :" & strSqlString & vbCrLf & Err.Description)
        GoTo Exit_

Err_:
        MsgBox(Err.Description & " : " & Err.Source, MsgBoxStyle.OkOnly, "clsEnergyUtils.GetCableIdFromCableName")
        GoTo Exit_
    End Function

    ''' <summary>
    ''' Returns the general ID of the first row in the point table whose Navn equals the node name,
    ''' with quotes doubled as in the cable-name lookup, or 0 when nothing matches.
    ''' </summary>
    Public Function GetMapNodeIdFromNodeName(ByRef strNodeName As String) As Integer
        On Error GoTo Err_

        Dim strSqlString As String
        Dim rsObject As Intergraph.GeoMedia.PClient.GRecordset

        ' Lage Where clause
        strSqlString = "Navn='" & Replace(strNodeName, "'", "''") & "'"

        ' Any error before this line still leaves the function at its Integer default of 0.
        GetMapNodeIdFromNodeName = 0

        On Error GoTo Err_Open

        ' Opprett recordset
        rsObject = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, _
                         OpenNIS.PointTableName, strSqlString)


        On Error GoTo Err_

        If Not rsObject.EOF Then
            GetMapNodeIdFromNodeName = Gardeto.WinMap.Felles.GeoMediaExtensions.GetInteger(rsObject, OpenNIS.gstrGeneralID, 0)
        End If

        rsObject.Close()

Exit_:
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rsObject)
        Exit Function

Err_Open:
        MsgBox("Feil ved åpning av tabell :" & strSqlString)
        GoTo Exit_

Err_:
        MsgBox(Err.Description & " : " & Err.Source, MsgBoxStyle.OkOnly, "clsEnergyUtils.GetMapNodeIdFromNodeName")
        GoTo Exit_

    End Function
    Public Function GetMapCableIdFromCableName(ByRef strCableName As String) As Integer

    End Function

    Public Function GetMapTraceCableIdFromCableName(ByRef strCableName As String) As Integer

    End Function
#End Region

#Region "MISC PROCS"
    ''' <summary>
    ''' Clears the combo box and adds the integer value of strField for every row of strTable that
    ''' passes strFilter, in recordset order. When requested, "-Ingen-" is added first as a
    ''' placeholder. The added items are Integer values, not strings.
    ''' </summary>
    Public Sub FillCombo(ByRef cbSelectBox As System.Windows.Forms.ComboBox, ByRef strTable As String, ByRef strField As String, ByRef strFilter As String, Optional ByRef bNoValue As Boolean = False)
        On Error GoTo Err_
        Dim rsData As Intergraph.GeoMedia.PClient.GRecordset

        If IsNothing(bNoValue) Then bNoValue = True

        ' Clearing first means repeated calls replace the list instead of adding to it.
        cbSelectBox.Items.Clear()
        ' The placeholder is added only when the caller passes True, because the optional
        ' parameter defaults to False.
        If bNoValue = True Then cbSelectBox.Items.Add("-Ingen-")


        On Error GoTo Err_Open
        ' Finne data for relasjonen.

        rsData = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, strTable, strFilter)


        On Error GoTo Err_

        ' An error inside the loop leaves the items added so far in the combo box.
        Do Until rsData.EOF
            cbSelectBox.Items.Add(Gardeto.WinMap.Felles.GeoMediaExtensions.GetInteger(rsData, strField, 0))
            rsData.MoveNext()
        Loop

        rsData.Close()

Exit_:
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rsData)

        Exit Sub

Err_Open:

        MsgBox("Feil ved åpning av tabell :  " & strTable & "  " & strFilter)
        GoTo Exit_
Err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISNewPointObject.clsEnergyUtils.FillCombo")
        GoTo Exit_

    End Sub
#End Region

#Region " Class setup and shutdown "

    ''' <summary>
    ''' A value of 0 in the mLast fields means no ID is waiting for a retry in the touch routines.
    ''' The database is taken from OpenNIS.MapElConnection, so that connection must exist before an
    ''' instance is created.
    ''' </summary>
    Private Sub Class_Initialize()

        On Error GoTo Err_

        mLastPoint = 0
        mLastCable = 0
        mLastSted = 0
        mLastContainer = 0

        ' If this fails, the catalog and anlegg fields below are skipped, but they keep their
        ' Integer default of 0 anyway.
        mobjDB = OpenNIS.MapElConnection.Database
        mlConsumerCatalogID = 0
        mlUnknownCatalogID = 0
        mlMapAnleggID = 0

Exit_:
        Exit Sub
Err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISCableAttributes.clsEnergyUtils.Class_Initialize")
        GoTo Exit_
    End Sub

    ''' <summary>
    ''' Runs from Finalize on the garbage collector's finalizer thread. It releases the cached
    ''' database and the recordset most recently stored through TraceLinkRS.
    ''' </summary>
    Private Sub Class_Terminate()
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(mobjDB)
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(mTraceLinkRS)
        mobjDB = Nothing
        mTraceLinkRS = Nothing
        mfrmSelectCable = Nothing
    End Sub

    ''' <summary>
    ''' Construction runs Class_Initialize at once, so it depends on OpenNIS.MapElConnection as
    ''' described there.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize()
    End Sub

    Protected Overrides Sub Finalize()
        Class_Terminate()
        MyBase.Finalize()
    End Sub


#End Region


#Region "CONNECTION HANDLING"
    ''' <summary>
    ''' Disconnects and reconnects the shared MapElConnection. If Disconnect fails, Connect is not
    ''' attempted because the error jumps straight to Err_.
    ''' </summary>
    Public Sub ReopenConnection()
        On Error GoTo Err_

        OpenNIS.MapElConnection.Disconnect()
        OpenNIS.MapElConnection.Connect()

Exit_:
        Exit Sub

Err_:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.ReopenConnection")
        GoTo Exit_
    End Sub
#End Region

    Public Function TypeIsTopObject(ByRef lType As Integer) As Boolean

    End Function
    Public Function TypeIsMapObject(ByRef lType As Integer) As Boolean

    End Function

    ''' <summary>
    ''' Builds "Anleggstype.Anleggsdel" in two lookups. First the Anleggsdeltyper row with ID lType
    ''' supplies AnleggstyperID and Anleggsdel, then the Anleggstyper row with that ID supplies
    ''' Anleggstype. For example, type 7 with Anleggsdel "X" whose parent type row holds "Y" returns
    ''' "Y.X".
    ''' </summary>
    Public Function GetPointTypeName(ByRef lType As Integer) As String

        On Error GoTo Err_Open

        Dim strAnleggsDelID As String
        Dim strAnleggsID As String
        Dim lAnleggsid As Integer

        Dim rsObject As Intergraph.GeoMedia.PClient.GRecordset

        strAnleggsID = ""
        strAnleggsDelID = ""

        On Error GoTo Err_Table
        ' Opprett recordset fra Anleggsdeltyper
        rsObject = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, _
                        "Anleggsdeltyper", "ID = " & CStr(lType))


        On Error GoTo Err_Open

        If Not rsObject.EOF Then
            lAnleggsid = Gardeto.WinMap.Felles.GeoMediaExtensions.GetInteger(rsObject, "AnleggstyperID", 0)
            strAnleggsDelID = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rsObject, "Anleggsdel", "")

            On Error GoTo Err_Table
            ' Opprett recordset type fra Anleggstype sin ID
            Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rsObject)
            rsObject = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, _
                            "Anleggstyper", "ID = " & CStr(lAnleggsid))

            On Error GoTo Err_Open

        End If

        ' When the first lookup found a row, this tests the second recordset. Otherwise it tests
        ' the still-empty first one, so the name is never assigned and the String function returns
        ' Nothing.
        If Not rsObject.EOF Then
            strAnleggsID = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rsObject, "Anleggstype", "")
            GetPointTypeName = strAnleggsID & "." & strAnleggsDelID
        End If

        rsObject.Close()

Exit_:
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rsObject)
        Exit Function

Err_Table:
        MsgBox("Feil ved åpning av tabell :" & "Anleggsdeltyper" & vbCrLf & Err.Description)
        GetPointTypeName = ""
        GoTo Exit_
Err_Open:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "NISCableAttributes.clsEnergyUtils.GetPointTypeName")
        GetPointTypeName = ""
        GoTo Exit_

    End Function

#Region "Navigation method - get properties in propertyForm "
    ' Returnerer Valgt form for selektering areal og forbindelse
    Public Property SelectCableForm() As frmSelectCable
        Get
            ' Only holds the reference. Class_Terminate sets the field to Nothing.
            Return mfrmSelectCable
        End Get
        Set(ByVal Value As frmSelectCable)
            mfrmSelectCable = Value
        End Set
    End Property
    <CLSCompliant(False)>
    Public Property TraceLinkRS() As Intergraph.GeoMedia.PClient.GRecordset
        Get
            ' The getter hands out the stored recordset itself, which this class later releases in
            ' Class_Terminate.
            Return mTraceLinkRS
        End Get
        Set(ByVal Value As Intergraph.GeoMedia.PClient.GRecordset)
            ' The recordset stored here is released by Class_Terminate.
            mTraceLinkRS = Value
        End Set
    End Property
    <CLSCompliant(False)>
    Public Sub SetParent(ByRef lObjectId As Integer, ByRef lParentId As Integer, ByRef objConn As Intergraph.GeoMedia.PClient.Connection)

    End Sub

    ''' <summary>
    ''' Touches the cascade object row for lObjectId by setting KOMP_NAVN to a placeholder and back
    ''' to the value it read, within one Edit/Update, so the row keeps its name while an update is
    ''' still written. If the row is not found, the ID is kept in mLastPoint for the next call.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub FakePointUpdate(ByRef lObjectId As Integer, ByRef objConn As Intergraph.GeoMedia.PClient.Connection, Optional ByRef lUpdateType As Integer = 1)

        On Error GoTo Err_

        Dim rs As Intergraph.GeoMedia.PClient.GRecordset
        Dim strTable As String
        Dim strValue As String
        strTable = vbNullString

        ' A pending ID is tried once more before the current one. For example, a call with 10 that
        ' finds no row sets mLastPoint to 10. The next call with 11 touches 10 first, then 11, and
        ' if 11 is found mLastPoint is reset to 0, so 10 is not tried again.
        If mLastPoint <> 0 Then
            On Error GoTo Err_Open

            rs = OpenNIS.CreateTableRS(objConn, OpenNIS.CascadeObjectTableName, "KOMP_ID=" & CStr(mLastPoint))

            On Error GoTo Err_
            ' strTable here only carries text for error messages; it is not a table name.
            strTable = "Leser modification log tabeller "
            If Not rs.EOF Then
                rs.Edit()
                strValue = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "KOMP_NAVN", "")
                ' The placeholder and the restored value are set within one edit, so the saved row
                ' ends with its original name.
                Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KOMP_NAVN", "zzzz", True)
                Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KOMP_NAVN", strValue, True)
                rs.Update()
            End If
            rs.Close()
        End If

        On Error GoTo Err_Open

        rs = OpenNIS.CreateTableRS(objConn, OpenNIS.CascadeObjectTableName, "KOMP_ID=" & CStr(lObjectId))
        On Error GoTo Err_
        strTable = "Leser modification log tabeller "
        If Not rs.EOF Then
            rs.Edit()
            strValue = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "KOMP_NAVN", "")
            Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KOMP_NAVN", "zzzz", True)
            Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KOMP_NAVN", strValue, True)
            rs.Update()
            ' Clearing the field after a successful touch means the next call retries nothing.
            mLastPoint = 0
        Else
            mLastPoint = lObjectId
        End If
        rs.Close()

Exit_:
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rs)
        Exit Sub
Err_:
        MsgBox("Feilnr : " & CStr(Err.Number) & vbCrLf & Err.Source & vbCrLf & Err.Description & "  " & strTable & "  ID = " & CStr(lObjectId), MsgBoxStyle.OkOnly, "NISCableAttributes.clsEnergyUtils.FakePointUpdate")
        GoTo Exit_
Err_Open:
        MsgBox("Feil ved åpning av tabell :" & strTable)
        GoTo Exit_
    End Sub

    ' Procedure used to force updates to be recorded by the modification log.
    <CLSCompliant(False)>
    Public Sub FakePointUpdate___(ByRef lObjectId As Integer, ByRef objConn As Intergraph.GeoMedia.PClient.Connection, Optional ByRef lUpdateType As Integer = 1)

        ' Instead of touching the row, this writes an entry into the modification log table
        ' directly, inside a transaction. The entry is written between DisableModificationLog and
        ' EnableModificationLog, and EnableModificationLog runs at Exit_, after the commit or the
        ' rollback.
        On Error GoTo Err_

        ' Starting from Nothing lets the release calls at Exit_ run even when an error happens
        ' before any recordset is opened.
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset = Nothing
        Dim bInTrans As Boolean
        Dim bLogDisabled As Boolean
        Dim objDatabase As Intergraph.GeoMedia.PClient.GDatabase
        Dim strTable As String
        Dim strSelect As String

        objDatabase = objConn.Database
        DisableModificationLog(objConn)
        ' The flag is set only after DisableModificationLog returns, so Exit_ re-enables the log
        ' only if it was actually disabled.
        bLogDisabled = True

        objDatabase.BeginTrans()
        bInTrans = True

        ' mlObjectTableNo caches the modified-table number across calls, so table discovery runs
        ' only while it is still 0. If the number read comes back as 0, the discovery runs again
        ' on the next call.
        If mlObjectTableNo = 0 Then


            strTable = "Finner modification log tabeller "
            On Error GoTo Err_Open
            ' GAliasTable maps metadata table types to table names. The loop keeps the names for
            ' GModifications and GModifiedTables, and the last row of each type wins.
            rs = objDatabase.OpenRecordset("GAliasTable", Intergraph.GeoMedia.PClient.GConstants.gdbOpenSnapshot, CShort(4))
            On Error GoTo Err_
            strTable = "Leser modification log tabeller "
            Do Until rs.EOF
                If Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "TableType", "") = "GModifications" Then mstrModificationLog = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "TableName", "")
                If Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "TableType", "") = "GModifiedTables" Then mstrModifiedTables = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "TableName", "")

                rs.MoveNext()
            Loop
            rs.Close()

            ' The session ID is cached with the table names and is written into every log entry
            ' that follows.
            mlSessionID = GetSessionID(objConn)

            strTable = "Lager / leser for NDS_OBJEKT : "

            ' Queries the modified-tables entry for the cascade object table. If there is none, it
            ' inserts one keyed on the component ID field and queries again. The loop exits only
            ' while the recordset is positioned on an existing row.
            Do
                Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rs)
                On Error GoTo Err_Open
                strSelect = "Select * from " & mstrModifiedTables & " where TableName = '" & OpenNIS.CascadeObjectTableName & "'"

                rs = objDatabase.OpenRecordset(strSelect, Intergraph.GeoMedia.PClient.GConstants.gdbOpenDynaset)
                On Error GoTo Err_
                If Not rs.EOF Then Exit Do

                strTable = "Legger inn NDS_OBJEKT : "
                rs.AddNew()
                Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "TableName", OpenNIS.CascadeObjectTableName, True)
                Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KeyField1", OpenNIS.gstrCascade_Component_ID, True)
                rs.Update()
                rs.Close()

            Loop

            strTable = "Leser nummer for NDS_OBJEKT : "

            ' rs is still on the row that ended the loop, and that row's ModifiedTableId becomes
            ' the cached table number.
            mlObjectTableNo = Gardeto.WinMap.Felles.GeoMediaExtensions.GetInteger(rs, "ModifiedTableId", 0)
            rs.Close()

        End If
        Gardeto.WinMap.Felles.modUtilGM.NOReleaseComObject(rs)
        ' This open is outside the Err_Open switch, so a failure here is reported through Err_.
        rs = objDatabase.OpenRecordset(mstrModificationLog, Intergraph.GeoMedia.PClient.GConstants.gdbOpenDynaset)
        
        strTable = "Ny post for NDS_OBJEKT i modification log: "
        rs.AddNew()
        
        strTable = "Legger inn data for NDS_OBJEKT i modification log : "

        ' Each log entry records the update type (1 unless given), the object ID as text, the
        ' cached table number and the session ID.
        Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "Type", lUpdateType, True)
        Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KeyValue1", CStr(lObjectId), True)
        Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "ModifiedTableId", mlObjectTableNo, True)
        Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "SESSIONID", mlSessionID, True)

        strTable = "Oppdaterer NDS_OBJEKT"
        rs.Update()
        rs.Close()

        ' Clearing bInTrans after the commit stops Exit_ from rolling back.
        objDatabase.CommitTrans()
        bInTrans = False

Exit_:
        ' Shared by success and failure. An open transaction is rolled back before the log is
        ' re-enabled, and the objects are released only after that.
        System.Windows.Forms.Application.DoEvents()
        If bInTrans Then
            objDatabase.Rollback()
            bInTrans = False
        End If
        If bLogDisabled Then EnableModificationLog(objConn)
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rs)
        Gardeto.WinMap.Felles.modUtilGM.NOReleaseComObject(objDatabase)
        Exit Sub
Err_:
        MsgBox("Feilnr : " & CStr(Err.Number) & vbCrLf & Err.Source & vbCrLf & Err.Description & "  " & strTable & "  ID = " & CStr(lObjectId), MsgBoxStyle.OkOnly, "NISCableAttributes.clsEnergyUtils.FakePointUpdate")
        GoTo Exit_
Err_Open:
        MsgBox("Feil ved åpning av tabell :" & strTable & "   " & strSelect & "   " & Err.Description)
        GoTo Exit_

    End Sub

    ''' <summary>
    ''' Touches the first trace-table row whose general ID equals lGisId by setting TYPE to 0 and
    ''' back to the value it read. Unlike the point and cable routines, it uses no transaction and
    ''' keeps no pending ID.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub FakeTraceUpdate(ByRef lGisId As Integer, ByRef objConn As Intergraph.GeoMedia.PClient.Connection, Optional ByRef lUpdateType As Integer = 1)
        On Error GoTo Err_
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset
        Dim lType As Integer = 0
        Dim strTable As String
        Dim strSql As String
        ' DoEvents before and after the edit lets queued window messages run around the update.
        System.Windows.Forms.Application.DoEvents()
        strSql = OpenNIS.gstrGeneralID & "=" & CStr(lGisId)
        ' No Err_Open switch is made here, so an open failure goes to Err_ with an empty strTable.
        rs = OpenNIS.CreateTableRS(objConn, OpenNIS.TraceTableName, strSql)

        If Not rs.EOF Then
            rs.Edit()
            lType = Gardeto.WinMap.Felles.GeoMediaExtensions.GetInteger(rs, "TYPE", 0)
            Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "TYPE", 0, True)
            Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "TYPE", lType, True)
            rs.Update()

        End If
        System.Windows.Forms.Application.DoEvents()

Exit_:
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rs)
        Exit Sub

Err_:
        MsgBox(Err.Description & "   ID = " & CStr(lGisId) & "  - " & strTable, MsgBoxStyle.OkOnly, "NISCableAttributes.clsEnergyUtils.FakeTraceUpdate")
        GoTo Exit_
    End Sub
    ''' <summary>
    ''' Finds the cable's place number through MapElConnection, then, in one transaction on objConn,
    ''' touches NAVN in the adm row for that place and KAB_NAVN in the cable row. Each step has its
    ''' own pending-ID retry, through mLastSted and mLastCable.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub FakeCableUpdate(ByRef lObjectId As Integer, ByRef objConn As Intergraph.GeoMedia.PClient.Connection, Optional ByRef lUpdateType As Integer = 1)
        On Error GoTo Err_

        Dim strTable As String
        Dim objDB As Intergraph.GeoMedia.PClient.GDatabase
        Dim rs As Intergraph.GeoMedia.PClient.GRecordset
        Dim bInTrans As Boolean
        Dim strValue As String
        Dim rsStedOmtale As Intergraph.GeoMedia.PClient.GRecordset
        Dim lStedNr As Integer
        Dim strSelect As String

        strSelect = "KAB_ID = " & CStr(lObjectId)
        strTable = "Open strSelect"
        On Error GoTo Err_Open
        rsStedOmtale = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, _
                    OpenNIS.CascadeCableTableName, strSelect)

        On Error GoTo Err_
        ' If no cable row matches, lStedNr stays 0 and the adm query uses STED_NR=0. When that
        ' finds nothing, mLastSted becomes 0, so nothing is left pending.
        If Not rsStedOmtale.EOF Then
            strTable = "Not eof"
            lStedNr = Gardeto.WinMap.Felles.GeoMediaExtensions.GetInteger(rsStedOmtale, OpenNIS.gstrCascade_Sted, 0)
        End If
        rsStedOmtale.Close()

        objDB = objConn.Database
        objDB.BeginTrans()
        bInTrans = True

        ' Retries the place number left over from an earlier call before touching the current one.
        If mLastSted <> 0 Then
            On Error GoTo Err_Open
            rs = OpenNIS.CreateTableRS(objConn, OpenNIS.CascadeAdmTableName, "STED_NR=" & CStr(mLastSted))
            On Error GoTo Err_
            strTable = "Leser forrige  i NDR_ADM_DATA tabellen "
            If Not rs.EOF Then
                rs.Edit()
                strValue = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "NAVN", "")
                Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "NAVN", "zzzz", True)
                Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "NAVN", strValue, True)
                rs.Update()
            End If
            rs.Close()
        End If

        On Error GoTo Err_Open
        rs = OpenNIS.CreateTableRS(objConn, OpenNIS.CascadeAdmTableName, "STED_NR=" & CStr(lStedNr))
        On Error GoTo Err_
        strTable = "Leser NDR_ADM_DATA  tabellen "
        If Not rs.EOF Then
            rs.Edit()
            strValue = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "NAVN", "")
            Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "NAVN", "zzzz", True)
            Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "NAVN", strValue, True)
            rs.Update()
            ' A successful touch clears the pending place number. A miss stores lStedNr for the
            ' next call.
            mLastSted = 0
        Else
            mLastSted = lStedNr
        End If
        rs.Close()

        ' The same retry pattern is used for the cable row, through mLastCable.
        If mLastCable <> 0 Then
            On Error GoTo Err_Open
            rs = OpenNIS.CreateTableRS(objConn, OpenNIS.CascadeCableTableName, "KAB_ID=" & CStr(mLastCable))
            On Error GoTo Err_
            strTable = "Leser forrige  i NDS_KABEL tabellen "
            If Not rs.EOF Then
                rs.Edit()
                strValue = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "KAB_NAVN", "")
                Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KAB_NAVN", "zzzz", True)
                Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KAB_NAVN", strValue, True)
                rs.Update()
            End If
            rs.Close()
        End If

        On Error GoTo Err_Open
        rs = OpenNIS.CreateTableRS(objConn, OpenNIS.CascadeCableTableName, "KAB_ID=" & CStr(lObjectId))
        On Error GoTo Err_
        strTable = "Leser NDS_KABEL tabellen "
        If Not rs.EOF Then
            rs.Edit()
            strValue = Gardeto.WinMap.Felles.GeoMediaExtensions.GetString(rs, "KAB_NAVN", "")
            Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KAB_NAVN", "zzzz", True)
            Gardeto.WinMap.Felles.GeoMediaExtensions.SetValue(rs, "KAB_NAVN", strValue, True)
            rs.Update()
            mLastCable = 0
        Else
            mLastCable = lObjectId
        End If
        rs.Close()

        ' All touches in this call commit together. Any error before this point makes Exit_ roll
        ' back every one of them.
        objDB.CommitTrans()
        bInTrans = False

Exit_:
        System.Windows.Forms.Application.DoEvents()
        If bInTrans Then
            objDB.Rollback()
            bInTrans = False
        End If
        ' Both recordsets and the database reference are released on every path through Exit_.
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rsStedOmtale)
        Gardeto.WinMap.Felles.modUtilGM.NOFinalReleaseComObject(rs)
        Gardeto.WinMap.Felles.modUtilGM.NOReleaseComObject(objDB)
        Exit Sub

Err_:
        MsgBox("Feilnr : " & CStr(Err.Number) & vbCrLf & Err.Source & vbCrLf & Err.Description & "  " & strTable & "  ID = " & CStr(lObjectId), MsgBoxStyle.OkOnly, "NISCableAttributes.clsEnergyUtils.FakePointUpdate")
        GoTo Exit_
Err_Open:
        MsgBox("Feil ved åpning av tabell :" & strTable)
        GoTo Exit_
    End Sub


#End Region

End Class
