Namespace Gardeto.WinMap.Felles

    ''' <summary>
    ''' Recordset helpers as an object, for the callers that create one.
    ''' </summary>
    <CLSCompliant(False)>
    Public Class clsRSUtil

        ''' <summary>
        ''' Name of the recordset's geometry field, "" when it has none.
        ''' </summary>
        Public Function GetGeometryFieldName(ByVal rs As PClient.GRecordset) As String
            Return modRecordset.GetGeometryFieldNameFromRS(rs)
        End Function

    End Class

End Namespace
