' Looks up rows in the TekOk tables for a GIS object. A GIS id from a trace, cable, section cable
' or point is first mapped through a link table (filtered on OpenNIS.gstrGIS_ID) to an object id,
' and that id is then used to query OpenNIS.TekOkAnleggsdeler for a name, a type id, a Morpost
' value or child rows. Each query opens a GRecordset with OpenNIS.CreateTableRS on
' OpenNIS.MapElConnection and reads the first row or loops over all rows, then releases the
' recordset through modUtilGM.NOFinalReleaseComObject at a ReleaseComObj label. Errors jump to
' GetError, which shows a message box, and the function returns whatever it had assigned so far,
' otherwise the default of its return type. Many methods reset the shared field mlNoCablesInTrace
' to 0; the trace lookup sets it to the number of linked rows and may show the mfrmSelectCable
' dialog.
Imports System.Linq
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports Gardeto.WinMap.Felles
Imports Gardeto.WinMap.Felles.GeoMediaExtensions

Imports Intergraph.GeoMedia.PClient
Imports Intergraph.GeoMedia.PPublic
Imports Intergraph.GeoMedia.PGraphics
Imports ACOMLib

Imports Microsoft.VisualBasic.CallType
Imports mapview3

Partial Public Class EnergyUtils

    ''' <summary>
    ''' The calls below read a GeoMedia recordset; OleDbExtensions.GetInteger reads OLE DB.
    ''' </summary>
    Private Shared Function GetInteger(ByVal rs As GRecordset, ByVal strField As String, Optional ByVal lDefault As Integer = 0) As Integer
        Return GeoMediaExtensions.GetInteger(rs, strField, lDefault)
    End Function


#Region "Values"

#End Region

#Region "Related spatial objects"
    '--------------------------------------------------------------------------------------
    '   Etc.
    '--------------------------------------------------------------------------------------

    <CLSCompliant(False)> Public Function GetTekOkObjectIdFromTraceId(ByVal lGIS_Id As Integer,
                                                                      Optional ByVal iSelect As Integer = 0) As Integer

        ' Maps a trace GIS id to a TekOk object id through OpenNIS.TraceLinkTekOkTableName. It
        ' returns -1 without querying when mfrmSelectCable is not set, and 0 when no link row
        ' exists. It returns the first linked id when there is exactly one row or iSelect is 1, 3
        ' or 4; otherwise the user picks from the dialog. lError records the last step reached so
        ' the error message shows where a failure happened.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset = Nothing
        Dim cCables As Collection = New Collection
        Dim i As Integer
        Dim rsOther As GRecordset

        'iSelect  0; Vanlig
        '         1; Alt
        '         2; Den Første eller bare den ene
        '         3; Alt minus det ene
        '         4; Bare det ene

        On Error GoTo GetError

        ' The picker form is needed for the multi-row case, so without it the method stops before
        ' querying and returns -1, which callers can tell apart from the 0 used for no link.
        If mfrmSelectCable Is Nothing Then
            GetTekOkObjectIdFromTraceId = -1
            GoTo ReleaseComObj
        End If

        ' Reset before the query so that a call finding no rows leaves the shared count at 0
        ' rather than the count from an earlier trace.
        mlNoCablesInTrace = 0

        ' The id is concatenated into the filter as a number; for example, lGIS_Id 1234 gives
        ' OpenNIS.gstrGIS_ID followed by " = 1234".
        strCriteria = OpenNIS.gstrGIS_ID & " = " & lGIS_Id
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TraceLinkTekOkTableName, strCriteria)

        lError = 5

        ' BOF and EOF both true means the recordset is empty; the method then returns 0 whatever
        ' iSelect is, because the branch on iSelect is empty.
        If rs.BOF = True And rs.EOF = True Then
            If iSelect = 0 Then

            End If
            GetTekOkObjectIdFromTraceId = 0
            GoTo ReleaseComObj
        End If

        lError = 10

        rs.MoveFirst()

        ' Collects every linked object id first, in recordset order, so the count is known before
        ' deciding whether to prompt; a value GetInteger cannot read is stored as its default 0.
        Do While Not rs.EOF
            cCables.Add(GetInteger(rs, OpenNIS.gstrObject_ID, 0))

            rs.MoveNext()
        Loop

        rs.Close()

        lError = 15

        ' Set from the number of link rows, not from the choice made; for example, three rows set
        ' it to 3 even when iSelect 1 then returns the first one.
        mlNoCablesInTrace = cCables.Count

        ' Collection indexes from 1, so cCables(1) is the first collected id. A single row, or
        ' iSelect 1, 3 or 4, returns that id without the dialog. With several rows, iSelect 0, 2
        ' or any other value goes to the picker.
        If cCables.Count = 1 Or iSelect = 1 Or iSelect = 3 Or iSelect = 4 Then

            lError = 18

            GetTekOkObjectIdFromTraceId = CInt(cCables(1))
        Else

            lError = 20

            ' Cleared so that entries from a previous call do not remain in the list.
            mfrmSelectCable.ClearListbox()

            ' For each candidate id, looks up its Komponentnavn in OpenNIS.TekOkAnleggsdeler to
            ' build the text shown in the list.
            For i = 1 To cCables.Count
                lError = 25

                Dim strTmp As String
                Dim strField As String = "Komponentnavn"

                lError = 26

                ' This filter uses the literal column name ID, while the Morpost lookups below
                ' filter on OpenNIS.gstrGeneralID.
                strCriteria = "ID=" & CStr(cCables.Item(i))

                lError = 27

                ' Releases the recordset from the previous pass before rsOther is reassigned, so
                ' each pass holds one rsOther at a time.
                modUtilGM.NOFinalReleaseComObject(rsOther)
                rsOther = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

                lError = 28

                ' No TekOk row for this id: the label starts empty and is replaced by the numeric
                ' id further down.
                If rsOther.EOF = True And rsOther.BOF = True Then
                    lError = 29

                    strTmp = ""
                Else

                    lError = 40

                    ' The field is read twice, once to test for content and once to keep it.
                    If GetString(rsOther, strField, "") <> "" Then
                        lError = 41

                        strTmp = GetString(rsOther, strField, "")
                        lError = 42

                    Else
                        strTmp = CStr(cCables.Item(i))

                        lError = 43

                    End If
                End If

                lError = 44

                ' Final fallback for the label. For example, id 57 whose Komponentnavn is a single
                ' space is listed as "57".
                If strTmp = "" Or strTmp = " " Then
                    lError = 45

                    strTmp = CStr(cCables.Item(i))
                End If

                lError = 30

                ' Each list entry pairs the display text with its object id.
                mfrmSelectCable.AddItem(strTmp, CInt(cCables.Item(i)))
            Next

            lError = 32

            ' The dialog is modal, so execution waits here until it closes; the id the form left
            ' in mlSelectedCableId then becomes the result.
            mfrmSelectCable.ShowDialog()

            GetTekOkObjectIdFromTraceId = mfrmSelectCable.mlSelectedCableId

            lError = 35
        End If

        lError = 36

' Common exit for the success, empty-result and error paths; both recordsets are released here.
ReleaseComObj:
        If rs IsNot Nothing Then
            modUtilGM.NOFinalReleaseComObject(rs)
        End If
        modUtilGM.NOFinalReleaseComObject(rsOther)
        Exit Function

GetError:
        ' The step number is appended directly to the error text; for example, a failure after
        ' lError = 27 shows the description immediately followed by 27.
        MsgBox(Err.Description & lError, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkObjectIdFromTraceId")
        GoTo ReleaseComObj

    End Function

    Public Function GetTekOkObjectIdFromCableId(ByVal lGIS_Id As Integer,
                                                Optional ByVal iSelect As Integer = 0) As Integer

        ' Same link lookup as the trace version but against OpenNIS.CableLinkTekOkTableName, and
        ' with no dialog. When several rows match, only the first row's object id is returned and
        ' mlNoCablesInTrace stays 0. iSelect does not change the result here. lError is a string,
        ' so an error message ends in " 1", " 2" or " 3".
        Dim lError As String = " 1", strCriteria As String
        Dim rs As GRecordset
        Dim lObjekt_ID As Integer

        'iSelect  0; Vanlig
        '         1; Alt
        '         2; Den Første eller bare den ene
        '         3; Alt minus det ene
        '         4; Bare det ene

        On Error GoTo GetError

        mlNoCablesInTrace = 0

        strCriteria = OpenNIS.gstrGIS_ID & " = " & lGIS_Id
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.CableLinkTekOkTableName, strCriteria)

        lError = " 2"

        If rs.BOF = True And rs.EOF = True Then
            If iSelect = 0 Then

            End If
            GetTekOkObjectIdFromCableId = 0
            GoTo ReleaseComObj
        End If

        lError = " 3"

        lObjekt_ID = GetInteger(rs, OpenNIS.gstrObject_ID, 0)
        GetTekOkObjectIdFromCableId = lObjekt_ID

        rs.Close()

        GoTo ReleaseComObj
' Reached only through an error; after the message it continues to the release code.
GetError:
        MsgBox(Err.Description & lError, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkObjectIdFromCableId")
        GoTo ReleaseComObj

' Runs on every path, both after success and after the error handler.
ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekOkMotherIdFromPointId(ByVal lGIS_Id As Integer, ByVal lTekOkID As Integer) As Integer

        ' Two-step lookup. The point's row in OpenNIS.PointLinkTekOkTableName gives a TekOk object
        ' id, and that object's Morpost in OpenNIS.TekOkAnleggsdeler is returned; either step
        ' finding no row gives 0. lTekOkID is ByVal and is overwritten before use, so the caller's
        ' value neither affects the result nor receives the id.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset

        On Error GoTo GetError

        mlNoCablesInTrace = 0

        strCriteria = OpenNIS.gstrGIS_ID & " = " & lGIS_Id
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.PointLinkTekOkTableName, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkMotherIdFromPointId = 0
        Else
            lTekOkID = GetInteger(rs, OpenNIS.gstrObject_ID, 0)
            rs.Close()
            ' The first recordset is released before rs is reused for the second query, because
            ' ReleaseComObj only releases whatever rs holds last.
            modUtilGM.NOFinalReleaseComObject(rs)

            ' The second query filters TekOkAnleggsdeler on OpenNIS.gstrGeneralID equal to the
            ' linked object id, not on the GIS id column.
            strCriteria = OpenNIS.gstrGeneralID & " = " & lTekOkID
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

            If rs.BOF = True And rs.EOF = True Then
                GetTekOkMotherIdFromPointId = 0
            Else
                ' When Morpost gives no readable value, GetInteger's default 0 is returned, the
                ' same result as when no row is found.
                GetTekOkMotherIdFromPointId = GetInteger(rs, "Morpost", 0)
                rs.Close()
            End If
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkMotherIdFromPointId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function
    Public Function GetTekOkMotherIdFromObjectId(ByVal lObjectId As Integer) As Integer

        ' No link table is involved: lObjectId is used directly as the TekOk id, so only the
        ' Morpost lookup runs; the result is 0 when no row matches.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset

        On Error GoTo GetError

        strCriteria = OpenNIS.gstrGeneralID & " = " & lObjectId
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkMotherIdFromObjectId = 0
        Else
            GetTekOkMotherIdFromObjectId = GetInteger(rs, "Morpost", 0)
            rs.Close()
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkMotherIdFromObjectId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function
    Public Function GetTekOkMotherIdFromCableId(ByVal lGIS_Id As Integer, ByVal lTekOkID As Integer) As Integer

        ' Same two-step Morpost lookup as the point version, with OpenNIS.CableLinkTekOkTableName
        ' as the link table; lTekOkID is likewise overwritten inside the method.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset

        On Error GoTo GetError

        mlNoCablesInTrace = 0

        strCriteria = OpenNIS.gstrGIS_ID & " = " & lGIS_Id
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.CableLinkTekOkTableName, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkMotherIdFromCableId = 0
        Else
            lTekOkID = GetInteger(rs, OpenNIS.gstrObject_ID, 0)
            rs.Close()
            modUtilGM.NOFinalReleaseComObject(rs)

            strCriteria = OpenNIS.gstrGeneralID & " = " & lTekOkID
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

            If rs.BOF = True And rs.EOF = True Then
                GetTekOkMotherIdFromCableId = 0
            Else
                GetTekOkMotherIdFromCableId = GetInteger(rs, "Morpost", 0)
                rs.Close()
            End If
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkMotherIdFromCableId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekOkMotherIdFromSectionCableId(ByVal lGIS_Id As Integer, ByVal lTekOkID As Integer) As Integer

        ' Same two-step Morpost lookup, using OpenNIS.SectionLinkTekOktableName as the link table.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset

        On Error GoTo GetError

        mlNoCablesInTrace = 0

        strCriteria = OpenNIS.gstrGIS_ID & " = " & lGIS_Id
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.SectionLinkTekOktableName, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkMotherIdFromSectionCableId = 0
        Else
            lTekOkID = GetInteger(rs, OpenNIS.gstrObject_ID, 0)
            rs.Close()
            modUtilGM.NOFinalReleaseComObject(rs)

            strCriteria = OpenNIS.gstrGeneralID & " = " & lTekOkID
            rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

            If rs.BOF = True And rs.EOF = True Then
                GetTekOkMotherIdFromSectionCableId = 0
            Else
                GetTekOkMotherIdFromSectionCableId = GetInteger(rs, "Morpost", 0)
                rs.Close()
            End If
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkMotherIdFromSectionCableId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekOkChildsFromMotherObjectId(ByVal lObjectId As Integer) As Collection

        ' Collects the ids of all TekOk rows whose MORPOST equals lObjectId, the reverse direction
        ' of the Morpost lookups above.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset
        Dim oCollection As New Collection

        On Error GoTo GetError

        ' The return value is set before the query. On error the caller still gets the collection
        ' with any ids added before the failure, and no matches give an empty collection rather
        ' than Nothing.
        GetTekOkChildsFromMotherObjectId = oCollection

        strCriteria = "MORPOST = " & lObjectId
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        Do While rs.EOF = False
            ' Each id is also used as its string key. Collection.Add raises an error on a
            ' duplicate key, which jumps to GetError and ends the loop.
            oCollection.Add(GetInteger(rs, OpenNIS.gstrGeneralID, 0), CStr(GetInteger(rs, OpenNIS.gstrGeneralID, 0)))

            ' Go to next record
            rs.MoveNext()

        Loop

        rs.Close()

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkChildsFromMotherObjectId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)
        ' Clearing the local variable does not affect the reference already stored as the
        ' function's return value.
        oCollection = Nothing

    End Function

    Public Function GetTekOkTypeFromCableId(ByVal lGIS_Id As Integer) As Integer

        ' Resolves the cable GIS id to an object id with GetTekOkObjectIdFromCableId, then reads
        ' AnleggsdeltyperID for that object. With no link the object id is 0, so the query filters
        ' on ID = 0.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset
        Dim lObjekt_ID As Integer

        On Error GoTo GetError

        mlNoCablesInTrace = 0

        ' This call also resets mlNoCablesInTrace and shows its own message box if it fails.
        lObjekt_ID = GetTekOkObjectIdFromCableId(lGIS_Id, 0)

        strCriteria = "ID = " & lObjekt_ID
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkTypeFromCableId = 0
        Else
            GetTekOkTypeFromCableId = GetInteger(rs, "AnleggsdeltyperID", 0)
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkTypeFromCableId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekOkTypeFromPointId(ByVal lGIS_Id As Integer) As Integer

        ' Same as the cable version, except the point GIS id is mapped with
        ' GetTekOkObjectIdFromPointId.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset
        Dim lObjekt_ID As Integer

        On Error GoTo GetError

        mlNoCablesInTrace = 0

        lObjekt_ID = GetTekOkObjectIdFromPointId(lGIS_Id, 0)

        strCriteria = "ID = " & lObjekt_ID
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkTypeFromPointId = 0
        Else

            If rs.BOF = True And rs.EOF = True Then
                GetTekOkTypeFromPointId = 0
            Else
                GetTekOkTypeFromPointId = GetInteger(rs, "AnleggsdeltyperID", 0)
            End If
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkTypeFromPointId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekOkTypeFromObjectId(ByVal Objekt_ID As Integer) As Integer

        ' Direct type lookup by object id; 0 means either no row or no readable AnleggsdeltyperID.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset

        On Error GoTo GetError

        strCriteria = "ID = " & Objekt_ID
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkTypeFromObjectId = 0
        Else
            GetTekOkTypeFromObjectId = GetInteger(rs, "AnleggsdeltyperID", 0)
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkTypeFromObjectId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekOkTypeAndNameFromObjectId(ByVal Objekt_ID As Integer, ByRef strName As String, ByRef strType As String) As Integer

        ' Returns the type id and fills both ByRef outputs: strName from Komponentnavn, and
        ' strType from GetTekOkAnleggsDeltype applied to that type id. When no row matches, the
        ' outputs keep the values the caller passed in.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset

        On Error GoTo GetError

        strCriteria = "ID = " & Objekt_ID
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkTypeAndNameFromObjectId = 0
        Else
            GetTekOkTypeAndNameFromObjectId = GetInteger(rs, "AnleggsdeltyperID", 0)
            strName = GetString(rs, "Komponentnavn", "")
            ' The function name is read here as the type id assigned two lines above, so that
            ' assignment must come first.
            strType = GetTekOkAnleggsDeltype(GetTekOkTypeAndNameFromObjectId)
        End If

        GoTo ReleaseComObj
GetError:
        ' The criteria string is added to the message to show which id failed; the caption names
        ' GetTekOkTypeFromObjectId.
        MsgBox(Err.Description & vbNewLine & strCriteria, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkTypeFromObjectId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekokBuildingFromTrafo(ByVal lObjectId As Integer, ByVal iType As Integer) As Integer

        ' Resolves the AnleggID of lObjectId with GetTekOkAnleggIdFromPostId, then returns the id
        ' of the first TekOk row in that anlegg whose AnleggsdeltyperID equals iType, or 0 when
        ' there is none.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset, lAnlegg As Integer

        On Error GoTo GetError
        lAnlegg = GetTekOkAnleggIdFromPostId(lObjectId)
        ' For example, anlegg 12 with iType 5 gives "AnleggID = 12 and AnleggsdeltyperID = 5";
        ' when several rows match, only the first row's id is returned.
        strCriteria = "AnleggID = " & lAnlegg & " and AnleggsdeltyperID = " & iType
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekokBuildingFromTrafo = 0
        Else
            GetTekokBuildingFromTrafo = GetInteger(rs, OpenNIS.gstrGeneralID, 0)
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NISNetCalcTek.clsEnergyUtils.GetTekokBuildingFromTrafo")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekokTrafoFromBuilding(ByVal lObjectId As Integer, ByVal iType As Integer) As Integer

        ' Same query as GetTekokBuildingFromTrafo, so which row is found depends only on the iType
        ' passed in; the error caption also names GetTekokBuildingFromTrafo.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset, lAnlegg As Integer

        On Error GoTo GetError

        lAnlegg = GetTekOkAnleggIdFromPostId(lObjectId)

        strCriteria = "AnleggID = " & lAnlegg & " and AnleggsdeltyperID = " & iType
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection, OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekokTrafoFromBuilding = 0
        Else
            GetTekokTrafoFromBuilding = GetInteger(rs, OpenNIS.gstrGeneralID, 0)
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NISNetCalcTek.clsEnergyUtils.GetTekokBuildingFromTrafo")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekOkNameFromSkareId(ByVal lGIS_Id As Integer) As String

        ' Maps the GIS id through GetTekOkObjectIdFromCableId and returns that object's
        ' Komponentnavn, or an empty string when no TekOk row matches.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset
        Dim lObjekt_ID As Integer

        On Error GoTo GetError

        lObjekt_ID = GetTekOkObjectIdFromCableId(lGIS_Id, 0)


        strCriteria = "ID = " & lObjekt_ID
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkNameFromSkareId = ""
        Else
            GetTekOkNameFromSkareId = GetString(rs, "Komponentnavn", "")
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkNameFromSkareId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekOkNameFromPointId(ByVal lGIS_Id As Integer) As String

        ' Same as GetTekOkNameFromSkareId, but the GIS id is mapped through
        ' GetTekOkObjectIdFromPointId.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset
        Dim lObjekt_ID As Integer

        On Error GoTo GetError

        lObjekt_ID = GetTekOkObjectIdFromPointId(lGIS_Id, 0)


        strCriteria = "ID = " & lObjekt_ID
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkNameFromPointId = ""
        Else
            GetTekOkNameFromPointId = GetString(rs, "Komponentnavn", "")
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkNameFromPointId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

    Public Function GetTekOkAnleggNameFromPointId(ByVal lGIS_Id As Integer) As String

        ' Chains two lookups: point GIS id to object id, then object id to anlegg name through
        ' GetTekOkAnleggNameFromPostId. On error the function reaches Exit Function without a
        ' Return, so the result is Nothing rather than an empty string.
        Dim lObjekt_ID As Integer


        On Error GoTo GetError

        lObjekt_ID = GetTekOkObjectIdFromPointId(lGIS_Id, 0)
        Return GetTekOkAnleggNameFromPostId(lObjekt_ID)
ReleaseComObj:
        Exit Function
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggNameFromPointId")
        GoTo ReleaseComObj
    End Function
    Public Function GetTekOkAnleggNameAndTypeFromPointId(ByVal lGIS_Id As Integer, ByRef AnleggType As String, ByRef lAnlegg_ID As Integer) As String
        ' Works through the anlegg id rather than the object id. The ByRef lAnlegg_ID is assigned
        ' before the type lookup, so the caller receives it even if that lookup fails. AnleggName
        ' is passed as the second argument and returned afterwards; it stays empty unless that
        ' call writes to it.
        Dim AnleggName As String = ""


        On Error GoTo GetError

        lAnlegg_ID = GetTekOkAnleggIdFromPointId(lGIS_Id)
        AnleggType = GetTekOkAnleggTypeFromAnleggId(lAnlegg_ID, AnleggName)
        Return AnleggName
ReleaseComObj:
        Exit Function
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggNameAndTypeFromPointId")
        GoTo ReleaseComObj

    End Function
    ''' <summary>
    ''' Same as the point version, with the anlegg id taken from GetTekOkAnleggIdFromCableId.
    ''' </summary>
    Public Function GetTekOkAnleggNameAndTypeFromCableId(ByVal lGIS_Id As Integer, ByRef AnleggType As String, ByRef lAnlegg_ID As Integer) As String
        Dim AnleggName As String = ""


        On Error GoTo GetError

        lAnlegg_ID = GetTekOkAnleggIdFromCableId(lGIS_Id)
        AnleggType = GetTekOkAnleggTypeFromAnleggId(lAnlegg_ID, AnleggName)
        Return AnleggName
