Namespace Gardeto.WinMap.Felles

    ''' <summary>
    ''' Plane geometry on GeoMedia points.
    ''' </summary>
    <CLSCompliant(False)>
    Public Module NoGeometryMath

        ''' <summary>
        ''' Distance between two points in the plane. Z is not used.
        ''' </summary>
        Public Function geomath_PointDistance(ByVal p1 As PBasic.point, ByVal p2 As PBasic.point) As Double
            Dim dx As Double = p2.X - p1.X
            Dim dy As Double = p2.Y - p1.Y
            Return System.Math.Sqrt(dx * dx + dy * dy)
        End Function

    End Module

End Namespace
