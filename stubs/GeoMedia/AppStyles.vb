' Stand-in for GeoMedia (Intergraph.GeoMedia.PView): style definitions and their properties, the
' line, point (handle) and area styles, and the style service. They only hold the values set.
Imports System.Runtime.InteropServices
Namespace Intergraph.GeoMedia.PView

    ''' <summary>One named style property.</summary>
    Partial Public Class StyleProperty
        Public Property Name As String = ""
        Public Property Value As Object
    End Class

    ''' <summary>Style properties by name; a name not yet set is added (Value Nothing) when asked for.</summary>
    Partial Public Class StyleProperties
        Inherits Global.Intergraph.GeoMedia.GeoMedia.NamedItemList(Of StyleProperty)

        Protected Overrides Function NotFound(ByVal name As String) As StyleProperty
            Return Insert(New StyleProperty With {.Name = name})
        End Function

        Friend Function Copy() As StyleProperties
            Dim c As New StyleProperties
            For Each p As StyleProperty In mItems
                c.mItems.Add(New StyleProperty With {.Name = p.Name, .Value = p.Value})
            Next
            Return c
        End Function

    End Class

    ''' <summary>A named style with its properties.</summary>
    Partial Public Class StyleDefinition

        Private mProperties As New StyleProperties

        Public Property Name As String = ""

        Public ReadOnly Property StyleProperties As StyleProperties
            Get
                Return mProperties
            End Get
        End Property

        ''' <summary>A copy of the same kind with its own properties.</summary>
        Public Function Copy() As StyleDefinition
            Dim c As StyleDefinition = DirectCast(MemberwiseClone(), StyleDefinition)
            c.mProperties = mProperties.Copy()
            Return c
        End Function

    End Class

    ''' <summary>A line style.</summary>
    <ProgId("Geomedia.LinearStyle")>
    Partial Public Class LinearStyle
        Inherits StyleDefinition

        Public Property BackColor As Integer
        Public Property BackStyle As Integer
        Public Property BackWidth As Double
        Public Property Color As Integer
        Public Property ForeColor As Integer
        Public Property ForeStyle As Integer
        Public Property ForeWidth As Double
        Public Property LineStyle As Integer
        Public Property Mode As Integer
        Public Property StyleUnits As Integer
        Public Property Width As Double

    End Class

    ''' <summary>A point marker (handle) style.</summary>
    <ProgId("GeoMedia.HandleStyle")>
    Partial Public Class HandleStyle
        Inherits StyleDefinition
    End Class

    ''' <summary>An area style with its boundary line style.</summary>
    <ProgId("Geomedia.AreaStyle")>
    Partial Public Class AreaStyle

        Public Property StyleUnits As Integer
        Public Property BackColor As Integer
        Public Property BoundaryOn As Boolean
        Public Property FillMode As Integer
        Public Property FillType As Integer
        Public Property ForeColor As Integer
        Public Property HatchSpacing As Double
        Public Property HatchWidth As Double
        Public Property Boundary As LinearStyle = New LinearStyle

        ''' <summary>Sets target to a copy of this style (boundary included).</summary>
        Public Sub Copy(ByRef target As AreaStyle)
            Dim c As AreaStyle = DirectCast(MemberwiseClone(), AreaStyle)
            If Boundary IsNot Nothing Then c.Boundary = DirectCast(Boundary.Copy(), LinearStyle)
            target = c
        End Sub

    End Class

    ''' <summary>Gives style definitions by style name.</summary>
    Partial Public Class StyleService

        ''' <summary>A new style definition named styleName, without properties yet.</summary>
        Public Sub GetStyle(ByVal styleName As String, ByRef styleDefinition As StyleDefinition)
            styleDefinition = New StyleDefinition With {.Name = styleName}
        End Sub

    End Class

End Namespace
