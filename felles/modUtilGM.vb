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
            Return CreateObject(progid)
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

        ''' <summary>
        ''' Locates the objects at a point in the active map view and returns the nearest one that
        ''' fits, or Nothing. lPixelTolerance 0 uses the user's tolerance; strFeatureClass and
        ''' strGeometryType ("PointGeometry", "PolylineGeometry", ...) limit the objects when not
        ''' empty; bHighlight highlights the object returned.
        ''' </summary>
        Public Function LocateObject(ByVal objPoint As PBasic.point, ByVal lPixelTolerance As Integer, ByVal strFeatureClass As String, _
                                     ByVal strGeometryType As String, ByVal bHighlight As Boolean) As Object
            Dim objMapView As MapviewLib.GMMapView = GeoMediaExtensions.GetMapView(gobjGeoApp)
            Dim objLocatePoint As PBasic.PointGeometry
            Dim objLocate As PBasic.SmartLocateService
            Dim objLocated As PView.LocatedObjectsCollection
            Dim objFound As Object = Nothing

            If objMapView Is Nothing OrElse objPoint Is Nothing Then Return Nothing

            objLocatePoint = NOCreateObject("GeoMedia.PointGeometry")
            With objLocatePoint.Origin
                .X = objPoint.X
                .Y = objPoint.Y
                .Z = objPoint.Z
            End With
            objLocate = NOCreateObject("GeoMedia.SmartLocateService")
            If lPixelTolerance <= 0 Then lPixelTolerance = GetPixelToleranceSnap()
            objLocate.PixelTolerance = lPixelTolerance
            objLocated = NOCreateObject("GeoMedia.LocatedObjectsCollection")
            objLocate.Locate(objLocatePoint, objMapView.Dispatch, objLocated)

            ' The located objects come nearest first.
            For i As Integer = 1 To objLocated.Count
                If LocatedObjectFits(objLocated.Item(i), strFeatureClass, strGeometryType) Then
                    objFound = objLocated.Item(i)
                    Exit For
                End If
            Next
            If bHighlight AndAlso objFound IsNot Nothing Then objMapView.HighlightedObjects.Add(objFound)

            NOReleaseComObject(objLocated)
            NOReleaseComObject(objLocate)
            NOReleaseComObject(objLocatePoint)
            Return objFound
        End Function

        ''' <summary>
        ''' True when a located object is of the feature class and geometry type asked for ("" fits all).
        ''' </summary>
        Private Function LocatedObjectFits(ByVal objLocated As Object, ByVal strFeatureClass As String, ByVal strGeometryType As String) As Boolean
            Dim objGeomObj As PView.GeometryObject = TryCast(objLocated, PView.GeometryObject)
            If strFeatureClass <> "" Then
                If objGeomObj Is Nothing Then Return False
                If String.Compare(GeoMediaExtensions.FeatureClass(objGeomObj.Recordset), strFeatureClass, True) <> 0 Then Return False
            End If
            If strGeometryType <> "" Then
                If objGeomObj Is Nothing OrElse objGeomObj.Geometry Is Nothing Then Return False
                If String.Compare(objGeomObj.Geometry.Type, strGeometryType, True) <> 0 Then Return False
            End If
            Return True
        End Function

    End Module

End Namespace
