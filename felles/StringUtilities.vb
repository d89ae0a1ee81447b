Imports System.Runtime.CompilerServices

Namespace Gardeto.WinMap.Felles

    ''' <summary>
    ''' Conversions that never fail on empty or missing values.
    ''' </summary>
    Public Module StringUtilities

        ''' <summary>
        ''' Converts a value to Integer. Nothing, DBNull, empty text and text that is not a number
        ''' give 0. Numbers with decimals are rounded as CInt does (half to even).
        ''' </summary>
        <Extension()>
        Public Function ToInt(ByVal value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) Then Return 0
            If TypeOf value Is String Then
                Dim s As String = CStr(value).Trim
                If s = "" OrElse Not IsNumeric(s) Then Return 0
                Return CInt(s)
            End If
            If Not IsNumeric(value) Then Return 0
            Return CInt(value)
        End Function

        ''' <summary>
        ''' Converts a value to text. Nothing and DBNull give "".
        ''' </summary>
        <Extension()>
        Public Function ToStr(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return CStr(value)
        End Function

    End Module

End Namespace
