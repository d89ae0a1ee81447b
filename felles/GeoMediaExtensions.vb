Imports System.Runtime.CompilerServices

Namespace Gardeto.WinMap.Felles

    ''' <summary>
    ''' Extension methods on the GeoMedia recordset and application types.
    ''' </summary>
    <CLSCompliant(False)>
    Public Module GeoMediaExtensions

        ''' <summary>
        ''' Text of a field in the current record. Null gives defaultvalue.
        ''' </summary>
        <Extension()>
        Public Function GetString(ByVal rs As PClient.GRecordset, ByVal fieldname As String, Optional ByVal defaultvalue As String = "") As String
            Dim value As Object = rs.GFields(fieldname).Value
            If value Is Nothing OrElse IsDBNull(value) Then Return defaultvalue
            Return CStr(value)
        End Function

        ''' <summary>
        ''' Integer value of a field in the current record. Null, empty text and text that is not a
        ''' number give defaultvalue. Decimals are rounded as CInt does (half to even).
        ''' </summary>
        <Extension()>
        Public Function GetInteger(ByVal rs As PClient.GRecordset, ByVal fieldname As String, Optional ByVal defaultvalue As Integer = 0) As Integer
            Dim value As Object = rs.GFields(fieldname).Value
            If value Is Nothing OrElse IsDBNull(value) Then Return defaultvalue
            If TypeOf value Is String Then
                Dim s As String = CStr(value).Trim
                If s = "" OrElse Not IsNumeric(s) Then Return defaultvalue
                Return CInt(s)
            End If
            Return CInt(value)
        End Function

        ''' <summary>
        ''' Writes a value to a field of the record being edited or added; the caller calls Edit or
        ''' AddNew before and Update after. With emptyasnull, Nothing and "" are written as Null.
        ''' </summary>
        <Extension()>
        Public Sub SetValue(ByVal rs As PClient.GRecordset, ByVal fieldname As String, ByVal value As Object, Optional ByVal emptyasnull As Boolean = False)
            If emptyasnull AndAlso (value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "")) Then
                value = System.DBNull.Value
            End If
            rs.GFields(fieldname).Value = value
        End Sub

        ''' <summary>
        ''' Name of the feature class (table) the recordset's rows come from: the source table of
        ''' its geometry field, or of its first field when it has no geometry. "" when unknown.
        ''' </summary>
        <Extension()>
        Public Function FeatureClass(ByVal rs As PClient.GRecordset) As String
            If rs Is Nothing Then Return ""
            Dim geometryfieldname As String = modRecordset.GetGeometryFieldNameFromRS(rs)
            Dim field As PClient.GField
            If geometryfieldname <> "" Then
                field = rs.GFields(geometryfieldname)
            ElseIf rs.GFields.Count > 0 Then
                field = rs.GFields(0)
            Else
                Return ""
            End If
            Dim table As String = field.SourceTable
            If table Is Nothing Then table = ""
            Return table
        End Function

        ''' <summary>
        ''' Reads the geometry of the current record into geometry. The primary geometry field is
        ''' used when geometryfieldname is empty. geometry is Nothing when the field is Null or the
        ''' geometry is not of type T.
        ''' </summary>
        <Extension()>
        Public Sub GetGeometryObject(Of T As Class)(ByVal rs As PClient.GRecordset, ByRef geometry As T, Optional ByVal geometryfieldname As String = "")
            Dim storageService As PClient.GeometryStorageService
            Dim geom As Object = Nothing

            geometry = Nothing
            If geometryfieldname = "" Then geometryfieldname = modRecordset.GetGeometryFieldNameFromRS(rs)
            Dim value As Object = rs.GFields(geometryfieldname).Value
            If value Is Nothing OrElse IsDBNull(value) Then Exit Sub

            storageService = NOCreateObject("GeoMedia.GeometryStorageService")
            storageService.StorageToGeometry(value, geom)
            geometry = TryCast(geom, T)
            NOReleaseComObject(storageService)
        End Sub

        ''' <summary>
        ''' The map view of the application's active map window, or Nothing when there is none.
        ''' </summary>
        <Extension()>
        Public Function GetMapView(ByVal app As GeoMedia.Application) As MapviewLib.GMMapView
            If app Is Nothing Then Return Nothing
            Dim window As GeoMedia.MapWindow = TryCast(app.ActiveWindow, GeoMedia.MapWindow)
            If window Is Nothing Then Return Nothing
            Return window.MapView
        End Function

    End Module

End Namespace
