''' <summary>
''' Tests how EnergyUtils narrows a trace, a container or a collection of cables down to one cable
''' object id, using the rows from Seed. When several cables match and SelectCableForm is set, the
''' form titled Title is shown, and Pick, run by UiHelper, records the list items joined by "|" and
''' then chooses one. The trace and container lists show the component name, or the bare id where
''' the name is blank, and container 6 lists 102 and 103 but not 104; the collection list shows each
''' id with its cable name. Without a form, a trace with several cables gives -1 and a collection
''' gives 0. A trace with one cable, or a second argument of 1, returns 102 without showing the
''' form, and an unknown trace gives 0 and sets mlNoCablesInTrace to 0.
''' </summary>
Public Class SelectCableTests

    Private Const Title As String = "Velg en kabel fra trase med flere kabler"

    ' Cables 102 "K1" (cable name "Kabel 1") and 103 (blank names) share trace 3 and container 6;
    ' trace 8 has 102 only.
    Private Shared Function Seed() As Host
        Dim h As New Host
        h.Sql("INSERT INTO ANLEGGSDELER (ID, Komponentnavn, KAB_ID, KAB_NAVN) VALUES (102, 'K1', 102, 'Kabel 1'), (103, ' ', 103, NULL);
            INSERT INTO NIS_TekOkTrase_Link (GIS_ID, Objekt_ID) VALUES (3, 102), (3, 103), (8, 102);
            INSERT INTO NIS_TekOkRor_Link (Objekt_ID, Ror_ID, GIS_Type) VALUES (102, 6, 2), (103, 6, 2), (104, 6, 1);")
        Return h
    End Function

    ''' <summary>Notes the listed texts, picks the item at index in the form's own list and clicks OK.</summary>
    Private Shared Sub Pick(f As Form, index As Integer, listed As List(Of String))
        Dim list = CType(f.Controls("lstCables"), ListBox)
        listed.Add(String.Join("|", list.Items.Cast(Of Object)))
        list.SelectedIndex = index
        f.Controls.OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
    End Sub

    <Fact>
    Public Sub TheUserPicksOneOfSeveralCablesInTheForm()
        Seed()
        Dim eu As New EnergyUtils With {.SelectCableForm = New frmSelectCable}
        Dim listed As New List(Of String)
        Using ui As New UiHelper
            ui.OnForm(Title, Sub(f) Pick(f, 1, listed))
            Assert.Equal(103, eu.GetTekOkObjectIdFromTraceId(3))
            Assert.Equal(2, eu.mlNoCablesInTrace)
            ui.OnForm(Title, Sub(f) Pick(f, 0, listed))
            Assert.Equal(102, eu.GetTekOkObjectIdFromContainerId(6))
            ui.OnForm(Title, Sub(f) Pick(f, 1, listed))
            Assert.Equal(103, eu.GetCableFromCollection(New Collection From {102, 103}))
            Assert.Equal("", ui.Message)
        End Using
        Assert.Equal({"K1|103", "K1|103", "102  Kabel 1|103  "}, listed)
    End Sub

    <Fact>
    Public Sub NoFormOneCableOrASelectModeGiveTheLinkWithoutTheForm()
        Seed()
        Dim eu As New EnergyUtils
        Dim shown As Boolean
        Using ui As New UiHelper
            Assert.Equal(-1, eu.GetTekOkObjectIdFromTraceId(3))
            Assert.Equal(0, eu.GetCableFromCollection(New Collection From {102, 103}))
            eu.SelectCableForm = New frmSelectCable
            ui.OnForm(Title, Sub(f)
                                 shown = True
                                 f.Hide()
                             End Sub)
            Assert.Equal(102, eu.GetTekOkObjectIdFromTraceId(8))
            Assert.Equal(102, eu.GetTekOkObjectIdFromTraceId(3, 1))
            Assert.Equal(2, eu.mlNoCablesInTrace)
            Assert.Equal(0, eu.GetTekOkObjectIdFromTraceId(999))
            Assert.Equal(0, eu.mlNoCablesInTrace)
            Assert.False(shown)
            Assert.Equal("", ui.Message)
        End Using
    End Sub
End Class
