' Stand-in for GeoMedia (Intergraph.GeoMedia.MapviewLib): the map view of a map window. It keeps
' its legend, highlighted objects, mouse pointer and the world range shown in a window of
' Width x Height pixels, and converts between window and world coordinates.
Namespace Intergraph.GeoMedia.MapviewLib

    Partial Public Class GMMapView

        Private mLegend As Global.Intergraph.GeoMedia.PView.Legend
        Private mOwnCSM As Global.Intergraph.GeoMedia.PCSS.CoordSystemsMgr
        Private mOwnSelection As Global.Intergraph.GeoMedia.PClient.DocSelectedObjects
        Private mXmin As Double = 0, mYmin As Double = 0, mXmax As Double = 800, mYmax As Double = 600

        Public Sub New()
            Legend = New Global.Intergraph.GeoMedia.PView.Legend
        End Sub

        ''' <summary>The document the view belongs to (set when the document adds the window).</summary>
        Public Property Document As Global.Intergraph.GeoMedia.GeoMedia.Document

        ''' <summary>The view's legend; the legend's map view is set to this view.</summary>
        Public Property Legend As Global.Intergraph.GeoMedia.PView.Legend
            Get
                Return mLegend
            End Get
            Set(value As Global.Intergraph.GeoMedia.PView.Legend)
                mLegend = value
                If value IsNot Nothing Then value.MapView = Me
            End Set
        End Property

        ''' <summary>The automation object of the view: the view itself.</summary>
        Public ReadOnly Property Dispatch As Object
            Get
                Return Me
            End Get
        End Property

        ''' <summary>The coordinate system manager of the view: the document's, or the view's own without a document.</summary>
        Public ReadOnly Property CoordSystemsMgr As Global.Intergraph.GeoMedia.PCSS.CoordSystemsMgr
            Get
                If Document IsNot Nothing Then Return Document.CoordSystemsMgr
                If mOwnCSM Is Nothing Then mOwnCSM = New Global.Intergraph.GeoMedia.PCSS.CoordSystemsMgr
                Return mOwnCSM
            End Get
        End Property

        Public ReadOnly Property HighlightedObjects As New Global.Intergraph.GeoMedia.PView.HighlightedObjects

        ''' <summary>The selection: the document's selected objects, or the view's own without a document.</summary>
        Public ReadOnly Property MapViewSelectedObjects As Global.Intergraph.GeoMedia.PClient.DocSelectedObjects
            Get
                If Document IsNot Nothing Then Return Document.SelectedObjects
                If mOwnSelection Is Nothing Then mOwnSelection = New Global.Intergraph.GeoMedia.PClient.DocSelectedObjects
                Return mOwnSelection
            End Get
        End Property

        Public Property MousePointer As Integer

        ''' <summary>Size of the view's window in pixels.</summary>
        Public Property Width As Integer = 800
        Public Property Height As Integer = 600

        ''' <summary>How often the view was redrawn (Refresh).</summary>
        Public Property RefreshCount As Integer

        ''' <summary>The world range shown.</summary>
        Public Sub GetRange(ByRef xmin As Double, ByRef ymin As Double, ByRef zmin As Double, ByRef xmax As Double, ByRef ymax As Double, ByRef zmax As Double)
            xmin = mXmin : ymin = mYmin : zmin = 0
            xmax = mXmax : ymax = mYmax : zmax = 0
        End Sub

        ''' <summary>Shows the given world range.</summary>
        Public Sub ZoomArea(ByVal xmin As Double, ByVal ymin As Double, ByVal zmin As Double, ByVal xmax As Double, ByVal ymax As Double, ByVal zmax As Double)
            mXmin = Math.Min(xmin, xmax) : mXmax = Math.Max(xmin, xmax)
            mYmin = Math.Min(ymin, ymax) : mYmax = Math.Max(ymin, ymax)
        End Sub

        ''' <summary>Moves the range by (dx, dy) world units.</summary>
        Public Sub Pan(ByVal dx As Double, ByVal dy As Double)
            mXmin += dx : mXmax += dx
            mYmin += dy : mYmax += dy
        End Sub

        ''' <summary>Window pixel (x right, y down from the top left) to world coordinates.</summary>
        Public Sub WindowToWorld(ByVal windowX As Double, ByVal windowY As Double, ByRef worldX As Double, ByRef worldY As Double, ByRef worldZ As Double)
            worldX = mXmin + windowX * (mXmax - mXmin) / Width
            worldY = mYmax - windowY * (mYmax - mYmin) / Height
            worldZ = 0
        End Sub

        ''' <summary>World coordinates to window pixel.</summary>
        Public Sub WorldToWindow(ByVal worldX As Double, ByVal worldY As Double, ByVal worldZ As Double, ByRef windowX As Double, ByRef windowY As Double)
            windowX = (worldX - mXmin) * Width / (mXmax - mXmin)
            windowY = (mYmax - worldY) * Height / (mYmax - mYmin)
        End Sub

        Public Sub Refresh()
            RefreshCount += 1
        End Sub

    End Class

End Namespace
