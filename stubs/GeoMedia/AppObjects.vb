' Stand-in for GeoMedia (Intergraph.GeoMedia.PView, PClient): the objects a map view locates,
' highlights and selects. A GeometryObject is one feature (recordset, bookmark, geometry); a
' RecordsetObject is a whole recordset.
Imports System.Runtime.InteropServices
Namespace Intergraph.GeoMedia.PView

    ''' <summary>One feature: its recordset, the row's bookmark and its geometry.</summary>
    Partial Public Class GeometryObject

        Public Sub New()
        End Sub

        ''' <summary>The feature at the current row of rs (geometry from the named or first geometry field).</summary>
        Public Sub New(ByVal rs As Global.Intergraph.GeoMedia.GDO.GRecordset, Optional ByVal geometryFieldName As String = "")
            Recordset = rs
            Bookmark = rs.Bookmark
            If geometryFieldName = "" Then geometryFieldName = LegendFeature.FirstGeometryField(rs)
            Me.GeometryFieldName = geometryFieldName
            If geometryFieldName <> "" Then Geometry = LegendFeature.ReadGeometry(rs, geometryFieldName)
        End Sub

        Public Property Recordset As Object
        Public Property Bookmark As Object
        Public Property Geometry As Object
        Public Property GeometryFieldName As String = ""

        ''' <summary>The legend entry the feature was located in, Nothing when not located.</summary>
        Public Property LegendEntry As LegendEntry

    End Class

    ''' <summary>A whole recordset as one object.</summary>
    Partial Public Class RecordsetObject

        Public Sub New()
        End Sub

        Public Sub New(ByVal rs As Object)
            Recordset = rs
        End Sub

        Public Property Recordset As Object

    End Class

    ''' <summary>The objects found by a locate; MaxNumOfObjects limits them (0: no limit).</summary>
    <ProgId("GeoMedia.LocatedObjectsCollection")>
    Partial Public Class LocatedObjectsCollection
        Inherits Global.Intergraph.GeoMedia.GeoMedia.ItemList(Of Object)

        Public Property MaxNumOfObjects As Integer

        Public Sub Add(ByVal obj As Object)
            mItems.Add(obj)
        End Sub

    End Class

    ''' <summary>The objects highlighted in a map view.</summary>
    Partial Public Class HighlightedObjects
        Inherits Global.Intergraph.GeoMedia.GeoMedia.ItemList(Of Object)

        Public Sub Add(ByVal obj As Object)
            mItems.Add(obj)
        End Sub

    End Class

End Namespace

Namespace Intergraph.GeoMedia.PClient

    ''' <summary>The selected objects of a document: GeometryObjects and RecordsetObjects.</summary>
    Partial Public Class DocSelectedObjects
        Inherits Global.Intergraph.GeoMedia.GeoMedia.ItemList(Of Object)

        Public Sub Add(ByVal obj As Object)
            mItems.Add(obj)
        End Sub

        Public ReadOnly Property NumOfGeometryObjects As Integer
            Get
                Return mItems.FindAll(Function(o) TypeOf o Is Global.Intergraph.GeoMedia.PView.GeometryObject).Count
            End Get
        End Property

        Public ReadOnly Property NumOfRecordsetObjects As Integer
            Get
                Return mItems.FindAll(Function(o) TypeOf o Is Global.Intergraph.GeoMedia.PView.RecordsetObject).Count
            End Get
        End Property

    End Class

End Namespace
