' Wraps OLE DB work: running parameterized SQL, counting rows, copying one record's fields onto
' another and reading typed values from data readers. The Execute functions open a closed
' connection and build their command through BindParameters, which turns each extra argument into
' a typed positional ? parameter via GetOleDbParameter. The typed getters all read the column as
' text through GetStr and parse that, so NULL and empty text give the default. Members marked
' Extension can also be called as methods on a connection or reader.
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Globalization
Imports System.Data
Imports System.Windows.Forms

Public Class OleDbInterface
    
End Class

Public Module OleDbExtensions

    ''' <summary>
    ''' Read from the current culture when the module loads; the implicit String-to-Char conversion
    ''' keeps the first character. String2Integer and String2Double replace it with "." before
    ''' parsing.
    ''' </summary>
    Public DecimalSeparator As Char = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

    ''' <summary>
    ''' Returns the first column of the first row as text. Nothing, DBNull, or a value with no
    ''' String conversion (InvalidCastException) gives "", so an empty string cannot be told apart
    ''' from a missing row.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ExecuteScalar(connection As OleDbConnection, querystring As String, ParamArray queryparameters() As Object) As String
        Dim wasclosed As Boolean = (connection.State = ConnectionState.Closed)
        If wasclosed Then connection.Open()

        Dim command = BindParameters(connection, querystring, queryparameters)

        Dim result = command.ExecuteScalar()

        Dim r As String
        If result Is Nothing OrElse result Is DBNull.Value Then
            r = ""
        Else
            Try
                ' Implicit conversion under Option Strict Off, so an integer 42 becomes "42".
                r = result
            Catch ex As InvalidCastException
                r = ""
            Catch ex As Exception
                Throw
            End Try
        End If

        Return r

    End Function

    ''' <summary>
    ''' Returns the number of affected rows. This one is not an extension and is called as a plain
    ''' module function.
    ''' </summary>
    Public Function ExecuteNonQuery(connection As OleDbConnection, querystring As String, ParamArray queryparameters() As Object) As Integer
        Try
            If connection.State = ConnectionState.Closed Then connection.Open()

            Dim command = BindParameters(connection, querystring, queryparameters)

            Return command.ExecuteNonQuery()

        Catch ex As Exception
            Throw

        End Try
    End Function

    ''' <summary>
    ''' The caller owns the returned reader and must close it before another command needs the
    ''' connection.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ExecuteReader(connection As OleDbConnection, querystring As String, ParamArray queryparameters() As Object) As OleDbDataReader
        If connection.State = ConnectionState.Closed Then connection.Open()
        Dim command = BindParameters(connection, querystring, queryparameters)
        Return command.ExecuteReader()
    End Function

    ''' <summary>
    ''' Returns a reader already positioned on its first row, or Nothing after closing the reader
    ''' when the query finds no rows.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ExecuteSingle(connection As OleDbConnection, querystring As String, ParamArray queryparameters() As Object) As OleDbDataReader
        Dim rs As OleDbDataReader = ExecuteReader(connection, querystring, queryparameters)
        If connection.State = ConnectionState.Closed Then connection.Open()

        If rs IsNot Nothing AndAlso rs.HasRows Then
            rs.Read()
            Return rs
        Else
            If rs IsNot Nothing Then rs.Close()
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Inserts a row holding only the id field. Its value is max + 1, or 0 for an empty table: max
    ''' 41 gives 42. Returns that id, or -1 unless exactly one row was inserted. The table and field
    ''' names are pasted into the SQL text, not bound.
    ''' </summary>
    Public Function AddRow(cnn As OleDbConnection, tablename As String, Optional idfield As String = "ID") As Integer
        If cnn.State = ConnectionState.Closed Then cnn.Open()

        Dim maxid As String = ExecuteScalar(cnn, "Select max(" & idfield & ") from " & tablename)
        Dim newid As Integer
        If maxid = "" Then newid = 0 Else newid = CInt(maxid) + 1
        Dim sql As String = "Insert into " & tablename & "(" & idfield & ") VALUES (" & newid & ")"
        Dim numrs As Integer = ExecuteNonQuery(cnn, sql)
        If numrs <> 1 Then Return -1 Else Return newid
    End Function

    ''' <summary>
    ''' Counts by reading to the end, so the reader is used up afterwards. Nothing or a reader with
    ''' no rows gives 0.
    ''' </summary>
    Public Function NumberOfRecords(reader As OleDbDataReader) As Integer
        If reader Is Nothing OrElse Not reader.HasRows Then Return 0
        Dim cnt As Integer = 0
        While reader.Read
            cnt += 1
        End While
        Return cnt
    End Function

    ''' <summary>
    ''' Rewrites the select list into count(*). "SELECT a, b FROM t WHERE x=? ORDER BY a" becomes
    ''' "Select count(*) FROM t WHERE x=?", and sqlpart keeps "a, b". The query must start with
    ''' "select " and contain " from " set off by single spaces. If " from " is absent, IndexOf
    ''' gives -1 and Substring throws.
    ''' </summary>
    Public Function NumberOfRecords(cnn As OleDbConnection, query As String, ParamArray queryparameters() As Object) As Integer
        Dim sqlcount As String = "Select count(*)"
        If query.ToLower.StartsWith("select ") Then
            Dim sqlpart As String = query.Substring(7)
            Dim posstartfrom As Integer = sqlpart.ToLower.IndexOf(" from ")
            sqlcount &= sqlpart.Substring(posstartfrom)

            sqlpart = sqlpart.Substring(0, posstartfrom)
            'order by skal ikke være med i sqlcount
            Dim posstartorderby As Integer = sqlcount.ToLower.IndexOf(" order by ")
            If posstartorderby >= 0 Then sqlcount = sqlcount.Substring(0, posstartorderby)

            ' With DISTINCT in the select list, count(*) would count duplicate rows. The original
            ' query is therefore run and its rows counted one by one.
            If sqlpart.ToLower.IndexOf("distinct") >= 0 Then
                Dim rs As OleDbDataReader = ExecuteReader(cnn, query, queryparameters)
                Dim cnt As Integer = NumberOfRecords(rs)
                rs.Close()
                Return cnt
            Else
                Dim s As String = ExecuteScalar(cnn, sqlcount, queryparameters)
                If s <> "" And IsNumeric(s) Then Return CInt(s)
            End If
        End If
        ' Nothing in an Integer function is 0. Queries not starting with "select " and non-numeric
        ' counts end up here.
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the source row's column names, then copies all of them within the same table. Returns
    ''' False when no row has sourceid.
    ''' </summary>
    Public Function CopyRecord(cnn As OleDbConnection, tablename As String, sourceid As Integer, destinationid As Integer, idfieldname As String) As Boolean
        If cnn.State = ConnectionState.Closed Then cnn.Open()
        Dim rs As OleDbDataReader = ExecuteSingle(cnn, "select * from " & tablename & " where " & idfieldname & "=" & sourceid)
        If rs Is Nothing Then Return False
        Dim fieldnames(rs.FieldCount - 1) As String
        For i As Integer = 0 To rs.FieldCount - 1
            fieldnames(i) = rs.GetName(i)
        Next
        rs.Close()
        Return CopyFields(cnn, tablename, idfieldname, sourceid, tablename, idfieldname, destinationid, fieldnames)
    End Function

    ''' <summary>
    ''' Builds "Update dest Set a=?,b=? where destid=N" from the source row's non-NULL values,
    ''' skipping the source id column. Fields {"ID","Name","Note"} with Note NULL give "Set Name=?".
    ''' NULL source values leave the destination's values untouched. An unknown field name, or a
    ''' missing source row with at least one field, returns False.
    ''' </summary>
    Public Function CopyFields(cnn As OleDbConnection, sourcetablename As String, sourceidfieldname As String, sourceid As Integer, destinationtablename As String, destinationidfieldname As String, destinationid As Integer, ParamArray fieldnames() As String) As Boolean
        Dim setstr As String = ""
        Dim columnindex As Integer
        Dim values As New Generic.List(Of Object)

        If cnn.State = ConnectionState.Closed Then cnn.Open()

        Dim rs As OleDbDataReader = ExecuteSingle(cnn, "select * from " & sourcetablename & " where " & sourceidfieldname & "=" & sourceid)
        For Each fieldname In fieldnames
            Try
                columnindex = rs.GetOrdinal(fieldname)
                If Not IsDBNull(rs.Item(columnindex)) AndAlso rs.GetName(columnindex) <> sourceidfieldname Then
                    If setstr.Length > 0 Then setstr &= ","
                    ' Each value goes in as a ? parameter, so text, dates and decimals keep their type.
                    setstr &= rs.GetName(columnindex) & "=?"
                    values.Add(rs.Item(columnindex))
                End If
            Catch ex As Exception
                If rs IsNot Nothing Then rs.Close()
                Return False
            End Try
        Next
        ' Closed before the update runs on the same connection.
        If rs IsNot Nothing Then rs.Close()
        If setstr.Length > 0 Then
            Dim sql = "Update " & destinationtablename & " Set " & setstr & " where " & destinationidfieldname & "=" & destinationid
            Try
                Dim command As New OleDbCommand(sql, cnn)
                For Each value In values
                    ' OLE DB binds ? markers by position, so values must stay in the same order as
                    ' the names appended to setstr.
                    command.Parameters.AddWithValue("?", value)
                Next
                command.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            ' Nothing to copy counts as success.
            Return True
        End If
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function HasData(reader As OleDbDataReader) As Boolean
        Return reader IsNot Nothing AndAlso reader.HasRows
    End Function

