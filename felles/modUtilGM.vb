Imports System.Runtime.InteropServices

Namespace Gardeto.WinMap.Felles

    ''' <summary>
    ''' Creating and releasing GeoMedia objects, reading the user's GeoMedia preferences and
    ''' locating objects in the active map view.
    ''' </summary>
    <CLSCompliant(False)>
    Public Module modUtilGM

        ''' <summary>
        ''' Creates an object from its ProgId, e.g. "GeoMedia.PointGeometry". A ProgId that cannot be
        ''' created raises the error of CreateObject.
        ''' </summary>
        Public Function NOCreateObject(ByVal progid As String) As Object
            Return CreateObject(progid)
        End Function

        ''' <summary>
        ''' Same as NOCreateObject; kept for the callers that name the COM variant.
        ''' </summary>
        Public Function NOCreateComObject(ByVal progid As String) As Object
            Return NOCreateObject(progid)
        End Function

        ''' <summary>
        ''' Releases one reference to a COM object and sets the caller's variable to Nothing.
        ''' Nothing and plain .NET objects are only dropped.
        ''' </summary>
        Public Sub NOReleaseComObject(Of T)(ByRef obj As T)
            If obj IsNot Nothing AndAlso Marshal.IsComObject(obj) Then
                Marshal.ReleaseComObject(obj)
            End If
            obj = Nothing
        End Sub

        ''' <summary>
        ''' Releases all references to a COM object and sets the caller's variable to Nothing.
        ''' Nothing and plain .NET objects are only dropped.
        ''' </summary>
        Public Sub NOFinalReleaseComObject(Of T)(ByRef obj As T)
            If obj IsNot Nothing AndAlso Marshal.IsComObject(obj) Then
                Marshal.FinalReleaseComObject(obj)
            End If
            obj = Nothing
        End Sub

        ''' <summary>
        ''' An integer preference of the user, e.g. "SmartLocatePixelTolerance". 0 when not set.
        ''' </summary>
        Public Function GetPreferenceSetIntValue(ByVal strName As String) As Integer
            Return CInt(GetPreferenceSetValue(strName))
        End Function

        ''' <summary>
        ''' A decimal preference of the user, e.g. "AutoPanZoneSize". 0 when not set.
        ''' </summary>
        Public Function GetPreferenceSetDoubleValue(ByVal strName As String) As Double
            Return CDbl(GetPreferenceSetValue(strName))
        End Function

        Private Function GetPreferenceSetValue(ByVal strName As String) As Object
            Return gobjGeoApp.PreferenceSet.Item(strName)
        End Function

        ''' <summary>
        ''' The pixel tolerance used for locating and snapping: the SmartLocatePixelTolerance
        ''' preference.
        ''' </summary>
        Public Function GetPixelToleranceSnap() As Integer
            Return GetPreferenceSetIntValue("SmartLocatePixelTolerance")
        End Function

    End Module

End Namespace
