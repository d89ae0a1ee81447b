Namespace Gardeto.WinMap.Felles

    ''' <summary>
    ''' Style definitions for drawing temporary geometries (digitizing, marking) in a map view.
    ''' </summary>
    <CLSCompliant(False)>
    Public Module modStyles

        ''' <summary>Red in GeoMedia's colour value (RGB(255, 0, 0)).</summary>
        Private Const COLOR_DIGITIZE As Integer = 255

        ''' <summary>
        ''' A simple red line style, for the line being digitized.
        ''' </summary>
        Public Function GetLineStyle() As PView.StyleDefinition
            Dim objStyleService As New PView.StyleService
            Dim objStyleDef As PView.StyleDefinition = Nothing

            objStyleService.GetStyle("Simple Line Style", objStyleDef)
            objStyleDef.Name = "DigitLinje"
            With objStyleDef.StyleProperties
                .Item("Width").Value = 50.0#
                .Item("Color").Value = COLOR_DIGITIZE
            End With
            Return objStyleDef
        End Function

        ''' <summary>
        ''' A red point marker of the given size (in the same units as the mark styles: 200 is a
        ''' normal marker), for a point being digitized.
        ''' </summary>
        Public Function GetSymbolStyle(ByVal dSize As Double) As PView.StyleDefinition
            Dim objStyleDef As PView.StyleDefinition = NOCreateObject("GeoMedia.HandleStyle")

            objStyleDef.Name = "DigitPunkt"
            With objStyleDef.StyleProperties
                .Item("UnitType").Value = 3
                .Item("Size").Value = dSize
                .Item("OverrideColor").Value = COLOR_DIGITIZE
            End With
            Return objStyleDef
        End Function

    End Module

End Namespace
