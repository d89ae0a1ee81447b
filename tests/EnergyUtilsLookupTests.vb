''' <summary>
''' Checks the EnergyUtils lookups between map features and rows of the component register against
''' one seeded database: a substation installation with a building, a trafo under it and a cable.
''' Each test calls Seed, which fills the type, installation, catalog, part and link tables through
''' a new Host. Some tests then add rows of their own. EnergyUtils is never passed the Host, yet its
''' lookups return the seeded rows. Lookups run both ways, from GIS, SQL and Telemator ids to part
''' ids and from part ids back to GIS ids, names, types, installations and mother and child parts.
''' Every test asserts at the end that the UiHelper captured no message.
''' </summary>
Public Class EnergyUtilsLookupTests

    ' A substation "NS Sentrum" (Anlegg 5) with building 100, trafo 101 under it and cable 102;
    ' point 1 -> 100, point 11 -> 101, cable 2, trace 3, section 4 and container 6 -> 102.
    Private Shared Function Seed() As Host
        Dim h As New Host
        ' The doubled quotes in 'T''1' and 'P''1' store T'1 and P'1, so the later lookups by these
        ' names exercise quoting. Parts 100 and 101 use catalog 7, part 100 carries Postnr 900 and
        ' Antall 3, and 101 and 102 have Morpost 100.
        h.Sql("INSERT INTO ANLEGGSTYPER VALUES (1, 'Nettstasjon'), (2, 'Kabelanlegg');
            INSERT INTO ANLEGGSDELTYPER VALUES (21, 'Bygning', 1), (22, 'Trafo', 1), (14, 'Jordkabel', 2);
            INSERT INTO ANLEGG (ID, Anlegg, AnleggstyperID) VALUES (5, 'NS Sentrum', 1);
            INSERT INTO KATALOGER (ID, t1, KatalogerID) VALUES (7, 'Betong', 4);
            INSERT INTO ANLEGGSDELER (ID, Komponentnavn, AnleggsdeltyperID, AnleggID, Morpost, KatalogerID, Postnr, Antall) VALUES
                (100, 'Bygg A', 21, 5, 0, 7, 900, 3), (101, 'T''1', 22, 5, 100, 7, NULL, NULL), (102, 'K1', 14, 5, 100, NULL, NULL, NULL);
            INSERT INTO NIS_TekOkPunkt_Link (GIS_ID, Objekt_ID, Telemator_ID, IDSQL) VALUES (1, 100, 'P''1', 77), (11, 101, NULL, NULL);
            INSERT INTO NIS_TekOkSkare_Link (GIS_ID, Objekt_ID, Telemator_ID, IDSQL) VALUES (2, 102, 'K-1', 88);
            INSERT INTO NIS_TekOkTrase_Link (GIS_ID, Objekt_ID) VALUES (3, 102);
            INSERT INTO NIS_TekOkSnitt_Link (GIS_ID, Objekt_ID) VALUES (4, 102);
            INSERT INTO NIS_TekOkRor_Link (GIS_ID, Objekt_ID, Ror_ID, GIS_Type) VALUES (2, 102, 6, 2);
            INSERT INTO GNIS_Ror (ID, Objekt_ID) VALUES (6, 102);")
        Return h
    End Function

    <Fact>
    Public Sub GisFeaturesLeadToRegisterObjects()
        Seed()
        Dim eu As New EnergyUtils With {.SelectCableForm = New frmSelectCable}
        Using ui As New UiHelper
            ' Each lookup goes through the matching link table to the Objekt_ID seeded for that
            ' GIS id.
            Assert.Equal(100, eu.GetObjectIdFromPointId(1, 0))
            Assert.Equal(102, eu.GetObjectIdFromCableId(2, 0))
            Assert.Equal(102, eu.GetObjectIdFromSectionId(4, 0))
            Assert.Equal(102, eu.GetObjectIdFromTraceId(3, 0))
            Assert.Equal(102, eu.GetTekOkObjectIdFromContainerId(6))
            Assert.Equal(102, eu.GetContainerIdFromGISId(6))
            ' 77 is the IDSQL of point link 1, giving 100, and 88 that of cable link 2, giving
            ' 102.
            Assert.Equal(100, eu.GetObjectIdFromSqlId(77))
            Assert.Equal(102, eu.GetCableIdFromSqlId(88))
            Assert.Equal(100, eu.GetPointObjectIdFromTelematorId("P'1"))
            Assert.Equal(102, eu.GetCableObjectIdFromTelematorId("K-1"))
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub RegisterObjectsLeadToGisFeatures()
        Dim h = Seed()
        h.Sql("INSERT INTO NIS_TekOkTrase_Link (GIS_ID, Objekt_ID) VALUES (13, 102)")
        Dim eu As New EnergyUtils
        ' traces starts with a stale entry. After the All call it holds only 3 and 13, so the call
        ' empties it before filling it.
        Dim traces As New Collection From {"stale"}
        Using ui As New UiHelper
            Assert.Equal(1, eu.GetPointIdFromObjectId(100))
            Assert.Equal(2, eu.GetCableIdFromObjectId(102))
            Assert.Equal(3, eu.GetTraceCableIdFromObjectId(102))
            ' With two trace links for 102, the single-result lookups give 3, the first one
            ' seeded.
            Assert.Equal(3, eu.GetTraceIdFromObjectId(102))
            Assert.Equal(2, eu.GetTraceIdFromObjectIdAll(102, traces))
            Assert.Equal({3, 13}, traces.Cast(Of Integer))
            Dim traceIds As String = "", pointIds As String = "", cableIds As String = ""
            ' These functions take a comma-separated list of part ids, fill the ByRef string with
            ' the matching GIS ids joined by commas, and return the count. Part 100 has point 1,
            ' part 102 has cable 2 and traces 3 and 13, and point 11 belongs to 101, which is not
            ' in the list.
            Assert.Equal({2, 1, 1}, {eu.GetAllTraceIdFromTekOkObjectID(traceIds, "100,102"), eu.GetAllPointIdFromTekOkObjectID(pointIds, "100,102"),
                                     eu.GetAllCableIdFromTekOkObjectID(cableIds, "100,102")})
            Assert.Equal({"3,13", "1", "2"}, {traceIds, pointIds, cableIds})
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub NamesTypesAndInstallationsOfRegisterObjects()
        Seed()
        Dim eu As New EnergyUtils With {.SelectCableForm = New frmSelectCable}
        Dim name As String = "", type As String = "", anleggId As Integer, typeId As Integer
        Using ui As New UiHelper
            Assert.Equal("Bygg A", eu.GetTekOkNameFromPointId(1))
            Assert.Equal("K1", eu.GetTekOkNameFromSkareId(2))
            Assert.Equal("K1", eu.GetTekOkNameFromSectionCableId(4))
            Assert.Equal("K1", eu.GetTekOkNameFromTraceId(3))
            Assert.Equal(21, eu.GetTekOkTypeFromPointId(1))
            Assert.Equal(14, eu.GetTekOkTypeFromCableId(2))
            ' Returns the part type id 22 and fills name from the part and type from
            ' ANLEGGSDELTYPER.
            Assert.Equal(22, eu.GetTekOkTypeAndNameFromObjectId(101, name, type))
            Assert.Equal({"T'1", "Trafo"}, {name, type})
            Assert.Equal("NS Sentrum", eu.GetTekOkAnleggNameFromTraceId(3))
            ' Cable 2 leads to part 102, then installation 5, whose type 1 is Nettstasjon. The
            ' installation id comes back through anleggId.
            Assert.Equal("NS Sentrum", eu.GetTekOkAnleggNameAndTypeFromCableId(2, type, anleggId))
            Assert.Equal({"Nettstasjon", "5"}, {type, CStr(anleggId)})
            Assert.Equal("NS Sentrum", eu.GetTekOkAnleggNameAndTypeFromSectionCableId(4, type, anleggId))
            Assert.Equal(5, eu.GetTekOkAnleggIdFromPointId(11))
            ' Postnr 900 belongs to part 100, whose AnleggID is 5.
            Assert.Equal(5, eu.GetTekOkAnleggsIDFromPostId(900))
            Assert.Equal(5, eu.GetTekOkAnleggsIDFromObjectId(101))
            Assert.Equal("Nettstasjon", eu.GetTekOkAnleggTypeFromAnleggId2(5, typeId, name))
            Assert.Equal({"1", "NS Sentrum"}, {CStr(typeId), name})
            Assert.True(eu.GetTekOkAnleggDataFromObjectId(102, anleggId, typeId, name, type))
            Assert.Equal({"5", "1", "NS Sentrum", "Nettstasjon"}, {CStr(anleggId), CStr(typeId), name, type})
            Assert.Equal(1, eu.GetTekOkAnleggTypeIdFromAnleggTypeName("Nettstasjon"))
            ' Type 22 belongs to installation type 1, so the name is the installation type name, a
            ' dot, then the part type name.
            Assert.Equal("Nettstasjon.Trafo", eu.GetPointTypeName(22))
            Assert.Equal({"linje", "punkt"}, {eu.SjekkTekOkObjektType(102), eu.SjekkTekOkObjektType(101)})
            Assert.Equal(101, eu.GetTekOkIdFromName(22, "T'1"))
            ' 3 is the Antall of part 100.
            Assert.Equal(3, eu.GetTekOkCountFromObjectId(100))
            ' 2 is the installation type of part type 14, although part 102 itself sits in
            ' installation 5 of type 1.
            Assert.Equal(2, eu.GetTekokLegalAnleggTypeFromObjectId(102))
            Dim postIds As String = "", catalogPostIds As String = "", allPostIds As String = ""
            ' Installation 5 has parts 100, 101 and 102, and catalog 7 is used by 100 and 101. The
            ' All variant takes the installation id as a string.
            Assert.Equal({3, 2, 3}, {eu.GetTekOkPostIDFromAnleggsID(5, postIds), eu.GetTekOkPostIDFromKatalogID(7, catalogPostIds),
                                     eu.GetTekOkPostIDFromAnleggsIDAll("5", allPostIds)})
            Assert.Equal({"100,101,102", "100,101", "100,101,102"}, {postIds, catalogPostIds, allPostIds})
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub MotherChildAndBuildingTrafo()
        Dim h = Seed()
        h.Sql("INSERT INTO ANLEGGSDELER (ID, OVER_ID, OBJ_TYPE, KOMP_ID, KOMP_NAVN) VALUES
            (200, 100, 62, 200, 'Bardun 1'), (201, 100, 63, 201, 'Bardun 2'), (202, 100, 10, 202, '3')")
        Dim eu As New EnergyUtils
        Dim building, trafo As Integer
        Dim bardunes As New Collection, types As New Collection, names As New Collection
        Using ui As New UiHelper
            Assert.Equal(100, eu.GetTekOkMotherIdFromPointId(11, 0))
            Assert.Equal(100, eu.GetTekOkMotherIdFromSectionCableId(4, 0))
            Assert.Equal(100, eu.GetTekOkMotherIdFromObjectId(102))
            ' The children come from Morpost 100. Rows 200 to 202 hang under 100 only through
            ' OVER_ID and are not among them.
            Assert.Equal({101, 102}, eu.GetTekOkChildsFromMotherObjectId(100).Cast(Of Integer))
            ' Trafo 101's mother 100 has the given building type 21.
            Assert.Equal(100, eu.GetTekokBuildingFromTrafo(101, 21))
            Assert.Equal(101, eu.GetTekokTrafoFromBuilding(100, 22))
            Assert.True(eu.IsTekokBuilding(100, building, trafo))
            Assert.Equal({21, 22}, {building, trafo})
            ' building is reset so that the next call must fill it again by itself.
            building = 0
            Assert.True(eu.IsTekokTrafo(101, building, trafo))
            Assert.Equal({21, 22}, {building, trafo})
            Assert.Equal({True, False}, {eu.IsTekokCable(102), eu.IsTekokCable(101)})
            Assert.Equal({True, False}, {eu.TekokObjectIsPoint(101), eu.TekokObjectIsPoint(102)})
            ' GetBardunes fills the three collections in step. Row 202, with type 10, is left out.
            eu.GetBardunes(100, bardunes, types, names)
            Assert.Equal({200, 201}, bardunes.Cast(Of Integer))
            Assert.Equal({62, 63}, types.Cast(Of Integer))
            Assert.Equal({"Bardun 1", "Bardun 2"}, names.Cast(Of String))
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub CatalogRowsAreMadeOnceOnDemand()
        Dim h = Seed()
        Dim eu As New EnergyUtils
        Dim value As String = ""
        Using ui As New UiHelper
            Dim unknown = eu.GetTekOkUnknownCatalogID()
            Dim consumer = eu.GetTekOkConsumerCatalogID()
            Dim anlegg = eu.GetTekOkMapMadeAnlegg()
            ' New EnergyUtils instances return the same ids, and the counts below find exactly one
            ' row each, so a second request finds the row instead of making another.
            Assert.Equal({unknown, consumer, anlegg}, {New EnergyUtils().GetTekOkUnknownCatalogID(), eu.GetTekOkConsumerCatalogID(), New EnergyUtils().GetTekOkMapMadeAnlegg()})
            Assert.Equal(1L, h.Sql("SELECT COUNT(*) FROM KATALOGER WHERE t1 = 'Ukjent' AND AnleggsdeltyperID = 61 AND ID = @p0", unknown))
            Assert.Equal(1L, h.Sql("SELECT COUNT(*) FROM KATALOGER WHERE t1 = 'SLUTTBRUKER' AND AnleggsdeltyperID = 61 AND ID = @p0", consumer))
            Assert.Equal(1L, h.Sql("SELECT COUNT(*) FROM ANLEGG WHERE Anlegg = 'Overført fra kart' AND AnleggstyperID = 11 AND ID = @p0", anlegg))
            ' Part 100's catalog 7 has KatalogerID 4. It is returned both as the result and as the
            ' ByRef string.
            Assert.Equal(4, eu.GetTekOkCatalogValue(100, value))
            Assert.Equal("4", value)
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub IdsWithoutLinkOrRegisterRowGiveTheDocumentedEmptyValues()
        Dim h = Seed()
        h.Sql("INSERT INTO ANLEGGSDELER (ID, AnleggID) VALUES (300, 55)")
        Dim eu As New EnergyUtils
        Dim anleggId, typeId As Integer, name As String = "x", type As String = "x"
        Using ui As New UiHelper
            ' No link row has GIS id 999, so each of these gives 0.
            Assert.Equal({0, 0, 0, 0}, {eu.GetTekOkObjectIdFromPointId(999), eu.GetTekOkObjectIdFromCableId(999),
                                        eu.GetTekOkObjectIdFromSectionId(999), eu.GetTekOkObjectIdFromContainerId(999)})
            ' The SQL id lookups give -1 for a miss instead of 0.
            Assert.Equal({-1, -1}, {eu.GetObjectIdFromSqlId(999), eu.GetCableIdFromSqlId(999)})
            Assert.Equal({0, 0}, {eu.GetPointObjectIdFromTelematorId("x"), eu.GetContainerIdFromGISId(999)})
            Assert.Equal({0, 0, 0}, {eu.GetPointIdFromTekOkObjectId(999), eu.GetTraceIdFromTekOkObjectId(999), eu.GetAllPointIdFromTekOkObjectID("", "")})
            Assert.Equal({0, 0}, {eu.GetTekOkTypeFromCableId(999), eu.GetTekOkMotherIdFromPointId(999, 0)})
            ' Part 300 points to installation 55, which has no row, so its installation name is
            ' empty.
            Assert.Equal({"", "", ""}, {eu.GetTekOkNameFromObjectId(999), eu.SjekkTekOkObjektType(999), eu.GetTekOkAnleggNameFromPostId(300)})
            Assert.Null(eu.GetPointTypeName(999))
            ' A part whose installation is missing: False, with the installation id already given.
            Assert.False(eu.GetTekOkAnleggDataFromObjectId(300, anleggId, typeId, name, type))
            ' name is cleared to empty while type keeps the "x" it came in with.
            Assert.Equal({"55", "", "x"}, {CStr(anleggId), name, type})
            ' A type given skips the lookup; neither id nor type gives False.
            Assert.Equal({True, False}, {eu.IsTekokCable(999, 17), eu.IsTekokCable(0)})
            Assert.Equal("", ui.Message)
        End Using
    End Sub
End Class
