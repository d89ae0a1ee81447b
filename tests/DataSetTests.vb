' Job 42: typed rows of the plan registry added, found by key, written to XML and read back.
Public Class DataSetTests

    ''' <summary>
    ''' Writes a typed DataSet with WriteXml, reads it into a new instance with ReadXml, and checks
    ''' that the parent row and its related child rows can still be reached by key.
    ''' </summary>
    <Fact>
    Public Sub ElbaseRowsAreFoundByKeyAfterXmlRoundTrip()
        Dim ds As New ElbaseDataSet
        ' AddPlanbaserRow takes the column values in order and returns the new row. Its ID is used
        ' again to find the same row in the copy.
        Dim plan = ds.Planbaser.AddPlanbaserRow("Plan 1", "Ny trafo", 3, "plan1.mdb", #5/1/2024#, #5/2/2024#, #5/3/2024#, "ola", "kari", "PC1")
        ds.PlanbaseHistorikk.AddPlanbaseHistorikkRow(plan, "Utsjekk", "kari", "PC1", "", #5/2/2024#)
        ds.Planstatus.AddPlanstatusRow(plan, "Under arbeid")
        Dim xml As New IO.StringWriter
        ds.WriteXml(xml)

        Dim back As New ElbaseDataSet
        back.ReadXml(New IO.StringReader(xml.ToString()))
        ' GetPlanbaseHistorikkRows and GetPlanstatusRows follow the relations from the found row,
        ' and Single fails unless exactly one child row came back.
        Dim found = back.Planbaser.FindByID(plan.ID)
        Assert.Equal("Plan 1", found.Plannavn)
        Assert.Equal(#5/3/2024#, found.DatoInnsjekk)
        Assert.Equal("Utsjekk", found.GetPlanbaseHistorikkRows().Single().Handling)
        Assert.Equal("Under arbeid", found.GetPlanstatusRows().Single().Status)
    End Sub

    <Fact>
    Public Sub PlanbaseRowsAreFoundByKeyAfterXmlSerializerRoundTrip()
        Dim ds As New PlanbaseDataSet
        Dim linje = ds.PlanLinje.NewPlanLinjeRow()
        linje.Komponentnavn = "Kabel 1"
        linje.Kartlengde = 12.5
        linje.Geometry = {1, 2, 3}
        ds.PlanLinje.AddPlanLinjeRow(linje)
        Dim punkt = ds.PlanKnutepunkt.NewPlanKnutepunktRow()
        punkt.Komponentnavn = "Trafo 1"
        ds.PlanKnutepunkt.AddPlanKnutepunktRow(punkt)
        ' The event's KildeID carries the line's ID. Finding the line through the event row shows
        ' that both keys and the link between them survived serialization.
        ds.PlanHendelser.AddPlanHendelserRow(5, "Ny", "PlanLinje", linje.ID, "Ok")
        Dim serializer As New Xml.Serialization.XmlSerializer(GetType(PlanbaseDataSet))
        Dim xml As New IO.StringWriter
        serializer.Serialize(xml, ds)

        Dim back = CType(serializer.Deserialize(New IO.StringReader(xml.ToString())), PlanbaseDataSet)
        Dim found = back.PlanLinje.FindByID(back.PlanHendelser.FindByID(5).KildeID)
        ' Assert.Equal compares the two byte arrays element by element, so the Geometry bytes must
        ' come back unchanged.
        Assert.Equal(New Byte() {1, 2, 3}, found.Geometry)
        Assert.Equal(12.5, found.Kartlengde)
        Assert.Equal("Trafo 1", back.PlanKnutepunkt.FindByID(punkt.ID).Komponentnavn)
    End Sub

    <Fact>
    Public Sub SecondRowWithTheSameKeyIsRefused()
        Dim ds As New PlanbaseDataSet
        ds.PlanHendelser.AddPlanHendelserRow(5, "Ny", "PlanLinje", 1, "Ok")
        ' Key 5 is already taken, so the second add must throw ConstraintException.
        Assert.Throws(Of Data.ConstraintException)(Sub() ds.PlanHendelser.AddPlanHendelserRow(5, "Endret", "PlanLinje", 1, "Ok"))
    End Sub
End Class
