Imports Intergraph.GeoMedia

' EnergyUtils writes (jobs 15-18): link rows saved and deleted, rows touched, the modification log.
Public Class EnergyUtilsWriteTests

    ''' <summary>
    ''' Each save writes a link row keyed by GIS_ID, and Row reads the named fields of that row
    ''' back, joined by spaces.
    ''' </summary>
    <Fact>
    Public Sub SavedLinkRowsAreReadBack()
        Dim h As New Host
        Dim eu As New EnergyUtils
        Dim c As PClient.Connection = h.Connection
        Using ui As New UiHelper
            Assert.True(eu.SavePointLink(c, 101, 501))
            Assert.True(eu.SaveTekokPointLinkEx2(c, 102, 7, 8, 502))
            Assert.True(eu.SaveTekokTextLinkEx2(c, 103, 7, 8, 503))
            eu.SaveCableLinkEx(c, 104, 504, 44)
            eu.SaveTekokContainerLinkEx(c, 105, 505)
            ' Arguments are GIS id, object id, CABLEID and IDSQL, read back in the order
            ' Objekt_ID, CABLEID, IDSQL.
            eu.SaveTraceLinkEx(c, 106, 506, 66, 106)
            ' 7 and 8 land in RB_PRMRY and RB_SCNDRY, 507 in Objekt_ID and 77 in CABLEID.
            Assert.True(eu.SaveTekokTraceLinkEx2(c, 107, 7, 8, 507, 77))
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal("501", Row(h, "NIS_TekOkPunkt_Link", 101, "Objekt_ID"))
        Assert.Equal("502 7 8", Row(h, "NIS_TekOkPunkt_Link", 102, "Objekt_ID, RB_PRMRY, RB_SCNDRY"))
        Assert.Equal("503 7 8", Row(h, "NIS_Tekst_Link", 103, "Objekt_ID, RB_PRMRY, RB_SCNDRY"))
        Assert.Equal("504 44", Row(h, "NIS_TekOkSkare_Link", 104, "Objekt_ID, IDSQL"))
        Assert.Equal("505", Row(h, "NIS_TekOkRor_Link", 105, "Objekt_ID"))
        Assert.Equal("506 66 106", Row(h, "NIS_TekOkTrase_Link", 106, "Objekt_ID, CABLEID, IDSQL"))
        Assert.Equal("507 7 8 77", Row(h, "NIS_TekOkTrase_Link", 107, "Objekt_ID, RB_PRMRY, RB_SCNDRY, CABLEID"))

        ' SaveCableType writes on the ADO connection that clsOpenNIS.Open_Base opened.
        gADOConn = Nothing
        ' gADOConn is cleared first so that Open_Base opens its own connection on the same
        ' database file, and it returns 0 here.
        Assert.Equal(0, New clsOpenNIS().Open_Base("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & h.DbFile, ""))
        h.Sql("INSERT INTO ANLEGGSDELER (ID, STED_NR, KAB_ID) VALUES (1, 40, 504), (2, 41, 505);
            INSERT INTO NDR_ADM_DATA VALUES (40, 'Sted A', 1), (41, 'Sted B', 1), (900, 'Annet', 1)")
        ' Cable 504 is KAB_ID of the part with STED_NR 40, so place 40 gets Type 9. Place 900 has
        ' no cable and keeps 1, giving "9 8 1".
        eu.SaveCableType(504, 9)
        eu.SaveCableType(505, 8)
        gADOConn.Close()
        Assert.Equal("9 8 1", h.Sql("SELECT group_concat(Type, ' ') FROM NDR_ADM_DATA"))
    End Sub

    ''' <summary>
    ''' The trigger aborts any insert with a negative GIS_ID. Both failing saves report the
    ''' trigger's text with "Lagrer linken", and the next save still commits.
    ''' </summary>
    <Fact>
    Public Sub FailedSaveIsRolledBackAndTheNextOneCommits()
        Dim h As New Host
        h.Sql("CREATE TRIGGER nei BEFORE INSERT ON NIS_TekOkSkare_Link WHEN NEW.GIS_ID < 0 BEGIN SELECT RAISE(ABORT, 'nei'); END")
        Dim eu As New EnergyUtils
        Using ui As New UiHelper
            Assert.False(eu.SaveTekokCableLinkEx2(h.Connection, -1, 7, 8, 501))
            ' SaveCableLinkEx returns nothing, so its failure shows only as a message.
            eu.SaveCableLinkEx(h.Connection, -2, 502, 0)
            Assert.Equal(2, ui.Messages.FindAll(Function(m) m.Contains("nei") And m.Contains("Lagrer linken")).Count)
        End Using
        Assert.True(eu.SaveTekokCableLinkEx2(h.Connection, 1, 7, 8, 503))
        ' Read on another connection: only committed rows show.
        Assert.Equal("1", "" & h.Sql("SELECT group_concat(GIS_ID) FROM NIS_TekOkSkare_Link"))
    End Sub

    ''' <summary>
    ''' The cable delete removes GIS id 7 from all four tables, and the trace delete removes 8 from
    ''' the trace table only. The prefixed "" lets an emptied table compare as an empty string.
    ''' </summary>
    <Fact>
    Public Sub DeletedLinkRowsAreGone()
        Dim h As New Host
        Dim tables() As String = {"NIS_TekOkTrase_Link", "NIS_TekOkSkare_Link", "NIS_TekOkSnitt_Link", "NIS_TekOkRor_Link"}
        For Each t As String In tables
            h.Sql("INSERT INTO " & t & " (GIS_ID, Objekt_ID) VALUES (7, 5), (8, 5)")
        Next
        Dim eu As New EnergyUtils
        Using ui As New UiHelper
            Assert.True(eu.DeleteCableLinkFromCableAndGisId(5, 7, 0))
            Assert.True(eu.DeleteTraceLink(5, 8))
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal({"", "8", "8", "8"}, Array.ConvertAll(tables, Function(t) "" & h.Sql("SELECT group_concat(GIS_ID) FROM " & t)))
    End Sub

    ''' <summary>
    ''' The trace table has no row here. The cable delete still returns True and clears the other
    ''' three tables.
    ''' </summary>
    <Fact>
    Public Sub CableLinkIsDeletedFromTheOtherTablesWhenOneHasNoRow()
        Dim h As New Host
        Dim tables() As String = {"NIS_TekOkSkare_Link", "NIS_TekOkSnitt_Link", "NIS_TekOkRor_Link"}
        For Each t As String In tables
            h.Sql("INSERT INTO " & t & " (GIS_ID, Objekt_ID) VALUES (7, 5)")
        Next
        Dim eu As New EnergyUtils
        Using ui As New UiHelper
            Assert.True(eu.DeleteCableLinkFromCableAndGisId(5, 7, 0))
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal({0L, 0L, 0L}, Array.ConvertAll(tables, Function(t) CLng(h.Sql("SELECT COUNT(*) FROM " & t))))
    End Sub

    <Fact>
    Public Sub DeleteWithoutLinkRowShowsMessageAndFails()
        Dim h As New Host
        Dim eu As New EnergyUtils
        Using ui As New UiHelper
            Assert.False(eu.DeleteTraceLink(5, 8))
            ' A delete with no link row returns False with exactly one message.
            Assert.Single(ui.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Ids with no row yet (99 and 23) touch nothing at first. Once rows 8 and 9 exist, the next
    ''' point and cable calls touch them as well, which shows as A8 and A9 in the log.
    ''' </summary>
    <Fact>
    Public Sub FakeUpdatesTouchRowsAndRetryAMissedOne()
        Dim h As New Host
        ' Touched is run first so that its triggers exist before any row is updated.
        h.Sql(Touched & "INSERT INTO ANLEGGSDELER (ID, KOMP_ID, KOMP_NAVN, KAB_ID, KAB_NAVN, STED_NR) VALUES (1, 11, 'Punkt', NULL, NULL, NULL), (2, NULL, NULL, 22, 'Kabel', 3); " &
              "INSERT INTO NDR_ADM_DATA VALUES (3, 'Sted', 1); INSERT INTO GNIS_Trase VALUES (4, 2, NULL)")
        Dim eu As New EnergyUtils
        Dim c As PClient.Connection = h.Connection
        Using ui As New UiHelper
            eu.FakePointUpdate(99, c)
            eu.FakeCableUpdate(23, c)
            h.Sql("INSERT INTO ANLEGGSDELER (ID, KOMP_ID, KOMP_NAVN, KAB_ID, KAB_NAVN) VALUES (8, 99, 'Ny', NULL, NULL), (9, NULL, NULL, 23, 'Ny')")
            eu.FakePointUpdate(11, c)
            eu.FakeCableUpdate(22, c)
            eu.FakeContainerUpdate(22, c)
            eu.FakeTraceUpdate(4, c)
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal("A8 A1 S3 A9 A2 S3 T4", h.Sql("SELECT group_concat(T, ' ') FROM Touched"))
        ' The touches leave every value as inserted, including the trace's second column 2.
        Assert.Equal("Punkt Kabel Sted 2", h.Sql("SELECT KOMP_NAVN || ' ' || (SELECT KAB_NAVN FROM ANLEGGSDELER WHERE ID = 2) || ' ' || (SELECT NAVN FROM NDR_ADM_DATA) || ' ' || (SELECT TYPE FROM GNIS_Trase) FROM ANLEGGSDELER WHERE ID = 1"))
    End Sub

    <Fact>
    Public Sub FailedCableTouchRollsBackThePlaceTouch()
        Dim h As New Host
        h.Sql(Touched & "INSERT INTO ANLEGGSDELER (ID, KAB_ID, KAB_NAVN, STED_NR) VALUES (2, 22, 'Kabel', 3); INSERT INTO NDR_ADM_DATA VALUES (3, 'Sted', 1); " &
              "CREATE TRIGGER nei BEFORE UPDATE ON ANLEGGSDELER BEGIN SELECT RAISE(ABORT, 'nei'); END")
        Dim eu As New EnergyUtils
        Using ui As New UiHelper
            eu.FakeCableUpdate(22, h.Connection)
            ' The trigger blocks the part update. The place update made earlier in the same call
            ' was rolled back, so no S3 from this call remains.
            Assert.Contains("nei", ui.Message)
            h.Sql("DROP TRIGGER nei")
            eu.FakeCableUpdate(22, h.Connection)
            ' The second call, with the trigger gone, adds no further message.
            Assert.Single(ui.Messages)
        End Using
        ' Read on another connection: only the second call's touches were committed.
        Assert.Equal("S3 A2", h.Sql("SELECT group_concat(T, ' ') FROM Touched"))
    End Sub

    <Fact>
    Public Sub ModificationLogOffAndOnAroundALoggedEdit()
        Dim h As New Host
        ' The alias rows name the actual log tables that the assertions below read.
        h.Sql("INSERT INTO GAliasTable VALUES ('GModifications', 'ModificationLog'), ('GModifiedTables', 'ModifiedTables')")
        Dim eu As New EnergyUtils
        Dim c As PClient.Connection = h.Connection
        Dim props As PClient.ExtendedPropertySet = c.Database.GetExtension("ExtendedPropertySet")
        Dim session As Integer
        Using ui As New UiHelper
            eu.DisableModificationLog(c)
            Assert.True(CBool(props.GetValue("DisableModificationLogging")))
            eu.FakePointUpdate___(5, c)
            ' The third argument 2 shows up as the Type of the second log row, while the call
            ' without it wrote Type 1.
            eu.FakePointUpdate___(6, c, 2)
            session = eu.GetSessionID(c)
            Assert.Equal("", ui.Message)
        End Using
        ' Logging is on again after the edits, although DisableModificationLog had turned it off.
        Assert.False(CBool(props.GetValue("DisableModificationLogging")))
        Assert.Equal(CInt(props.GetValue("SessionID")), session)
        Assert.Equal("ANLEGGSDELER ID", h.Sql("SELECT group_concat(TableName || ' ' || KeyField1) FROM ModifiedTables"))
        ' Both log rows refer to the single ModifiedTables row 1 and carry the session id read
        ' during the edits.
        Assert.Equal("1 5 1 " & session & ", 2 6 1 " & session,
                     h.Sql("SELECT group_concat(Type || ' ' || KeyValue1 || ' ' || ModifiedTableID || ' ' || SessionID, ', ') FROM ModificationLog"))
    End Sub

    <Fact>
    Public Sub AFailedLoggedEditTurnsTheLogBackOn()
        Dim h As New Host
        ' No GModifiedTables row, so the modified-tables table cannot be opened.
        h.Sql("INSERT INTO GAliasTable VALUES ('GModifications', 'ModificationLog')")
        Dim eu As New EnergyUtils
        Dim props As PClient.ExtendedPropertySet = h.Connection.Database.GetExtension("ExtendedPropertySet")
        Using ui As New UiHelper
            eu.FakePointUpdate___(5, h.Connection)
            ' Without the GModifiedTables alias the edit fails with a table-open message, yet
            ' logging is still left on.
            Assert.Contains("Feil ved åpning av tabell", ui.Message)
        End Using
        Assert.False(CBool(props.GetValue("DisableModificationLogging")))
    End Sub

    ' A table Touched that notes each row update of the component, place and trace tables.
    Private Const Touched As String = "CREATE TABLE Touched (T TEXT); " &
        "CREATE TRIGGER ta AFTER UPDATE ON ANLEGGSDELER BEGIN INSERT INTO Touched VALUES ('A' || NEW.ID); END; " &
        "CREATE TRIGGER ts AFTER UPDATE ON NDR_ADM_DATA BEGIN INSERT INTO Touched VALUES ('S' || NEW.STED_NR); END; " &
        "CREATE TRIGGER tt AFTER UPDATE ON GNIS_Trase BEGIN INSERT INTO Touched VALUES ('T' || NEW.ID); END; "

    ' The fields of the link row with this GIS id, joined by spaces.
    Private Shared Function Row(h As Host, table As String, gisId As Integer, fields As String) As String
        ' Each comma in the field list becomes an SQL concatenation with a space, so "a, b" reads
        ' as a || ' ' || b. gisId is passed as @p0.
        Return "" & h.Sql("SELECT " & fields.Replace(",", " || ' ' ||") & " FROM " & table & " WHERE GIS_ID = @p0", gisId)
    End Function
End Class