ReleaseComObj:
        Exit Function
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggNameAndTypeFromCableId")
        GoTo ReleaseComObj

    End Function
    ''' <summary>
    ''' Same as the point version, with the anlegg id taken from GetTekOkAnleggIdFromTraceId.
    ''' </summary>
    Public Function GetTekOkAnleggNameAndTypeFromTraceId(ByVal lGIS_Id As Integer, ByRef AnleggType As String, ByRef lAnlegg_ID As Integer) As String
        Dim AnleggName As String = ""


        On Error GoTo GetError

        lAnlegg_ID = GetTekOkAnleggIdFromTraceId(lGIS_Id)
        AnleggType = GetTekOkAnleggTypeFromAnleggId(lAnlegg_ID, AnleggName)
        Return AnleggName
ReleaseComObj:
        Exit Function
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggNameAndTypeFromTraceId")
        GoTo ReleaseComObj

    End Function
    ''' <summary>
    ''' Same as the point version, with the anlegg id taken from GetTekOkAnleggIdFromSectionCableId.
    ''' </summary>
    Public Function GetTekOkAnleggNameAndTypeFromSectionCableId(ByVal lGIS_Id As Integer, ByRef AnleggType As String, ByRef lAnlegg_ID As Integer) As String
        Dim AnleggName As String = ""


        On Error GoTo GetError

        lAnlegg_ID = GetTekOkAnleggIdFromSectionCableId(lGIS_Id)
        AnleggType = GetTekOkAnleggTypeFromAnleggId(lAnlegg_ID, AnleggName)
        Return AnleggName