#Region " Get value from datareader "

    Public Function GetStr(therow As OleDbDataReader, columnindex As Integer, Optional defaultvalue As String = "") As String
        If Not therow.IsDBNull(columnindex) Then
            Return CStr(therow.Item(columnindex))
        Else
            Return defaultvalue
        End If
    End Function

    ''' <summary>
    ''' GetOrdinal throws for an unknown name, so the default only covers NULL.
    ''' </summary>
    Public Function GetStr(therow As OleDbDataReader, columnname As String, Optional defaultvalue As String = "") As String
        Dim columnindex As Integer = therow.GetOrdinal(columnname)
        If columnindex >= 0 AndAlso Not therow.IsDBNull(columnindex) Then
            Return CStr(therow.Item(columnindex))
        Else
            Return defaultvalue
        End If
    End Function

    ''' <summary>
    ''' Goes through text, so CInt rounds half to even: "2.5" gives 2 and "3.5" gives 4.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetInteger(therow As OleDbDataReader, Optional columnindex As Integer = 0, Optional defaultvalue As Integer = 0) As Integer
        Dim s As String = GetStr(therow, columnindex).Trim
        If s <> "" Then
            Return CInt(s)
        Else
            Return defaultvalue
        End If
    End Function

    Public Function GetInteger(therow As OleDbDataReader, columnname As String, Optional defaultvalue As Integer = 0) As Integer
        Dim s As String = GetStr(therow, columnname).Trim
        If s <> "" Then
            Return CInt(s)
        Else
            Return defaultvalue
        End If
    End Function

    ''' <summary>
    ''' CDbl parses the text with the current culture, matching how CStr formatted it.
    ''' </summary>
    Public Function GetDouble(therow As OleDbDataReader, columnindex As Integer, Optional defaultvalue As Double = 0.0) As Double
        Dim s As String = GetStr(therow, columnindex).Trim
        If s <> "" Then
            Return CDbl(s)
        Else
            Return defaultvalue
        End If
    End Function

    Public Function GetDouble(therow As OleDbDataReader, columnname As String, Optional defaultvalue As Double = 0.0) As Double
        Dim s As String = GetStr(therow, columnname).Trim
        If s <> "" Then
            Return CDbl(s)
        Else
            Return defaultvalue
        End If
    End Function

    ''' <summary>
    ''' A Boolean column reads as "True" through CStr, which String2Boolean maps to True. An integer
    ''' column holding -1 is also True.
    ''' </summary>
    Public Function GetBoolean(therow As OleDbDataReader, fieldindex As Integer, Optional defaultvalue As Boolean = False) As Boolean
        Dim s As String = GetStr(therow, fieldindex).Trim
        If s <> "" Then
            Return String2Boolean(s)
        Else
            Return defaultvalue
        End If
    End Function

    Public Function GetBoolean(therow As OleDbDataReader, fieldname As String, Optional defaultvalue As Boolean = False) As Boolean
        Dim s As String = GetStr(therow, fieldname).Trim
        If s <> "" Then
            Return String2Boolean(s)
        Else
            Return defaultvalue
        End If
    End Function

    ''' <summary>
    ''' The column must hold a Byte array with image data. NULL, another type or undecodable bytes
    ''' all return defaultvalue.
    ''' </summary>
    Public Function GetBitmap(therow As OleDbDataReader, ordinal As Integer, Optional defaultvalue As System.Drawing.Bitmap = Nothing) As System.Drawing.Bitmap
        Try
            If Not therow.IsDBNull(ordinal) Then
                Try
                    Dim data() As Byte = DirectCast(therow(ordinal), Byte())
                    Dim aBitmap As System.Drawing.Bitmap      ' The Bitmap
                    Dim aMemStream As New MemoryStream(data)
                    ' The stream stays open: GDI+ reads from it for as long as the bitmap lives.
                    aBitmap = New System.Drawing.Bitmap(aMemStream)
                    Return aBitmap
                Catch ex As Exception
                    Return defaultvalue
                End Try
            Else
                Return defaultvalue
            End If
        Catch ex As Exception
            Return defaultvalue
        End Try
    End Function

    Public Function GetBitmap(therow As OleDbDataReader, columnname As String, Optional defaultvalue As System.Drawing.Bitmap = Nothing) As System.Drawing.Bitmap
        Dim columnindex As Integer = therow.GetOrdinal(columnname)
        Return GetBitmap(therow, columnindex, defaultvalue)
    End Function

