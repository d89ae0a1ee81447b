' Jobs 7-8: clsOpenNIS opening the NIS base on the ADO connection, OpNisArchive.
Public Class OpenBaseTests

    <Fact>
    Public Sub OpenBaseOpensTheFileAndReusesTheOpenConnection()
        Dim h As New Host
        ' The copy gets an .mdb extension because Open_Base chooses the Jet OLEDB provider from
        ' that path.
        Dim mdb = IO.Path.ChangeExtension(h.DbFile, ".mdb")
        IO.File.Copy(h.DbFile, mdb)
        ' The connection starts as Nothing, so no earlier connection can be reused.
        Dim nis As New clsOpenNIS With {.ADO_Connection = Nothing}
        Using ui As New UiHelper
            Assert.Equal(0, nis.Open_Base(mdb, "fonts"))
            Assert.Empty(ui.Messages)
        End Using
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & mdb, nis.ConnectionString)
        ' The font path gets a trailing backslash.
        Assert.Equal("fonts\", nis.FontPath)
        Dim conn = nis.ADO_Connection
        ' A write through the connection shows it is open on the copied file.
        conn.Execute("INSERT INTO ANLEGG (ID) VALUES (7)")

        ' The same arguments, in any case, keep the open connection and its string.
        Assert.Equal(0, nis.Open_Base(mdb.ToUpper(), "FONTS\"))
        Assert.Same(conn, nis.ADO_Connection)
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & mdb, nis.ConnectionString)

        ' Another database is opened in place of the open one.
        Dim other = IO.Path.ChangeExtension(h.DbFile, ".2.mdb")
        IO.File.Copy(h.DbFile, other)
        ' A different file replaces the open connection, and the string now names it.
        Assert.Equal(0, nis.Open_Base(other, "fonts"))
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & other, nis.ADO_Connection.ConnectionString)

        ' Close_Base drops the editors; the ADO connection stays open.
        nis.mobjNisComponentEditor = New openNisComponentEditor
        ' Close_Base sets the component editor to Nothing, but the ADO connection stays open.
        nis.Close_Base()
        Assert.Null(nis.mobjNisComponentEditor)
        Assert.Equal(ADODB.ObjectStateEnum.adStateOpen, nis.ADO_Connection.State)
    End Sub

    <Fact>
    Public Sub OpenBaseShowsTheAdoErrorsForAMissingFileAndTriesAgain()
        Dim missing = IO.Path.Combine(IO.Path.GetTempPath(), "missing-" & Guid.NewGuid().ToString("N") & ".mdb")
        Dim nis As New clsOpenNIS With {.ADO_Connection = Nothing}
        Using ui As New UiHelper
            ' Each failed call returns -1 and shows one message, so the second attempt reports
            ' again instead of being skipped.
            Assert.Equal(-1, nis.Open_Base(missing, ""))
            Assert.Equal(-1, nis.Open_Base(missing, ""))
            Assert.Equal(2, ui.Messages.Count)
            Assert.StartsWith("clsOpenNIS.Open_ADO_Db: Feil ved åpning av databasen : Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & missing & vbNewLine & "Feil         : ", ui.Messages(1))
            ' A file DSN is named by its own keyword.
            nis.Open_Base(IO.Path.ChangeExtension(missing, ".dsn"), "")
            Assert.Equal("FILEDSN=" & IO.Path.ChangeExtension(missing, ".dsn"), nis.ConnectionString)
        End Using
        ' An empty font path stays empty and gets no backslash.
        Assert.Equal("", nis.FontPath)
    End Sub

    <Fact>
    Public Sub SetCableLengthStoresTheLengthRoundedToEven()
        Dim h As New Host
        h.Sql("INSERT INTO ANLEGGSDELER (ID, Antall) VALUES (5, 0), (6, 0)")
        Using ui As New UiHelper
            Dim nis As New clsOpenNIS
            ' A length of 12.5 is stored as 12, halfway rounded to the even value, and the other
            ' row keeps its 0.
            nis.mobjNisArchive().SetCableLength(h.Connection, 5, 12.5)
            Assert.Empty(ui.Messages)
        End Using
        Assert.Equal(12L, h.Sql("SELECT Antall FROM ANLEGGSDELER WHERE ID = 5"))
        Assert.Equal(0L, h.Sql("SELECT Antall FROM ANLEGGSDELER WHERE ID = 6"))
    End Sub
End Class
