' Gathers the shared helpers that the network editing code relies on: user message texts, column
' and key names, schema-aware table names, number parsing, recordset creation, and lookup of
' selected or located map features. Most table-name functions read the cached miDBType and, on
' first use, call SetDbType. SetDbType finds the named map connection, classifies it by its Type
' string and, for Oracle, stores the schema user parsed from its connect info, which then prefixes
' each name. initFloatConversion must run before MyCSng and MyCDbl so that their Comma flag
' reflects the current culture. Selection and locate helpers hand out GRecordset objects
' positioned on the chosen feature, and the StatusBar property is the only per-instance state.
Option Explicit On 

Imports Intergraph.GeoMedia.PLSS
Imports Intergraph.GeoMedia.PCSS
Imports Intergraph.GeoMedia.PClient
Imports Intergraph.GeoMedia.PView
Imports Intergraph.GeoMedia.PBasic
Imports Gardeto.WinMap.Felles
Imports System.Windows.Forms


Public Class OpenNIS

    ''' <summary>
    ''' Cascade object type value; NIS_OBJECT_TYPE_JOBTECH further down uses 1, so the two values
    ''' stay distinct.
    ''' </summary>
    Public Const NIS_OBJECT_TYPE_CASCADE As Short = 0
    ''' <summary>
    ''' User message texts; those ending in a colon and space read as a label when a table, database
    ''' or object name is appended after them.
    ''' </summary>
    Public Const STR_NIS_BASE_OPEN_ERROR As String = "Feil ved åpning av NIS databasen : "
    Public Const STR_NIS_ERROR_CONN_EDITOR As String = "Feil ved åpning av koblingseditor"
    Public Const STR_NIS_ERROR_ARCHIVE As String = "Feil ved åpning av nettarkiv"
    Public Const STR_NIS_ERROR_COMP_EDITOR As String = "Feil ved åpning av komponenteditor"
    Public Const STR_NIS_ERROR_CABLE_EDITOR As String = "Feil ved åpning av kabeleditor"
    Public Const STR_NIS_ADO_CANT_OPEN As String = "Feil ved åpning av databasen : "
    Public Const STR_NIS_ADO_CANT_OPENRS As String = "Feil ved åpning av tabell :"
    Public Const STR_NIS_ADO_CANT_DELETE_LINK As String = "Kan ikke slette link : "
    Public Const STR_NIS_MSG_ESC As String = "Trykk ESC for å avslutte"
    Public Const STR_NIS_NOT_EL_FEATURE As String = "Objektet er ikke et elektrisk punktobjekt eller en kabel/ledning : "
    Public Const STR_NIS_NOT_POINT_FEATURE As String = "Objektet er ikke et elektrisk punktobjekt (GNIS_KNUTEPUNKT) : "
    Public Const STR_IS_IN_ATTRIB_BASE As String = "Objektet er allerede koblet til anleggsregisteret : "
    Public Const STR_NIS_NOT_IN_ATTRIB_BASE As String = "Finner ikke valgt objekt i egenskapsbasen : "
    Public Const STR_NIS_ADD_FIELDS As String = "Legger inn nye felter for energi : "
    Public Const STR_NIS_ADD_TABLES As String = "Legger inn nye tabeller for energi : "
    Public Const STR_NIS_REOPEN_RECORDSETS As String = "Åpner tabeller på nytt"
    Public Const STR_NIS__ As String = ""
    Public Const STR_NIS_NONAME As String = "Navn for komponenten må gis"
    Public Const STR_NIS_OBJECT_DELETED As String = "Objektet er slettet - OK"
    Public Const STR_NIS_OBJECT_NOT_EXIST As String = "Objektet finnes ikke i nettarkivet"
    Public Const STR_NIS_OBJECT_CANNOT_DELETE As String = "Objektet kan ikke slettes - kan inneholde underobjekter"
    Public Const STR_NIS_DELETE As String = "Sletting av punktobject"

#Region " Decimal seperator issues "
    ''' <summary>
    ''' Set by initFloatConversion when converting a period-decimal literal fails under the current
    ''' culture; MyCSng and MyCDbl then swap periods for commas. It defaults to False, so without
    ''' that call no swapping happens.
    ''' </summary>
    Private Shared Comma As Boolean
#End Region

#Region " Database type "

    Private Const MAX_RETRIES As Short = 100
    ''' <summary>
    ''' Cached database type, one of the DBTYPE_ constants. It stays DBTYPE_NOT_SET until SetDbType
    ''' classifies a connection, and the table-name functions keep calling SetDbType for as long as
    ''' it does.
    ''' </summary>
    Private Shared miDBType As Short
    Public Const DBTYPE_NOT_SET As Short = 0
    Public Const DBTYPE_ACCESS As Short = 1
    Public Const DBTYPE_SQL_SERVER As Short = 2
    Public Const DBTYPE_ORACLE As Short = 3
    ''' <summary>
    ''' Upper-cased Oracle schema user taken from the connect info by SetDbType and joined onto
    ''' names as USER.TABLE; it is filled only when the connection is of an Oracle type.
    ''' </summary>
    Private Shared mstrOraUser As String
