' Stand-in for GeoMedia (Intergraph.GeoMedia.PView): legends and legend entries. An entry shows the
' features of its input recordset; LoadData reopens a closed recordset, Fit zooms the map view to
' the features of all entries.
Namespace Intergraph.GeoMedia.PView

    ''' <summary>The legends of a document (one per map view), by 1-based index or name.</summary>
    Partial Public Class Legends
        Inherits Global.Intergraph.GeoMedia.GeoMedia.NamedItemList(Of Legend)

        Public Sub Add(ByVal legend As Legend)
            mItems.Add(legend)
        End Sub

    End Class

    ''' <summary>The legend of a map view.</summary>
    Partial Public Class Legend

        Public Property Name As String = ""
        Public ReadOnly Property LegendEntries As New LegendEntries

        ''' <summary>The map view the legend belongs to.</summary>
        Public Property MapView As Global.Intergraph.GeoMedia.MapviewLib.GMMapView

        ''' <summary>How often Fit was called.</summary>
        Public Property FitCount As Integer

        ''' <summary>Zooms the map view to the features of all entries (when there are any).</summary>
        Public Sub Fit()
            FitCount += 1
            If MapView Is Nothing Then Return
            Dim xmin As Double = Double.MaxValue, ymin As Double = Double.MaxValue
            Dim xmax As Double = Double.MinValue, ymax As Double = Double.MinValue
            Dim found As Boolean = False
            For Each entry As LegendEntry In LegendEntries.AllEntries()
                For Each f As LegendFeature In entry.Features()
                    If Global.Intergraph.GeoMedia.PBasic.GeometryMath.ExtendRange(f.Geometry, xmin, ymin, xmax, ymax) Then found = True
                Next
            Next
            If Not found Then Return
            ' A single point or a line along an axis still gets an area to show.
            If xmax - xmin < 1 Then xmin -= 0.5 : xmax += 0.5
            If ymax - ymin < 1 Then ymin -= 0.5 : ymax += 0.5
            MapView.ZoomArea(xmin, ymin, 0, xmax, ymax, 0)
        End Sub

        ''' <summary>Redraws the map view of the legend.</summary>
        Public Sub Refresh()
            If MapView IsNot Nothing Then MapView.Refresh()
        End Sub

    End Class

    ''' <summary>Legend entries: Item is 1-based (or by title), Append adds an entry.</summary>
    Partial Public Class _DGMLegendEntries
        Inherits Global.Intergraph.GeoMedia.GeoMedia.NamedItemList(Of LegendEntry)

        ''' <summary>Adds the entry at the end or before the 1-based index.</summary>
        Public Sub Append(ByVal entry As LegendEntry, Optional ByVal index As Object = Nothing)
            Insert(entry, index)
        End Sub

        ''' <summary>These entries and, depth first, their display entries.</summary>
        Friend Function AllEntries() As List(Of LegendEntry)
            Dim list As New List(Of LegendEntry)
            For Each e As LegendEntry In mItems
                list.Add(e)
                list.AddRange(e.DisplayEntries.AllEntries())
            Next
            Return list
        End Function

    End Class

    Partial Public Class LegendEntries
        Inherits _DGMLegendEntries
    End Class

    ''' <summary>
    ''' A legend entry showing the features of InputRecordset. Recordset is the same recordset.
    ''' DisplayMode 1 (shown) by default; Status 0; Type "LegendEntry".
    ''' </summary>
    Partial Public Class LegendEntry

        Private mDisplayEntries As LegendEntries

        Public Sub New()
        End Sub

        Public Sub New(ByVal inputRecordset As Object, Optional ByVal title As String = "")
            Me.InputRecordset = inputRecordset
            Me.Title = title
        End Sub

        Public Property Title As String = ""

        Public Property Name As String
            Get
                Return Title
            End Get
            Set(value As String)
                Title = value
            End Set
        End Property

        Public Property Type As String = "LegendEntry"
        Public Property DisplayMode As Integer = 1
        Public Property Status As Integer
        Public Property Locatable As Boolean = True
        Public Property Style As Object

        ''' <summary>The geometry field shown; "" means the recordset's first geometry field.</summary>
        Public Property GeometryFieldName As String = ""

        Public Property InputRecordset As Object

        Public ReadOnly Property Recordset As Object
            Get
                Return InputRecordset
            End Get
        End Property

        Public ReadOnly Property DisplayEntries As LegendEntries
            Get
                If mDisplayEntries Is Nothing Then mDisplayEntries = New LegendEntries
                Return mDisplayEntries
            End Get
        End Property

        ''' <summary>How often LoadData was called.</summary>
        Public Property LoadCount As Integer

        ''' <summary>True when the entry has an input recordset.</summary>
        Public Function ValidateSource() As Boolean
            Return InputRecordset IsNot Nothing
        End Function

        ''' <summary>Loads the entry's data: a closed input recordset is read again from its source.</summary>
        Public Sub LoadData(Optional ByVal force As Boolean = False)
            If InputRecordset Is Nothing Then Throw New InvalidOperationException("The legend entry has no input recordset.")
            Dim rs As Global.Intergraph.GeoMedia.GDO.GRecordset = DirectCast(InputRecordset, Global.Intergraph.GeoMedia.GDO.GRecordset)
            Dim n As Global.Intergraph.GeoMedia.PClient.Notification = DirectCast(rs.GetExtension("Notification"), Global.Intergraph.GeoMedia.PClient.Notification)
            If n.Status = 0 Then n.Reopen()
            LoadCount += 1
        End Sub

        ''' <summary>The name of the geometry field shown, "" when the recordset has none.</summary>
        Friend Function GeometryField() As String
            If GeometryFieldName <> "" Then Return GeometryFieldName
            Dim rs As Global.Intergraph.GeoMedia.GDO.GRecordset = TryCast(InputRecordset, Global.Intergraph.GeoMedia.GDO.GRecordset)
            If rs Is Nothing Then Return ""
            Return LegendFeature.FirstGeometryField(rs)
        End Function

        ''' <summary>
        ''' The features of the entry: bookmark and geometry of each row with a geometry. The
        ''' recordset is walked and put back on the row it was on (at EOF when it had none).
        ''' </summary>
        Friend Function Features() As List(Of LegendFeature)
            Dim list As New List(Of LegendFeature)
            Dim rs As Global.Intergraph.GeoMedia.GDO.GRecordset = TryCast(InputRecordset, Global.Intergraph.GeoMedia.GDO.GRecordset)
            If rs Is Nothing Then Return list
            If DirectCast(rs.GetExtension("Notification"), Global.Intergraph.GeoMedia.PClient.Notification).Status = 0 Then Return list
            Dim field As String = GeometryField()
            If field = "" Then Return list
            Dim saved As Object = Nothing
            If Not rs.EOF AndAlso Not rs.BOF Then saved = rs.Bookmark
            If Not (rs.EOF And rs.BOF) Then
                rs.MoveFirst()
                While Not rs.EOF
                    Dim g As Object = LegendFeature.ReadGeometry(rs, field)
                    If g IsNot Nothing Then list.Add(New LegendFeature With {.Entry = Me, .Bookmark = rs.Bookmark, .Geometry = g, .GeometryFieldName = field})
                    rs.MoveNext()
                End While
            End If
            If saved IsNot Nothing Then rs.Move(0, saved)
            Return list
        End Function

    End Class

    ''' <summary>One feature of a legend entry (internal to the stand-in).</summary>
    Partial Friend Class LegendFeature
        Public Entry As LegendEntry
        Public Bookmark As Object
        Public Geometry As Object
        Public GeometryFieldName As String

        ''' <summary>The first spatial (32) or graphic (33) field, "" when none.</summary>
        Public Shared Function FirstGeometryField(ByVal rs As Global.Intergraph.GeoMedia.GDO.GRecordset) As String
            For Each f As Global.Intergraph.GeoMedia.GDO.GField In rs.GFields
                If f.Type = 32 OrElse f.Type = 33 Then Return f.Name
            Next
            Return ""
        End Function

        ''' <summary>The geometry of the current row, Nothing when Null.</summary>
        Public Shared Function ReadGeometry(ByVal rs As Global.Intergraph.GeoMedia.GDO.GRecordset, ByVal field As String) As Object
            Dim value As Object = rs.GFields(field).Value
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            Dim geometry As Object = Nothing
            Dim storage As New Global.Intergraph.GeoMedia.PClient.GeometryStorageService
            storage.StorageToGeometry(value, geometry)
            Return geometry
        End Function
    End Class

End Namespace