#End Region

    ''' <summary>
    ''' ByRef, so the caller's variable is set to Nothing as well as the connection being closed.
    ''' </summary>
    Public Sub Release(ByRef cnn As OleDbConnection)
        If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then cnn.Close()
        cnn = Nothing
    End Sub

    ''' <summary>
    ''' Adds one parameter per argument in the order given; that order must match the ? markers in
    ''' querystring.
    ''' </summary>
    Private Function BindParameters(connection As OleDbConnection, querystring As String, ParamArray binds As Object()) As OleDbCommand
        Dim command As New OleDbCommand(querystring, connection)

        Dim bind As Object
        For Each bind In binds
            Dim para = GetOleDbParameter(bind)
            command.Parameters.Add(para)
        Next

        Return command

    End Function

    Public Function GetOleDbParameter(p As Object) As OleDbParameter
        Dim dbpara As New OleDbParameter()
        Dim specvalue() As Byte = Nothing
        ' Empty marks that no type matched; it decides below whether a value is set.
        dbpara.OleDbType = OleDbType.Empty

        If TypeOf p Is String Then
            dbpara.OleDbType = OleDbType.VarChar
        ElseIf TypeOf p Is Integer Then
            dbpara.OleDbType = OleDbType.Integer
        ElseIf TypeOf p Is Double Then
            dbpara.OleDbType = OleDbType.Double
        ElseIf TypeOf p Is DateTime Then
            dbpara.OleDbType = OleDbType.Date
        ElseIf TypeOf p Is Boolean Then
            ' Booleans are bound as Integer, so True is sent as VB's -1.
            dbpara.OleDbType = OleDbType.Integer
        ElseIf TypeOf p Is System.Drawing.Image Then
            dbpara.OleDbType = OleDbType.Binary
            ' Images are re-encoded as JPEG bytes before binding.
            specvalue = GetImageByteArray(CType(p, System.Drawing.Image))
        ElseIf TypeOf p Is System.Drawing.Bitmap Then
            dbpara.OleDbType = OleDbType.Binary
            specvalue = GetImageByteArray(CType(p, System.Drawing.Image))
        Else
            ' Any other type, Nothing included, shows this message and returns a parameter with
            ' type Empty and no value.
            MsgBox("Feil type i GetOleDbParameter ")
        End If

        If dbpara.OleDbType <> OleDbType.Empty Then
            If specvalue IsNot Nothing Then
                dbpara.Value = specvalue
            Else
                dbpara.Value = p
            End If

        End If
        Return dbpara
    End Function

#Region " conversions "

    ''' <summary>
    ''' Case-insensitive, with Norwegian "ja" and "nei" accepted too. Text that is not recognised is
    ''' False. The input is not trimmed here; the getters trim first.
    ''' </summary>
    Public Function String2Boolean(stringvalue As String) As Boolean
        stringvalue = stringvalue.ToLower
        Select Case stringvalue
            Case "", "0", "false", "no", "nei"
                Return False
            Case "1", "-1", "true", "ja", "yes"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Spaces are removed and the culture's decimal separator becomes ".". With "," as separator,
    ''' "1 234,6" turns into "1234.6" and rounds to 1235. "true" gives -1 to match VB's True.
    ''' </summary>
    Public Function String2Integer(stringvalue As String) As Integer
        stringvalue = stringvalue.ToLower.Replace(" ", "").Replace(DecimalSeparator, ".")
        Select Case stringvalue
            Case "", "0", "false"
                Return 0
            Case "true"
                Return -1
            Case Else
                Return CInt(Double.Parse(stringvalue, CultureInfo.InvariantCulture))
        End Select
    End Function

    Public Function String2Double(stringvalue As String) As Double
        stringvalue = stringvalue.ToLower.Replace(" ", "").Replace(DecimalSeparator, ".")
        Return Double.Parse(stringvalue, CultureInfo.InvariantCulture)
    End Function

#End Region

#Region " form "

    ''' <summary>
    ''' Compares for equality, so this is True only while Shift alone is held; Shift plus Ctrl gives
    ''' False. ControlKey works the same way.
    ''' </summary>
    Public Function ShiftKey() As Boolean
        Return Control.ModifierKeys = Keys.Shift
    End Function

    Public Function ControlKey() As Boolean
        Return Control.ModifierKeys = Keys.Control
    End Function

#End Region

    ''' <summary>
    ''' Copies the image into a new Bitmap and saves it as JPEG, so the stored bytes are lossy even
    ''' for PNG sources.
    ''' </summary>
    Private Function GetImageByteArray(ByVal img As System.Drawing.Image) As Byte()
        Dim aMemStream As New MemoryStream
        Dim aBitmap As New System.Drawing.Bitmap(img)
        aBitmap.Save(aMemStream, ImageFormat.Jpeg)
        Dim aByteArray() As Byte = aMemStream.ToArray
        aBitmap.Dispose()
        aMemStream.Dispose()
        Return aByteArray
    End Function


End Module