#End Region

    'statusbar object
    Private mobjStatusBar As System.Windows.Forms.StatusBar

    'collection with located objects
    Protected Shared _locatedobjects As LocatedObjectsCollection

    ''' <summary>
    ''' GetWindowRect fills a RectType with a window's screen rectangle and GetCursorPos fills an
    ''' MSPOINT with the cursor position; both structures are declared at the end of the class with
    ''' field order matching the native layouts.
    ''' </summary>
    Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Int32, ByRef lpRect As RectType) As Int32
    Declare Sub GetCursorPos Lib "user32" (ByRef Pt As MSPOINT)

    ''' <summary>
    ''' Column names used when reading and writing the network tables. They are shared fields, not
    ''' constants, so they can be reassigned at run time, and several hold the same text because
    ''' different tables reuse a column name.
    ''' </summary>
    Public Shared gstrGeneralID As String = "ID"
    Public Shared gstrFieldID As String = "ID"
    Public Shared gstrKabID As String = "KAB_ID"
    Public Shared gstrGIS_ID As String = "GIS_ID"
    Public Shared gstrObject_ID As String = "Objekt_ID"
    Public Shared gstrTelem_ID As String = "Telemator_ID"
    Public Shared gstrRor_ID As String = "Ror_ID"


    'Control points (GNIS_KNUTEPUNKT)
    Public Shared gstrCP_Name As String = "Navn"
    Public Shared gstrCP_Desc As String = "Beskrivelse"
    Public Shared gstrCP_Type As String = "Type"
    Public Shared gstrCP_Method As String = "Malemetode"
    Public Shared gstrCP_Accuracy As String = "Noyaktighet"
    Public Shared gstrCP_Visibility As String = "Synbarhet"

    'traces (GNIS_Trase)
    Public Shared gstrTrace_Name As String = "Navn"
    Public Shared gstrTrace_Description As String = "Beskrivelse"
    Public Shared gstrTrace_StartPoint As String = "Startpunkt"
    Public Shared gstrTrace_EndPoint As String = "Endepunkt"

    'control point types (No_Punkt_Type)
    Public Shared gstrCPT_Name As String = "Navn"
    Public Shared gstrCPT_Desc As String = "Beskrivelse"
    Public Shared gstrCPT_Type As String = "Type"

    'sections (GNIS_Snitt)
    Public Shared gstrSec_Owner_ID As String = "Eier_ID"
    Public Shared gstrSec_Type As String = "Type"
    Public Shared gstrSec_Rotation As String = "Rotasjon"
    Public Shared gstrSec_SymbolSize As String = "Symbolst_Kabel"
    Public Shared gstrSec_Options As String = "Opsjoner"
    Public Shared gstrSec_Geom_Trace As String = "Geom_Trase"
    Public Shared gstrSec_Geom_Pointer As String = "Geom_Peker"
    Public Shared gstrSec_Geom_Text As String = "Geom_Tekst"
    Public Shared gstrSec_Geom_CablesLine As String = "Geom_Skarelinje"

    'Cables (NDS_Kabel)
    Public Shared gstrCable_StartPoint As String = "Startpunkt"
    Public Shared gstrCable_EndPoint As String = "Endepunkt"
    Public Shared gstrSecCable_Owner_ID As String = "Eier_ID"
    Public Shared gstrSecCable_Symbolype As String = "Symboltype"
    Public Shared gstrSecCable_Symbolype2 As String = "Symboltype2"
    Public Shared gstrSecCable_Objecttype As String = "Omsluttet_Type"
    Public Shared gstrSecCable_Geom_Object As String = "Geom_Objekt"
    Public Shared gstrSecCable_Col As String = "Kolonne"
    Public Shared gstrSecCable_Row As String = "Rad"
    Public Shared gstrSecCable_SectionType As String = "SnittType"

    Public Shared gstrCnt_Name As String = "Ror_Navn"
    Public Shared gstrCnt_Description As String = "Ror_Beskrivelse"
    Public Shared gstrCnt_Type As String = "Ror_Type"

    Public Shared gstrCntLink_GIS_Type As String = "GIS_Type"
    Public Shared gstrCntLink_Cnt_ID As String = "Ror_ID"

    Public Shared gstrCompName As String = "Komponentnavn"
    Public Shared gstrTekOkLinkCabId As String = "CABLEID"
    Public Shared gstrTekOkLinkCompId As String = "KOMP_ID"

    Public Shared gstrCascadeType_Type As String = "TYPE"
    Public Shared gstrCascadeType_Top As String = "TOPP_OBJEKT"
    Public Shared gstrCascade_Sted As String = "STED_NR"
    Public Shared gstrCascade_LNett As String = "L_NETT"

    Public Shared gstrCableNameField As String = "Komponentnavn"
    Public Shared gstrCascade_Cable_ID As String = "ID"
    Public Shared gstrCascade_Component_ID As String = "ID"
    Public Shared gstrCascade_Component_Name As String = "Komponentnavn"
    Public Shared gstrCascade_Cable_Name As String = "Komponentnavn"

    Public Shared gstrAppName As String = "WM_Energy"

    Public Shared gstrSecPointEdit As String = "Point_Edit"
    Public Shared gstrKeyPointAttrib As String = "Point_Attrib_field"

    Public Shared gstrSecCableEdit As String = "Cable_Edit"
    Public Shared gstrKeyCableAttrib As String = "Cable_Attrib_Field"
    Public Shared gstrDockCableEdit As String = "DockableCableEditor"

    Public Shared gstrSecGeneral As String = "General"

    Public Shared gstrKeyElConnName As String = "ElMapElConnectionName"
    Public Shared gstrKeyFontPath As String = "FontPath"

    Public Shared gstrKeyCascadeConnectionString As String = "CascadeConnectionString"
    Public Shared gstrKeyLSTEKConnectionString As String = "LSTEKConnectionString"


    'Types for cable links
    Public Shared glCableLink_Trace As Short = 1
    ''' <summary>
    ''' Cable link kind codes 1 to 4 (trace, cable, section, container) form one numbering, so each
    ''' value identifies exactly one kind.
    ''' </summary>
    Public Shared glCableLink_Cable As Short = 2
    Public Shared glCableLink_Section As Short = 3
    Public Shared glCableLink_Container As Short = 4

    'Cable link for point objects (trace is primary and point is secondary)
    Public Shared glPointLink_El As Short = 1


    Public Shared NIS_OBJECT_TYPE_JOBTECH As Short = 1

    ''' <summary>
    ''' Distinct bits 1, 2, 4 and 8, so several uses can be combined with Or (for example 1 Or 4 =
    ''' 5) and each tested separately with And.
    ''' </summary>
    Public Shared NIS_USE_ARCHIVE As Short = 1
    Public Shared NIS_USE_CABLE_EDITOR As Short = 2
    Public Shared NIS_USE_COMPONENT_EDITOR As Short = 4
    Public Shared NIS_USE_CONN_EDITOR As Short = 8


    ''' <summary>
    ''' Limit of 250 cables in one section; being a shared field rather than a constant, it can be
    ''' changed at run time.
    ''' </summary>
    Public Shared NIS_MAXNO_CABLES_IN_SECTION As Short = 250

    'Initialize, set decimalseperator
    '====================================================================
    Public Shared Sub initFloatConversion()
        ' Probes the current culture by converting a period-decimal literal: if CSng raises an
        ' error the period is not accepted, and Comma is set so later parsing swaps it for a
        ' comma. Call once before MyCSng or MyCDbl.
        Try
            Dim test As Single = CSng("3.2")
            Comma = False
        Catch
            Comma = True
        End Try
    End Sub
    ''' <summary>
    ''' Parses text as Single, first turning every period into a comma when Comma is set; with Comma
    ''' True, "12.5" becomes "12,5" and yields 12.5. Text that still fails to convert, such as empty
    ''' text or letters, yields 0 instead of an error, so a result of 0 cannot be told apart from a
    ''' bad value.
    ''' </summary>
    Public Shared Function MyCSng(ByVal instring As String) As Single
        Try
            If Comma Then
                instring = Replace(instring, ".", ",")
            End If
            Return CSng(instring)
        Catch
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same rules as MyCSng but converts to Double, so digits beyond Single precision are kept;
    ''' failing input again gives 0.
    ''' </summary>
    Public Shared Function MyCDbl(ByVal instring As String) As Double
        Try
            If Comma Then
                instring = Replace(instring, ".", ",")
            End If
            Return CDbl(instring)
        Catch
            Return 0
        End Try
    End Function

    '     Verify that it has an associated "ID" Field
    '     ==============================================================================================
    Public Shared Function IsElectricObject(ByVal strTableName As String) As Boolean

        ' Tests whether the given name occurs, case-insensitively, inside the trace, cable,
        ' section or point table names or the trace, cable or point view names, returning True at
        ' the first match. It is a substring test, not equality: "skare" matches "GNIS_Skare", and
        ' under Oracle "GNIS_SKARE" matches the prefixed "ABC.GNIS_SKARE". When nothing matches,
        ' the result is never assigned and the function returns False.
        Dim bReturn As Boolean

        bReturn = False

        ' TraceTableName runs SetDbType on first use, so the view-name checks below, which read
        ' mstrOraUser directly, see the schema user already set.
        If InStr(1, UCase(TraceTableName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If

        If InStr(1, UCase(TraceViewName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If

        If InStr(1, UCase(CableTableName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If
        If InStr(1, UCase(CableViewName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If

        If InStr(1, UCase(SectionTableName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If

        If InStr(1, UCase(PointTableName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If
        If InStr(1, UCase(PointViewName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If

    End Function

    ''' <summary>
    ''' Same substring test as IsElectricObject, limited to the point table and point view;
    ''' PointTableName is checked first so the schema user is resolved before PointViewName reads
    ''' it.
    ''' </summary>
    Shared Function IsElectricPointObject(ByVal strTableName As String) As Boolean

        Dim bReturn As Boolean

        bReturn = False

        If InStr(1, UCase(PointTableName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If
        If InStr(1, UCase(PointViewName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If

    End Function

    ''' <summary>
    ''' Same substring test limited to the trace table and view; for example "GNIS_Trase" gives True
    ''' while "GNIS_Knutepunkt" gives False.
    ''' </summary>
    Public Shared Function IsElectricTraceObject(ByVal strTableName As String) As Boolean

        Dim bReturn As Boolean

        bReturn = False

        If InStr(1, UCase(TraceTableName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If

        If InStr(1, UCase(TraceViewName()), UCase(strTableName)) > 0 Then
            bReturn = True
            Return bReturn
        End If

    End Function


    '     Get the alias-fieldname in the GeoMedia recordset
    '     ==============================================================================================
    Public Shared Function GetField(ByVal rs As GRecordset, ByVal FieldName As String, ByVal TableName As String) As GField
        ' Finds the field whose source table and source field both equal the arguments and returns
        ' it. Source properties are compared because a field's name in the recordset may be an
        ' alias differing from its source column. It returns Nothing when no field matches; an
        ' error shows a message box and resumes at the release step.
        On Error GoTo ErrHandler

        Dim fld As GField = Nothing

        For Each fld In rs.GFields
            With fld
                ' CompareMethod.Text makes both comparisons case-insensitive; the
                ' non-short-circuit And evaluates both comparisons even when the first fails.
                If StrComp(.SourceTable, TableName, CompareMethod.Text) = 0 And StrComp(.SourceField, FieldName, CompareMethod.Text) = 0 Then
                    GetField = fld
                    ' The returned field is not released; the caller uses it.
                    fld = Nothing
                    GoTo nextpart
                End If
            End With
        Next

        GetField = Nothing

nextpart:
        modUtilGM.NOFinalReleaseComObject(fld)

        Exit Function

ErrHandler:

        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        Resume nextpart

    End Function


    '     Get a recordset to a specific table based on the table name
    '     ==============================================================================================
    Public Shared Function CreateTableRS(ByVal Conn As Connection, ByVal TableName As String, Optional ByVal FilterString As String = "") As GRecordset
        ' Opens a recordset on a table through an originating pipe of the given connection. If
        ' reading the output with the filter raises an error, the filter is cleared and the whole
        ' table is returned instead, so the result does not show whether the filter was applied.
        ' Other errors show a message and return Nothing, and the pipe is released on the success
        ' and error paths alike.
        On Error GoTo ErrHandler

        Dim objOrgNIS As OriginatingPipe = Nothing
        Dim rs As GRecordset = Nothing

        Conn.CreateOriginatingPipe(objOrgNIS)


        With objOrgNIS
            .Table = TableName
            .Filter = FilterString

            ' Only the filtered read is covered by the fallback handler; the normal handler is
            ' restored right after it succeeds.
            On Error GoTo nolike

            rs = .OutputRecordset
            On Error GoTo ErrHandler

            GoTo withlike

nolike:
            .Filter = ""
            rs = .OutputRecordset
withlike:

        End With

        CreateTableRS = rs

nextpart:
        modUtilGM.NOFinalReleaseComObject(objOrgNIS)
        Exit Function

ErrHandler:
        On Error Resume Next
        MsgBox("Description: " & Err.Description, MsgBoxStyle.Exclamation)
        Resume nextpart

    End Function


    '     Get a recordset to a specific table based on the table name. The recordset will have all geometry columns
    '     ==============================================================================================
    Public Shared Function CreateGeometryRS(ByVal MapView As Intergraph.GeoMedia.MapviewLib.GMMapView, ByVal Conn As Connection, ByVal TableName As String, Optional ByVal Filter_Renamed As String = "") As GRecordset
        ' Opens a filtered recordset on the table and, when a map view is given, passes it through
        ' TransformRS once per spatial or graphic column, each call receiving the previous result,
        ' so every geometry column ends up in the map view's coordinate system. With MapView
        ' Nothing the recordset is returned untransformed. Unlike CreateTableRS there is no
        ' unfiltered fallback: a failing filter shows a message and the function returns Nothing.
        On Error GoTo ErrHandler

        Dim rs As GRecordset
        Dim geomcol As GField = Nothing
        Dim objOrgNIS As OriginatingPipe = Nothing

        Conn.CreateOriginatingPipe(objOrgNIS)


        With objOrgNIS
            .Table = TableName
            .Filter = Filter_Renamed

            rs = .OutputRecordset

        End With

        If Not MapView Is Nothing Then
            ' For Each evaluates rs.GFields once, so reassigning rs inside the loop does not
            ' change which fields are visited; the column names found on the first recordset are
            ' passed to TransformRS.
            For Each geomcol In rs.GFields

                If geomcol.Type = GConstants.gdbSpatial Or geomcol.Type = GConstants.gdbGraphic Then

                    'make sure all geometries in the recordset are transformed to the coordinatesystem in the mapview
                    rs = modRecordset.TransformRS(MapView, rs, geomcol.Name)

                End If

            Next
        End If

        CreateGeometryRS = rs

nextpart:
        modUtilGM.NOFinalReleaseComObject(objOrgNIS)
        modUtilGM.NOFinalReleaseComObject(geomcol)
        Exit Function

ErrHandler:
        On Error Resume Next
        MsgBox("Description: " & Err.Description, MsgBoxStyle.Exclamation)
        Resume nextpart

    End Function

    ''' <summary>
    ''' Maps empty text to DBNull so the value can be written to a nullable column; Len of Nothing
    ''' is 0, so Nothing also becomes DBNull. Any non-empty text, even a single space, is returned
    ''' unchanged.
    ''' </summary>
    Public Shared Function ToNull(ByVal Value As String) As Object

        If Len(Value) > 0 Then
            Return Value
        Else
            Return System.DBNull.Value
        End If

    End Function


    ''' <summary>
    ''' True only when a recordset exists and is not past its end, meaning there is a current record
    ''' to read; a recordset opened on zero rows starts at EOF and gives False.
    ''' </summary>
    Public Shared Function IsValidRecord(ByVal rs As GRecordset) As Boolean

        If rs Is Nothing Then
            Return False
        End If

        If rs.EOF Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Probes a VB Collection by key: indexing with a missing key raises an error, which the
    ''' handler clears and turns into False. The found item itself is discarded.
    ''' </summary>
    Public Shared Function ItemInCol(ByVal Key As String, ByVal Col As Collection) As Boolean
        On Error GoTo FinalRelease

        Dim motItem As Object = Nothing


        motItem = Col(Key)

        ItemInCol = True

        Exit Function

FinalRelease:
        ItemInCol = False
        Err.Clear()

    End Function


    '     Gets a connection to the Elbase
    '     ==============================================================================================
    Public Shared Function MapElConnection() As Connection

        ' Looks up the document connection named Elbase through the global application object. If
        ' the lookup yields Nothing, the user is told the data source is missing; if it throws,
        ' the message and stack trace are shown and Nothing is returned. The document and
        ' connections collection are released in either case, while the returned connection is
        ' left for the caller to release.
        Dim mobjDoc As Intergraph.GeoMedia.GeoMedia.Document = Nothing
        Dim mobjConns As Connections = Nothing

        Try
            ' If gobjGeoApp is Nothing, reading Document throws and the Catch path returns
            ' Nothing.
            mobjDoc = gobjGeoApp.Document
            mobjConns = mobjDoc.Connections
            MapElConnection = mobjConns.Item("Elbase")
            If MapElConnection Is Nothing Then
                MsgBox("Datakilde for el-kartet finnes ikke. Skal ha navnet Elbase", MsgBoxStyle.OkOnly, "WinMap Energi")
            End If
        Catch ex As Exception
            MapElConnection = Nothing
            MsgBox(ex.Message & vbLf & vbLf & ex.StackTrace, MsgBoxStyle.OkOnly, "OpenNISGlobals.MapElConnection")
        Finally
            modUtilGM.NOReleaseComObject(mobjDoc)
            modUtilGM.NOReleaseComObject(mobjConns)
        End Try
    End Function
    ''' <summary>
    ''' Same lookup without the missing-source message; SetDbType uses this quiet form and reports a
    ''' missing connection itself.
    ''' </summary>
    Public Shared Function MapElConnection2() As Connection

        Dim mobjDoc As Intergraph.GeoMedia.GeoMedia.Document = Nothing
        Dim mobjConns As Connections = Nothing

        Try
            mobjDoc = gobjGeoApp.Document
            mobjConns = mobjDoc.Connections
            MapElConnection2 = mobjConns.Item("Elbase")
        Catch ex As Exception
            MapElConnection2 = Nothing
            MsgBox(ex.Message & vbLf & vbLf & ex.StackTrace, MsgBoxStyle.OkOnly, "OpenNISGlobals.MapElConnection2")
        Finally
            modUtilGM.NOReleaseComObject(mobjDoc)
            modUtilGM.NOReleaseComObject(mobjConns)
        End Try
    End Function


    ''' <summary>
    ''' Looks up the second data source by its fixed name; SetDbType turns to it only when the
    ''' Elbase lookup returns Nothing.
    ''' </summary>
    Public Shared Function MapVaConnection2() As Connection

        Dim mobjDoc As Intergraph.GeoMedia.GeoMedia.Document = Nothing
        Dim mobjConns As Connections = Nothing

        Try
            mobjDoc = gobjGeoApp.Document
            mobjConns = mobjDoc.Connections
            MapVaConnection2 = mobjConns.Item("WinMap VA") 'hardkodet navn..
        Catch ex As Exception
            MapVaConnection2 = Nothing
            MsgBox(ex.Message & vbLf & vbLf & ex.StackTrace, MsgBoxStyle.OkOnly, "OpenNISGlobals.MapVaConnection2")
        Finally
            modUtilGM.NOReleaseComObject(mobjDoc)
            modUtilGM.NOReleaseComObject(mobjConns)
        End Try
    End Function

    ''' <summary>
    ''' Cascade object and cascade cable names both resolve to the same ANLEGGSDELER table through
    ''' TekOkAnleggsdeler, so changing that function affects both.
    ''' </summary>
    Public Shared Function CascadeObjectTableName() As String
        Return TekOkAnleggsdeler()
    End Function
    Public Shared Function CascadeCableTableName() As String
        Return TekOkAnleggsdeler()
    End Function
    ''' <summary>
    ''' Resolves the database type on first use, then for Oracle qualifies the name with the schema
    ''' user, giving "ABC.NDR_ADM_DATA", and otherwise returns the bare name. If SetDbType could not
    ''' classify the connection, miDBType stays unset, the bare name is returned and SetDbType runs
    ''' again on the next call.
    ''' </summary>
    Public Shared Function CascadeAdmTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".NDR_ADM_DATA"
        Else
            Return "NDR_ADM_DATA"
        End If
    End Function
    Public Shared Function CascadeTypeTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".NDR_TYPER"
        Else
            Return "NDR_TYPER"
        End If
    End Function
    Public Shared Function CascadeCableTypeTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".NDR_KATYPE"
        Else
            Return "NDR_KATYPE"
        End If
    End Function
    ''' <summary>
    ''' Oracle names are built in upper case while the other types keep mixed case, giving
    ''' "ABC.GNIS_TRASE" versus "GNIS_Trase"; the IsElectric tests compare case-insensitively, so
    ''' either form matches.
    ''' </summary>
    Public Shared Function TraceTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".GNIS_TRASE"
        Else
            Return "GNIS_Trase"
        End If
    End Function
    Public Shared Function ContainerTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".GNIS_ROR"
        Else
            Return "GNIS_Ror"
        End If
    End Function
    Public Shared Function CableTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".GNIS_SKARE"
        Else
            Return "GNIS_Skare"
        End If
    End Function
    Public Shared Function SectionTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".GNIS_SNITT"
        Else
            Return "GNIS_Snitt"
        End If
    End Function
    Public Shared Function SectionCableTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".GNIS_SNITTKABEL"
        Else
            Return "GNIS_SnittKabel"
        End If
    End Function
    ''' <summary>
    ''' IsElectricPointObject calls this before PointViewName, relying on it to resolve the schema
    ''' user that the view name needs.
    ''' </summary>
    Public Shared Function PointTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".GNIS_KNUTEPUNKT"
        Else
            Return "GNIS_Knutepunkt"
        End If
    End Function

    Public Shared Function LSTAPTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".LSTAP"
        Else
            Return "LSTAP"
        End If
    End Function
    Public Shared Function LSTAPNoTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".LSTAP_BNR"
        Else
            Return "LSTAP_BNR"
        End If
    End Function

    Public Shared Function RedlineTexttableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".GNIS_TEKST"
        Else
            Return "GNIS_Tekst"
        End If
    End Function
    Public Shared Function RedlinePolylineTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".GNIS_LINJE"
        Else
            Return "GNIS_Linje"
        End If
    End Function

    Public Shared Function StayerTableTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser + ".GNIS_MASTEFESTE"
        Else
            Return "GNIS_Mastefeste"
        End If
    End Function


    Public Shared Function ConditionTableName() As String

        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If

        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NO_TILSTAND"
        Else
            Return "No_Tilstand"
        End If

    End Function


    ''' <summary>
    ''' The only instance member: a status bar the caller attaches and reads back. Shared members
    ''' cannot reach it, so none of the helpers here update it.
    ''' </summary>
    Public Property StatusBar() As System.Windows.Forms.StatusBar

        Set(ByVal Value As System.Windows.Forms.StatusBar)
            mobjStatusBar = Value
        End Set
        Get
            StatusBar = mobjStatusBar
        End Get

    End Property

    ''' <summary>
    ''' Returns early for Oracle instead of using Else, with the same result pattern as the other
    ''' name functions: "ABC.ANLEGGSDELER" or "ANLEGGSDELER".
    ''' </summary>
    Public Shared Function TekOkAnleggsdeler() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".ANLEGGSDELER"
        End If
        Return "ANLEGGSDELER"
    End Function


    Public Shared Function TekOkAnlegg() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".ANLEGG"
        End If
        Return "ANLEGG"
    End Function

    Public Shared Function TekOkAnleggsdeltyper() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".ANLEGGSDELTYPER"
        End If
        Return "ANLEGGSDELTYPER"
    End Function



    Public Shared Function TekOkKataloger() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".KATALOGER"
        End If
        Return "KATALOGER"
    End Function

    Public Shared Function TekOkAnleggstyper() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".ANLEGGSTYPER"
        End If
        Return "ANLEGGSTYPER"
    End Function

    Public Shared Function TraceLinkTekOkTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NIS_TEKOKTRASE_LINK"
        End If
        Return "NIS_TekOkTrase_Link"
    End Function

    Public Shared Function CableLinkTekOkTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NIS_TEKOKSKARE_LINK"
        End If
        Return "NIS_TekOkSkare_Link"
    End Function


    Public Shared Function SectionLinkTekOktableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NIS_TEKOKSNITT_LINK"
        End If
        Return "NIS_TekOkSnitt_Link"
    End Function


    ''' <summary>
    ''' The Oracle and non-Oracle forms differ by more than case here (NIS_TEKOK_PUNKT_LINK against
    ''' NIS_TekOkPunkt_Link), so renaming one form does not follow from the other.
    ''' </summary>
    Public Shared Function PointLinkTekOkTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NIS_TEKOK_PUNKT_LINK"
        End If
        Return "NIS_TekOkPunkt_Link"
    End Function

    Public Shared Function ContainerLinkTekOkTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NIS_TEKOKROR_LINK"
        End If
        Return "NIS_TekOkRor_Link"
    End Function



    '==================================================================================
    ' old stuff starts here
    '==================================================================================


    Public Shared Function TraceLinkTableName() As String
        ' Delegates to the TekOk link name, so callers of either name get the same table.
        Return TraceLinkTekOkTableName()
    End Function

    '     Find the link table name for the specified connection
    '     ==============================================================================================
    Public Shared Function CableLinkTableName() As String
        Return CableLinkTekOkTableName()
    End Function

    Public Shared Function SectionLinkTableName() As String
        Return SectionLinkTekOktableName()
    End Function

    Public Shared Function PointLinkTableName() As String
        Return PointLinkTekOkTableName()
    End Function


    Public Shared Function ContainerLinkTableName() As String
        Return ContainerLinkTekOkTableName()
    End Function


    '==================================================================================
    ' old stuff ends here
    '==================================================================================

    Public Shared Function SkareLinkTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NIS_SKARE_LINK"
        Else
            Return "NIS_Skare_Link"
        End If
    End Function

    Public Shared Function PointTypeTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NIS_PUNKT_TYPE"
        Else
            Return "NIS_Punkt_Type"
        End If
    End Function
    Public Shared Function CableTypeTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NIS_LINJE_TYPE"
        Else
            Return "NIS_Linje_Type"
        End If
    End Function
    Public Shared Function TraceTypeTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NIS_TRASE_TYPE"
        Else
            Return "NIS_Trase_Type"
        End If
    End Function
    ''' <summary>
    ''' NDS_ tables use upper-case names on every database type; only the schema prefix differs
    ''' between Oracle and the others.
    ''' </summary>
    Public Shared Function CableDataTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NDS_KABEL"
        Else
            Return "NDS_KABEL"
        End If
    End Function
    Public Shared Function ObjectDataTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NDS_OBJEKT"
        Else
            Return "NDS_OBJEKT"
        End If
    End Function

    Public Shared Function VaDrawPipeView() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".VA_LINJE"
        Else
            Return "VA_LINJE"
        End If
    End Function
    Public Shared Function VaDrawPointView() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".VA_PUNKT"
        Else
            Return "VA_PUNKT"
        End If
    End Function

    '     Find the linked connections to the electricity database and
    '     set the variable DBType.
    '     ==============================================================================================
    Public Shared Sub SetDbType()

        ' Classifies the database behind the Elbase connection, or the fallback connection when
        ' Elbase is absent, by the connection's Type string. The three Oracle types set
        ' DBTYPE_ORACLE and read the schema user, while Access and the two SQL Server types set
        ' their own constants. An unknown type only shows a message and leaves miDBType as it was,
        ' and finding no connection also shows a message. Errors are reported, then the connection
        ' is released.
        On Error GoTo ErrHandler

        Dim objConn As Connection

        objConn = MapElConnection2()
        If objConn Is Nothing Then
            objConn = MapVaConnection2()
        End If

        If Not objConn Is Nothing Then

            Select Case objConn.Type

                Case "OracleORW.GDatabase", "OracleRRW.GDatabase", "OracleORO.GDatabase"
                    miDBType = DBTYPE_ORACLE

                    mstrOraUser = UCase(GetOraUsername(objConn))

                    ' An Oracle connection without a parsable user falls back to DBTYPE_NOT_SET,
                    ' so the table-name functions return bare names rather than ".TABLE", and the
                    ' next call retries classification.
                    If mstrOraUser <> "" Then
                    Else
                        miDBType = DBTYPE_NOT_SET
                    End If

                Case "Access.GDatabase"
                    miDBType = DBTYPE_ACCESS

                Case "SQLServerRO.GDatabase", "SQLServerRW.GDatabase"
                    miDBType = DBTYPE_SQL_SERVER

                Case Else
                    MsgBox("unhandled database type " & objConn.Type)

            End Select

        Else
            MsgBox("Finner ikke EL eller VA dataforbindelse", , "Kan ikke sette databasetype")
        End If

nextpart:
        ' Releases the connection obtained above; MapElConnection2 and MapVaConnection2 release
        ' only their document and collection, leaving this one to the caller.
        modUtilGM.NOReleaseComObject(objConn)
        Exit Sub

ErrHandler:
        MsgBox(Err.Description, , "NISNewPointObject.modOpenNISGlobals.Setdbtype")
        Resume nextpart

    End Sub


    '     Get the oci-child-connectioninfo string from the passed connection.
    '     Then parse out the string and since we have all connections with same username,
    '     use the "static" username from the first connection
    '     ==============================================================================================
    Private Shared Function GetOraUsername(ByVal objConn As Connection) As String

        ' Takes the text before the first slash of the connect info as the user: "abc/xyz@srv"
        ' gives "abc", which SetDbType upper-cases to "ABC". A slash at position 1 or no slash at
        ' all gives empty text, and an error shows a message and also leaves the result empty.
        On Error GoTo ErrHandler

        Dim strConnectInfo As String
        Dim strUsername As String
        Dim nUsernameEndPos As Short


        strConnectInfo = objConn.ConnectInfo

        nUsernameEndPos = InStr(1, strConnectInfo, "/")

        If nUsernameEndPos > 1 Then
            strUsername = Left(strConnectInfo, nUsernameEndPos - 1)
            GetOraUsername = strUsername
        Else
            GetOraUsername = ""

        End If

nextpart:
        Exit Function

ErrHandler:
        MsgBox(Err.Description, , "GetOraUsername")
        Resume nextpart

    End Function


    ''' <summary>
    ''' Under Oracle the alias table sits in the fixed GDOSYS schema rather than the user's schema,
    ''' so this Oracle name is not built from mstrOraUser.
    ''' </summary>
    Public Shared Function GAliasTableName() As String

        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If

        If miDBType = DBTYPE_ORACLE Then
            Return "GDOSYS.GALIASTABLE"
        Else
            Return "GAliasTable"
        End If

    End Function
    ''' <summary>
    ''' Public accessor for the cached type; it runs SetDbType the first time and returns
    ''' DBTYPE_NOT_SET (0) when classification failed or an error was reported.
    ''' </summary>
    Public Shared Function DBType() As Short

        On Error GoTo ErrHandler
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        Return miDBType

nextpart:
        Exit Function

ErrHandler:
        MsgBox(Err.Description, , "NISNewPointObject.modOpenNISGlobals.DBType")
        Resume nextpart
    End Function

    '     Shortcut to cable definition table
    '     ==============================================================================================
    Public Shared Function NdrCableDataTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NDR_KABEL_DATA"
        End If
        Return "NDR_KABEL_DATA"
    End Function

    '     Shortcut to line definition table
    '     ==============================================================================================
    Public Shared Function NdrLineDataTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".NDR_LINJE_DATA"
        End If
        Return "NDR_LINJE_DATA"
    End Function

    Public Shared Function PlanTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".GNIS_PLAN"
        Else
            Return "GNIS_Plan"
        End If
    End Function

    Public Shared Function MeasurementTableName() As String
        If miDBType = DBTYPE_NOT_SET Then
            SetDbType()
        End If
        If miDBType = DBTYPE_ORACLE Then
            Return mstrOraUser & ".GNIS_UTMAAL"
        Else
            Return "GNIS_Utmaal"
        End If
    End Function

    ''' <summary>
    ''' View names join mstrOraUser without calling SetDbType, so a table-name function must have
    ''' run first; until then the schema part is empty and the result is ".TRASE". The IsElectric
    ''' tests meet this by checking a table name before each view name.
    ''' </summary>
    Public Shared Function TraceViewName() As String
        Return mstrOraUser & ".TRASE"
    End Function
    Public Shared Function CableViewName() As String
        Return mstrOraUser & ".SKARE"
    End Function
    Public Shared Function PointViewName() As String
        Return mstrOraUser & ".KNUTEPUNKT"
    End Function
    Public Shared Function ContainerViewName() As String
        Return mstrOraUser & ".ROR"
    End Function

    ''' <summary>
    ''' Returns the column name in upper case for Oracle and mixed case otherwise. It reads miDBType
    ''' as it stands without calling SetDbType, and with no declared return type it returns Object.
    ''' </summary>
    Public Shared Function Sec_Geom_CablesLineFieldName()
        If miDBType = DBTYPE_ORACLE Then
            Return "GEOM_SKARELINJE"
        Else
            Return "Geom_SkareLinje"
        End If
    End Function

    '     Returns 'true' if the given feature type is some sort of control geometry
    '     ==============================================================================================
    Public Shared Function IsSerialObject(ByVal lType As Integer) As Boolean

        ' True only for the listed type codes; any other value, including 0, gives False.
        Dim ret_val As Boolean = False
        If lType = 46 Or lType = 46 Or lType = 48 Or lType = 60 Then
            ret_val = True
        End If

        Return ret_val

    End Function

    '     Get the recordset of the selected object if only one object is selected in the document
    '     ==============================================================================================
    Public Shared Function SelectedSingleObject() As GRecordset

        ' Returns a recordset on the one selected item, or Nothing when there is no application,
        ' no document, or the selection count is not exactly one. A selected geometry object's
        ' recordset is moved to that object's bookmark; a selected recordset object's recordset is
        ' moved to its first row. The recordset is handed to the caller, while the selection and
        ' document objects are released.
        Dim mobjGeoDocument As Intergraph.GeoMedia.GeoMedia.Document
        Dim mobjSelObjs As DocSelectedObjects
        Dim mobjGeomObj As Intergraph.GeoMedia.PView.GeometryObject
        Dim mobjRSObj As Intergraph.GeoMedia.PView.RecordsetObject
        Dim mrs As GRecordset = Nothing

        If gobjGeoApp Is Nothing Then
            Return Nothing
        End If
        mobjGeoDocument = gobjGeoApp.Document
        If mobjGeoDocument Is Nothing Then
            Return Nothing
        End If

        mobjSelObjs = mobjGeoDocument.SelectedObjects
        If Not mobjSelObjs Is Nothing AndAlso (mobjSelObjs.Count = 1) Then
            If mobjSelObjs.NumOfGeometryObjects = 1 Then
                'a geometry object is selected 
                mobjGeomObj = TryCast(mobjSelObjs.Item(1), Intergraph.GeoMedia.PView.GeometryObject)
                If Not mobjGeomObj Is Nothing Then
                    mrs = mobjGeomObj.Recordset
                    Try
                        ' Move with offset 0 from the bookmark lands on the selected feature; if
                        ' that fails, the recordset is passed to CloseAndRelease instead of being
                        ' returned on some other row.
                        mrs.Move(0, mobjGeomObj.Bookmark)
                    Catch ex As Exception
                        GeoMediaExtensionsNIS.CloseAndRelease(mrs)
                    End Try
                    modUtilGM.NOReleaseComObject(mobjGeomObj)
                End If
            ElseIf mobjSelObjs.NumOfRecordsetObjects = 1 Then
                'a recordset is selected 
                mobjRSObj = TryCast(mobjSelObjs.Item(1), Intergraph.GeoMedia.PView.RecordsetObject)
                If Not mobjRSObj Is Nothing Then
                    mrs = mobjRSObj.Recordset
                    mrs.MoveFirst()
                End If
                modUtilGM.NOReleaseComObject(mobjRSObj)
            End If
        End If

        modUtilGM.NOReleaseComObject(mobjSelObjs)
        modUtilGM.NOReleaseComObject(mobjGeoDocument)

        Return mrs
    End Function


    ''' <summary>
    ''' Returns a list of values from the provided idfieldname for these featureclasses for selected object only.
    ''' </summary>
    ''' <param name="featureclasses"></param>
    ''' <param name="idfield"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSelectedObjects(ByVal featureclasses() As String, ByVal idfield As String) As List(Of String)
        ' Walks every selected item and collects the idfield value of each one whose feature class
        ' is in the list and whose recordset has that field; items failing either test are skipped
        ' without notice. Geometry objects are read at their bookmark and recordset objects at
        ' their first row, so a selected recordset contributes one value. Missing values come back
        ' as empty text. The function returns an empty list when there is no application but
        ' Nothing when there is no document.
        Dim mobjGeoDocument As Intergraph.GeoMedia.GeoMedia.Document
        Dim ret_val As New List(Of String)
        Dim mrs As GRecordset = Nothing
        Dim mobjSelObjs As Intergraph.GeoMedia.PClient.DocSelectedObjects
        Dim id As String
        Dim geoobj As Intergraph.GeoMedia.PView.GeometryObject
        Dim recordsetObj As Intergraph.GeoMedia.PView.RecordsetObject
        Dim featureclass As String

        If gobjGeoApp Is Nothing Then
            Return ret_val
        End If
        mobjGeoDocument = gobjGeoApp.Document
        If mobjGeoDocument Is Nothing Then
            Return Nothing
        End If

        mobjSelObjs = mobjGeoDocument.SelectedObjects
        If Not mobjSelObjs Is Nothing Then
            id = ""
            ' Lower-cases the caller's array in place, so the caller sees its entries changed;
            ' together with lower-casing each feature class below, this makes the match
            ' case-insensitive, so "GNIS_Trase" in the list matches "gnis_trase".
            For i As Integer = 0 To featureclasses.Count - 1 Step 1
                featureclasses(i) = featureclasses(i).ToLower
            Next
            For row As Integer = 1 To mobjSelObjs.Count Step 1
                geoobj = TryCast(mobjSelObjs(row), Intergraph.GeoMedia.PView.GeometryObject)
                If Not geoobj Is Nothing Then
                    mrs = TryCast(geoobj.Recordset, GRecordset)
                    If Not mrs Is Nothing Then
                        featureclass = GeoMediaExtensions.FeatureClass(mrs).ToLower
                        If Array.IndexOf(featureclasses, featureclass) >= 0 AndAlso GeoMediaExtensionsNIS.HasField(mrs, idfield) Then
                            mrs.Move(0, geoobj.Bookmark)
                            id = GeoMediaExtensions.GetString(mrs, idfield, "")
                            ret_val.Add(id)
                        End If
                    End If
                    modUtilGM.NOReleaseComObject(geoobj)
                Else
                    recordsetObj = TryCast(mobjSelObjs(row), Intergraph.GeoMedia.PView.RecordsetObject)
                    If Not recordsetObj Is Nothing Then
                        mrs = TryCast(recordsetObj.Recordset, GRecordset)
                        If Not mrs Is Nothing Then
                            featureclass = GeoMediaExtensions.FeatureClass(mrs).ToLower
                            If Array.IndexOf(featureclasses, featureclass) >= 0 AndAlso GeoMediaExtensionsNIS.HasField(mrs, idfield) Then
                                mrs.MoveFirst()
                                id = GeoMediaExtensions.GetString(mrs, idfield, "")
                                ret_val.Add(id)
                            End If
                        End If

                        modUtilGM.NOReleaseComObject(recordsetObj)
                    End If
                End If

            Next

        End If

        modUtilGM.NOReleaseComObject(mobjSelObjs)
        modUtilGM.NOReleaseComObject(mobjGeoDocument)
        modUtilGM.NOReleaseComObject(mrs)
        Return ret_val

    End Function
    ''' <summary>
    ''' Returns a list of values from the provided idfieldname for this featureclass for selected object only.
    ''' </summary>
    ''' <param name="featureclass"></param>
    ''' <param name="idfieldname"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSelectedObjects(ByVal featureclass As String, ByVal idfieldname As String) As List(Of String)
        ' Wraps the single class in a one-element array; the call lower-cases that array, but the
        ' caller's string is left as passed.
        Dim featureclasses(0) As String
        featureclasses(0) = featureclass

        Return GetSelectedObjects(featureclasses, idfieldname)

    End Function

    ''' <summary>
    ''' Locates all objects for the provided position and returns a list of the found objects.
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <param name="featureclasses">If provided then only fetaures that are one of these featureclasses are returned</param>
    ''' <returns></returns>
    ''' <remarks>Note that the List can have zero items.</remarks>
    Public Shared Function LocateFeatures(ByVal x As Double, ByVal y As Double, Optional ByVal featureclasses() As String = Nothing) As List(Of GRecordset)
        ' Builds a point geometry at (x, y, 0) and runs a smart locate on the current map view
        ' with the snap pixel tolerance. A recordset object found this way is moved to its first
        ' row, while a geometry object's recordset is taken as returned. Recordsets whose feature
        ' class is in featureclasses are returned, compared case-sensitively unlike
        ' GetSelectedObjects; with featureclasses Nothing, every located recordset is returned.
        ' The previous highlight is cleared first, and then every located object is highlighted,
        ' filtered or not.
        Dim lst_ret As New List(Of GRecordset)
        Dim spMonikerPoint As PointGeometry
        Dim motLocatedObjects As LocatedObjectsCollection
        Dim motRS As GRecordset = Nothing

        spMonikerPoint = modUtilGM.NOCreateObject("GeoMedia.PointGeometry")
        Dim motSmartLocate As SmartLocateService = modUtilGM.NOCreateObject("GeoMedia.SmartLocateService")
        ' The tolerance is in screen pixels, so the ground distance searched around the point
        ' grows as the view zooms out.
        motSmartLocate.PixelTolerance = GetPixelToleranceSnap()
        Dim geomObj As Intergraph.GeoMedia.PView.GeometryObject
        Dim featureclass As String

        motLocatedObjects = modUtilGM.NOCreateComObject("GeoMedia.LocatedObjectsCollection")
        With spMonikerPoint.Origin
            .X = x
            .Y = y
            .Z = 0
        End With
        ' Caps the locate at 10 hits; objects beyond that are not returned even if they lie under
        ' the point.
        motLocatedObjects.MaxNumOfObjects = 10

        motLocatedObjects.Clear()
        GeoMediaExtensionsNIS.GetMapView.HighlightedObjects.Clear()
        motSmartLocate.Locate(spMonikerPoint, GeoMediaExtensionsNIS.GetMapView.Dispatch, motLocatedObjects)

        Dim rso As Intergraph.GeoMedia.PView.RecordsetObject
        Dim geoo As Intergraph.GeoMedia.PView.GeometryObject
        For row As Integer = 1 To motLocatedObjects.Count Step 1
            rso = TryCast(motLocatedObjects(row), Intergraph.GeoMedia.PView.RecordsetObject)
            geoo = TryCast(motLocatedObjects(row), Intergraph.GeoMedia.PView.GeometryObject)
            If Not rso Is Nothing Then
                motRS = rso.Recordset
                motRS.MoveFirst()
            ElseIf Not geoo Is Nothing Then
                motRS = geoo.Recordset
            End If

            modUtilGM.NOReleaseComObject(rso)
            modUtilGM.NOReleaseComObject(geoo)
            featureclass = GeoMediaExtensions.FeatureClass(motRS)
            If featureclasses Is Nothing OrElse Array.IndexOf(featureclasses, featureclass) >= 0 Then
                lst_ret.Add(motRS)
            End If

            geomObj = motLocatedObjects(row)
            ' Highlighting covers every located object, so the map can show objects that are not
            ' in the returned list.
            GeoMediaExtensionsNIS.GetMapView.HighlightedObjects.Add(geomObj)
        Next

        modUtilGM.NOReleaseComObject(spMonikerPoint)
        Return lst_ret
    End Function

    ''' <summary>
    ''' Locates the objects at the position and returns the first one of the featureclasses, or
    ''' Nothing when none is found. The located objects stay highlighted only when bHighlight is set.
    ''' </summary>
    Public Shared Function LocateSingleFeature(ByVal x As Double, ByVal y As Double, ByVal bHighlight As Boolean, Optional ByVal featureclasses() As String = Nothing) As GRecordset
        ' LocateFeatures has already highlighted every located object, so clearing afterwards is
        ' what removes them when bHighlight is False; the first element is whichever object the
        ' locate service listed first.
        Dim found As List(Of GRecordset) = LocateFeatures(x, y, featureclasses)
        If Not bHighlight Then GeoMediaExtensionsNIS.GetMapView.HighlightedObjects.Clear()
        If found.Count = 0 Then Return Nothing
        Return found(0)
    End Function

    ''' <summary>
    ''' Screen corners and centre numbered 1 to 5; 0 is not a member.
    ''' </summary>
    Public Enum FormPositions As Integer
        FP_UPPER_LEFT = 1
        FP_UPPER_RIGHT = 2
        FP_LOWER_LEFT = 3
        FP_LOWER_RIGHT = 4
        FP_CENTER = 5
    End Enum

    ''' <summary>
    ''' Layout matches the native point passed ByRef to GetCursorPos: two 32-bit Integers, X then Y.
    ''' </summary>
    Public Structure MSPOINT
        Dim X As Integer
        Dim Y As Integer
    End Structure
    ''' <summary>
    ''' Layout matches the native rectangle filled by GetWindowRect: left, top, right, bottom in
    ''' that order, where only the field order and 32-bit size matter, not the names.
    ''' </summary>
    Public Structure RectType
        Dim iLeft As Integer
        Dim iTop As Integer
        Dim iright As Integer
        Dim ibottom As Integer
    End Structure

End Class
