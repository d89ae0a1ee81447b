' Stand-in for GeoMedia (Intergraph.GeoMedia.GeoMedia): the application, its document and map
' windows, status bar and preferences. Plain objects that keep the state the code sets and reads.
Namespace Intergraph.GeoMedia.GeoMedia

    ''' <summary>
    ''' The application object. Application inherits it, so either name works as a type.
    ''' </summary>
    Partial Public Class DGMApplication

        Private mDocument As Document
        Private mWindows As New Windows
        Private mActiveWindow As MapWindow
        Private mStatusBar As New Dictionary(Of Integer, String)

        ''' <summary>The open document; a new application has one, with no connections.</summary>
        Public Property Document As Document
            Get
                Return mDocument
            End Get
            Set(value As Document)
                mDocument = value
                If value IsNot Nothing Then value.Application = Me
            End Set
        End Property

        Public ReadOnly Property Windows As Windows
            Get
                Return mWindows
            End Get
        End Property

        ''' <summary>The active window: the map window last added or set, or Nothing.</summary>
        Public Property ActiveWindow As MapWindow
            Get
                Return mActiveWindow
            End Get
            Set(value As MapWindow)
                mActiveWindow = value
            End Set
        End Property

        Public ReadOnly Property ToolBars As New ToolBars
        Public ReadOnly Property MenuBars As New MenuBars
        Public ReadOnly Property Accelerators As New Accelerators
        Public ReadOnly Property Categories As New Categories
        Public ReadOnly Property PreferenceSet As New PreferenceSet

        ''' <summary>Main window handle; 0 in the stand-in (no window).</summary>
        Public Property AppMainhWnd As Integer

        ''' <summary>Shows text in a status bar panel (1 is the first).</summary>
        Public Sub SetStatusBar(ByVal text As String, Optional ByVal panel As Integer = 1)
            mStatusBar(panel) = text
        End Sub

        ''' <summary>The text last shown in a status bar panel, "" when none.</summary>
        Public Function GetStatusBar(Optional ByVal panel As Integer = 1) As String
            Dim text As String = Nothing
            If mStatusBar.TryGetValue(panel, text) Then Return text
            Return ""
        End Function

        Public Sub DoEvents()
            System.Windows.Forms.Application.DoEvents()
        End Sub

    End Class

    ''' <summary>
    ''' GeoMedia itself. New gives an application with an open document (no connections yet)
    ''' and one active map window whose legend is empty.
    ''' </summary>
    Partial Public Class Application
        Inherits DGMApplication

        Public Sub New()
            Me.Document = New Document
            Me.Document.AddMapWindow()
        End Sub

    End Class

    ''' <summary>
    ''' The GeoWorkspace: connections, legends, selection and the query folder.
    ''' </summary>
    Partial Public Class Document

        Private mSelectedObjects As New Global.Intergraph.GeoMedia.PClient.DocSelectedObjects

        Public Property Application As DGMApplication
        Public Property Name As String = "GeoWorkspace1"
        Public ReadOnly Property Connections As New Global.Intergraph.GeoMedia.PClient.Connections
        Public ReadOnly Property Legends As New Global.Intergraph.GeoMedia.PView.Legends
        Public ReadOnly Property LibraryConnections As New Global.Intergraph.GeoMedia.PLSS.LibraryConnections
        Public ReadOnly Property CoordSystemsMgr As New Global.Intergraph.GeoMedia.PCSS.CoordSystemsMgr

        Private ReadOnly mQueryFolder As New Global.Intergraph.GeoMedia.PDBPipe.QueryFolder

        ''' <summary>The root query folder of the document (sub-folders such as "Features" hold queries).</summary>
        Public Function QueryFolder() As Global.Intergraph.GeoMedia.PDBPipe.QueryFolder
            Return mQueryFolder
        End Function

        ''' <summary>The selected objects of all map views of the document.</summary>
        Public ReadOnly Property SelectedObjects As Global.Intergraph.GeoMedia.PClient.DocSelectedObjects
            Get
                Return mSelectedObjects
            End Get
        End Property

        ''' <summary>
        ''' Adds a map window whose map view has a new, empty legend, and makes it the active
        ''' window of the application.
        ''' </summary>
        Public Function AddMapWindow(Optional ByVal caption As String = "") As MapWindow
            Dim window As New MapWindow
            If caption = "" Then caption = "Map Window " & (Legends.Count + 1)
            window.Caption = caption
            window.MapView.Legend.Name = caption
            window.MapView.Document = Me
            Legends.Add(window.MapView.Legend)
            If Application IsNot Nothing Then
                Application.Windows.Add(window)
                Application.ActiveWindow = window
            End If
            Return window
        End Function

    End Class

    ''' <summary>The open windows of the application (1-based).</summary>
    Partial Public Class Windows
        Inherits ItemList(Of Object)

        Public Sub Add(ByVal window As Object)
            mItems.Add(window)
        End Sub

    End Class

    ''' <summary>A map window and its map view.</summary>
    Partial Public Class MapWindow

        Public Property Caption As String = ""
        Public Property MapView As New Global.Intergraph.GeoMedia.MapviewLib.GMMapView

    End Class

    ''' <summary>
    ''' The user's preferences by name. Unset names give the GeoMedia defaults held here.
    ''' </summary>
    Partial Public Class PreferenceSet

        Private mValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {"SmartLocatePixelTolerance", 3},
            {"AutoPanZoneSize", 10.0}
        }

        ''' <summary>The value of a preference; Nothing when it is not set.</summary>
        Default Public Property Item(ByVal name As String) As Object
            Get
                Dim value As Object = Nothing
                mValues.TryGetValue(name, value)
                Return value
            End Get
            Set(value As Object)
                mValues(name) = value
            End Set
        End Property

    End Class

End Namespace
