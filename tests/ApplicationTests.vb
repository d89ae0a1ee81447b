Imports Intergraph.GeoMedia

''' <summary>
''' Every test builds a fresh Host, and the extension helpers are called without any application
''' argument. They find the application through shared state: clearing
''' Gardeto.WinMap.Felles.gobjGeoApp makes the document accessors return Nothing.
''' </summary>
Public Class ApplicationTests

    <Fact>
    Public Sub OnOffCommandSwapsToolbarButtonsAndMenuItems()
        ' HostWithCommands registers 501 as the ON command, 502 as the OFF command and 503 as an
        ' unrelated command, so every expected string below is one of those IDs swapped for its
        ' partner.
        Dim h = HostWithCommands()
        Dim bar = h.App.ToolBars.Add("WinMap")
        bar.ToolBarButtons.Add(501) : bar.ToolBarButtons.Add(503)
        Dim menu = h.App.MenuBars.Add("Verktøy")
        ' The menu item arguments are text, command ID, level and flag, the same order Items
        ' prints them, so the expected strings show that a swap keeps level 2 and flag 4 and
        ' changes only the text and ID.
        menu.MenuItems.Add("Annet", 503, 1, 0) : menu.MenuItems.Add("Merking på", 501, 2, 4)

        Dim cmd As New OnOffCommand("WinMap.MerkPaa", "WinMap.MerkAv")
        ' Turning the command on replaces the 501 button with 502 and gives the matching menu item
        ' the OFF command's caption and ID, while 503 stays as it was; the menu is expected to
        ' update exactly once.
        cmd.Value = True
        Assert.Equal("502 503", Buttons(bar))
        Assert.Equal("Annet 503 1 0|Merking av 502 2 4", Items(menu))
        Assert.Equal(1, menu.UpdateCount)
        ' Turning it off reverses both swaps and restores the ON caption.
        cmd.Value = False
        Assert.Equal("501 503", Buttons(bar))
        Assert.Equal("Annet 503 1 0|Merking på 501 2 4", Items(menu))
    End Sub

    <Fact>
    Public Sub OnOffCommandLeavesBuiltInAndHiddenToolbarsAndKeepsALastButtonLast()
        Dim h = HostWithCommands()
        ' The second argument marks this bar as built in, and the third hides the next one. The
        ' expected results show that only the visible, non-built-in bar is changed.
        Dim builtIn = h.App.ToolBars.Add("GeoMedia", True)
        Dim hidden = h.App.ToolBars.Add("Skjult", False, False)
        Dim bar = h.App.ToolBars.Add("WinMap")
        For Each t In {builtIn, hidden, bar}
            t.ToolBarButtons.Add(503) : t.ToolBarButtons.Add(501)
        Next
        ' Both ProgIDs are given in different case from their registration and still resolve. The
        ' third constructor argument applies the on state at once, so no Value assignment is
        ' needed.
        Dim cmd As New OnOffCommand("winmap.merkpaa", "WINMAP.MERKAV", True)
        ' 501 was added after 503, so the swapped button must stay in the last position.
        Assert.Equal("503 502", Buttons(bar))
        Assert.Equal("503 501", Buttons(builtIn))
        Assert.Equal("503 501", Buttons(hidden))
    End Sub

    <Fact>
    Public Sub CommandIdProgIdAndAccelerator()
        Dim h = HostWithCommands()
        Dim id As Integer, text As String = Nothing
        ' The lookup ignores case and fills both ByRef outputs with the command's ID and caption.
        GetCommandID("winmap.merkav", id, text)
        Assert.Equal((502, "Merking av"), (id, text))
        Assert.Equal("WinMap.MerkPaa", GetCommandProgID(501))
        ' GetKeyCode("F11") gives 122, the Windows key code for F11. The accelerator is stored
        ' under the OFF command's ID 502 with the modifier value that GetKeyModifier produces for
        ' these three flags.
        SetAccelerator("WinMap.MerkAv", GetKeyCode("F11"), False, True, True)
        Dim a = h.App.Accelerators(1)
        Assert.Equal((1, 502, 27S, 122), (h.App.Accelerators.Count, a.CommandID, a.Modifier, a.Key))
    End Sub

    <Fact>
    Public Sub UnknownCommandsAndKnownKeysAddNoAccelerator()
        Dim h = HostWithCommands()
        Dim id As Integer, text As String = Nothing
        ' An unknown ProgID gives -1 and an empty string rather than an error.
        GetCommandID("WinMap.Ukjent", id, text)
        Assert.Equal((-1, ""), (id, text))
        Assert.Equal("(unknown)", GetCommandProgID(999))
        SetAccelerator("WinMap.Ukjent", Keys.F11, False, False, False)
        ' This pre-registers F12 for command 501 with a single modifier, so that the next
        ' SetAccelerator finds a match.
        h.App.Accelerators.Add(501, GetKeyModifier(True, False, False), GetKeyCode("f12"))
        ' The same command and key with other modifiers counts as present.
        SetAccelerator("WinMap.MerkPaa", Keys.F12, True, True, True)
        ' The count stays at 1: the unknown command added nothing, and the existing 501/F12 entry
        ' keeps its modifier 7 instead of taking the new one.
        Assert.Equal(1, h.App.Accelerators.Count)
        ' GetKeyCode also maps a single letter to its character code, for example 65 for "A".
        Assert.Equal((7S, 123, 65, 31S), (h.App.Accelerators(1).Modifier, h.App.Accelerators(1).Key, GetKeyCode("A"), GetKeyModifier(True, True, True)))
    End Sub

    <Fact>
    Public Sub AfterATableChangesTheLegendEntriesShowingItReload()
        Dim h As New Host
        ' There is one legend entry per table, and both tables are empty at this point.
        Dim knut = h.ShowInLegend("GNIS_Knutepunkt"), trase = h.ShowInLegend("GNIS_Trase")
        h.Sql("INSERT INTO GNIS_Knutepunkt (Navn, Geometry) VALUES ('K1', 'POINT(100 200 0)')")
        h.Sql("INSERT INTO GNIS_Trase (Geometry) VALUES ('POLYLINE(0 0 0, 10 0 0)')")
        Using ui As New UiHelper
            ' UiHelper captures any message the refresh would show, and none is expected.
            GeoMediaExtensionsNIS.RefreshLegendByTable(GeoMediaExtensionsNIS.GetActiveLegend(), "GNIS_Knutepunkt")
            Assert.Equal("", ui.Message)
        End Using
        ' Only the matching entry reloaded: Trase also got a row but still counts 0.
        Assert.Equal((1, 0), (Rows(knut), Rows(trase)))
        ' The legend is fitted to what it now shows: the one point.
        Assert.Equal((99.5, 200.5), (ViewRange(h)(0), ViewRange(h)(3)))

        ' The queries of the "Features" folder showing the table reopen and tell their views.
        Dim pipe As PClient.OriginatingPipe = Nothing
        ' The pipe's output recordset becomes the query's recordset, and the final assertion
        ' checks that the refresh requeries through this same pipe rather than a new one.
        h.Connection.CreateOriginatingPipe(pipe)
        pipe.Table = "GNIS_Trase"
        Dim query As New PDBPipe.Query With {.Name = "Traséer", .Recordset = pipe.OutputRecordset}
        h.App.Document.QueryFolder().QuerySubFolders().Add("Features").Queries().Append(query)
        Dim told As Integer = 0
        ' This counts the MembershipChanged events raised for the query's recordset.
        AddHandler GeoMediaExtensionsNIS.Notification(query.Recordset).MembershipChanged, Sub() told += 1
        h.Sql("INSERT INTO GNIS_Trase (Geometry) VALUES ('POLYLINE(0 5 0, 10 5 0)')")
        ' A lower-case name still finds the query whose pipe table is "GNIS_Trase".
        GeoMediaExtensionsNIS.RefreshFeatures("gnis_trase")
        ' The recordset now holds both rows, and the event fired exactly once.
        Assert.Equal((2, 1), (query.Recordset.RecordCount, told))
        Assert.Same(pipe, GeoMediaExtensionsNIS.OriginatingPipe(query.Recordset))
    End Sub

    <Fact>
    Public Sub ReloadMatchesTableNamesByEachFunctionsRuleAndLoadsSubEntries()
        Dim h As New Host
        Dim knut = h.ShowInLegend("GNIS_Knutepunkt"), trase = h.ShowInLegend("GNIS_Trase")
        ' The sub-entry shares the Knutepunkt recordset, so a matching reload must load it too.
        Dim subEntry As New PView.LegendEntry(knut.InputRecordset, "K")
        knut.DisplayEntries.Append(subEntry)
        ' The legend collection is indexed from 1.
        Dim legend = GeoMediaExtensionsNIS.GetLegends()(1)
        h.Sql("INSERT INTO GNIS_Knutepunkt (Navn, Geometry) VALUES ('K1', 'POINT(100 200 0)')")
        Using ui As New UiHelper
            ' RefreshLegendByTable matches the pipe's own spelling only.
            GeoMediaExtensionsNIS.RefreshLegendByTable(legend, "gnis_knutepunkt")
            Assert.Equal(0, Rows(knut))
            ' ReloadEntries ignores case and spaces, and reloads every shown entry.
            GeoMediaExtensionsNIS.ReloadEntries(legend, " GNIS_KNUTEPUNKT")
            ' Both entries reach a LoadCount of 2, including Trase, whose table was not named.
            Assert.Equal((1, 2, 2), (Rows(knut), knut.LoadCount, trase.LoadCount))
            ' ReloadLegendEntries(tables) matches exactly and skips display mode 2.
            Assert.False(GeoMediaExtensionsNIS.ReloadLegendEntries(legend, {"gnis_knutepunkt"}))
            trase.DisplayMode = 2
            ' The table now matches, but an entry in display mode 2 is skipped, so the result is
            ' still False.
            Assert.False(GeoMediaExtensionsNIS.ReloadLegendEntries(legend, {"GNIS_Trase"}))
            Dim fits = legend.FitCount
            Assert.True(GeoMediaExtensionsNIS.ReloadLegendEntries(legend, {"GNIS_Knutepunkt"}))
            ' The Knutepunkt entry and its sub-entry each load once, Trase stays at 2, and the
            ' legend is fitted exactly once.
            Assert.Equal((3, 1, 2, fits + 1), (knut.LoadCount, subEntry.LoadCount, trase.LoadCount, legend.FitCount))
            Assert.Equal("", ui.Message)
        End Using
    End Sub

    <Fact>
    Public Sub RunningGeoMediaIsNothingWhenTheRunningObjectTableCannotBeRead()
        ' ole32 is not on this machine, so the running object table cannot be listed.
        Assert.Null(RunningObjectTable.GetGeomediaInstances())
        Assert.Null(RunningObjectTable.GetGeomediaProcess())
    End Sub

    <Fact>
    Public Sub DocumentAccessorsGiveTheHostsObjectsOrNothing()
        Dim h As New Host
        Dim doc = h.App.Document
        Assert.Same(doc, GeoMediaExtensionsNIS.GetDocument())
        Assert.Same(h.App.ActiveWindow, GeoMediaExtensionsNIS.GetActiveWindow())
        Assert.Same(h.App.ActiveWindow.MapView, GeoMediaExtensionsNIS.GetMapView())
        Assert.Same(doc.LibraryConnections, GeoMediaExtensionsNIS.GetLibraryConnections())
        Assert.Same(doc.CoordSystemsMgr, GeoMediaExtensionsNIS.GetCoordSystemsMgr())
        ' The accessors return Nothing when an object between the application and the one asked
        ' for is missing.
        h.App.Document = Nothing
        Assert.Null(GeoMediaExtensionsNIS.GetLibraryConnections())
        Assert.Null(GeoMediaExtensionsNIS.GetCoordSystemsMgr())
        h.App.ActiveWindow = Nothing
        Assert.Null(GeoMediaExtensionsNIS.GetMapView())
        Gardeto.WinMap.Felles.gobjGeoApp = Nothing
        Assert.Null(GeoMediaExtensionsNIS.GetDocument())
        Assert.Null(GeoMediaExtensionsNIS.GetMapView())
    End Sub

    ''' <summary>A host whose application has the commands 501 (ON), 502 (OFF) and 503.</summary>
    Private Shared Function HostWithCommands() As Host
        Dim h As New Host
        ' This GeoMedia command is never placed on a bar, so lookups must pick the WinMap commands
        ' out of more than one category.
        h.App.Categories.Add("GeoMedia").Commands.Add("GeoMedia.Zoom", "Zoom", 401)
        With h.App.Categories.Add("WinMap").Commands
            .Add("WinMap.MerkPaa", "Merking på", 501)
            .Add("WinMap.MerkAv", "Merking av", 502)
            .Add("WinMap.Annet", "Annet", 503)
        End With
        Return h
    End Function

    Private Shared Function Buttons(bar As GeoMedia.ToolBar) As String
        ' The buttons' command IDs, in toolbar order and separated by spaces.
        Return String.Join(" ", bar.ToolBarButtons.Cast(Of GeoMedia.ToolBarButton).Select(Function(b) b.CommandID))
    End Function

    Private Shared Function Items(menu As GeoMedia.MenuBar) As String
        ' Each item becomes "text id level flag", and the items are joined with "|".
        Return String.Join("|", menu.MenuItems.Cast(Of GeoMedia.MenuItem).Select(Function(m) $"{m.Text} {m.CommandID} {m.Level} {m.Flag}"))
    End Function

    Private Shared Function Rows(entry As PView.LegendEntry) As Integer
        Return CType(entry.InputRecordset, PClient.GRecordset).RecordCount
    End Function

    Private Shared Function ViewRange(h As Host) As Double()
        Dim r(5) As Double
        ' GetRange's outputs go into the slots 0, 1, 4, 2, 3 and 5 in argument order, so the
        ' array's index order is not the call's argument order.
        h.App.ActiveWindow.MapView.GetRange(r(0), r(1), r(4), r(2), r(3), r(5))
        Return r
    End Function
End Class