ReleaseComObj:
        Exit Function
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggNameAndTypeFromSectionCableId")
        GoTo ReleaseComObj

    End Function

    ''' <summary>
    ''' Cable counterpart of GetTekOkAnleggNameFromPointId; the object id comes from the first
    ''' matching cable link row.
    ''' </summary>
    Public Function GetTekOkAnleggNameFromCableId(ByVal lGIS_Id As Integer) As String

        Dim lObjekt_ID As Integer


        On Error GoTo GetError


        lObjekt_ID = GetTekOkObjectIdFromCableId(lGIS_Id, 0)
        Return GetTekOkAnleggNameFromPostId(lObjekt_ID)
ReleaseComObj:
        Exit Function
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggNameFromCableId")
        GoTo ReleaseComObj
    End Function
    ''' <summary>
    ''' Uses GetTekOkObjectIdFromTraceId with iSelect 0. A trace with several linked objects
    ''' therefore opens the selection dialog before the name is looked up, and a missing form passes
    ''' -1 on as the object id.
    ''' </summary>
    Public Function GetTekOkAnleggNameFromTraceId(ByVal lGIS_Id As Integer) As String

        Dim lObjekt_ID As Integer


        On Error GoTo GetError


        lObjekt_ID = GetTekOkObjectIdFromTraceId(lGIS_Id, 0)
        Return GetTekOkAnleggNameFromPostId(lObjekt_ID)
ReleaseComObj:
        Exit Function
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggNameFromTraceId")
        GoTo ReleaseComObj
    End Function
    ''' <summary>
    ''' Section counterpart; the object id comes from GetTekOkObjectIdFromSectionId with iSelect 0.
    ''' </summary>
    Public Function GetTekOkAnleggNameFromSectionCableId(ByVal lGIS_Id As Integer) As String

        Dim lObjekt_ID As Integer


        On Error GoTo GetError


        lObjekt_ID = GetTekOkObjectIdFromSectionId(lGIS_Id, 0)
        Return GetTekOkAnleggNameFromPostId(lObjekt_ID)
ReleaseComObj:
        Exit Function
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkAnleggNameFromSectionCableId")
        GoTo ReleaseComObj
    End Function


    Public Function GetTekOkNameFromObjectId(ByVal lObjectId As Integer) As String

        ' Direct name lookup by object id; returns an empty string when no row matches.
        Dim lError As Integer, strCriteria As String
        Dim rs As GRecordset

        On Error GoTo GetError

        strCriteria = "ID = " & lObjectId
        rs = OpenNIS.CreateTableRS(OpenNIS.MapElConnection(), OpenNIS.TekOkAnleggsdeler, strCriteria)

        lError = 5

        If rs.BOF = True And rs.EOF = True Then
            GetTekOkNameFromObjectId = ""
        Else
            GetTekOkNameFromObjectId = GetString(rs, "Komponentnavn", "")
        End If

        GoTo ReleaseComObj
GetError:
        MsgBox(Err.Description, vbOKOnly, "NoGMVisEgenskEnergi.clsEnergyUtils.GetTekOkNameFromObjectId")
        GoTo ReleaseComObj

ReleaseComObj:
        modUtilGM.NOFinalReleaseComObject(rs)

    End Function

#End Region

End Class
