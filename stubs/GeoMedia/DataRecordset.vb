' Stand-in for GeoMedia (Intergraph.GeoMedia.GDO, PDBPipe, PClient): recordsets and fields on SQLite.
' GDO.GRecordset holds the work; PDBPipe.GRecordset and PClient.GRecordset derive from it, so the three
' are distinct types (overloads on them stay legal) and every recordset the stand-in makes (always a
' PClient.GRecordset) converts to each of them.
Imports System.Collections
Imports System.Data
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Intergraph.GeoMedia.GDO

    ''' <summary>One column of a recordset.</summary>
    Friend NotInheritable Class ColumnInfo
        Public Name As String
        Public SourceTable As String
        Public SourceField As String
        Public FieldType As Short
        Public Updatable As Boolean
    End Class

    ''' <summary>One row of a recordset; a deleted row keeps its place until the recordset is reopened.</summary>
    Friend NotInheritable Class RowData
        Public Values As Object()
        Public Deleted As Boolean
    End Class

    ''' <summary>
    ''' A recordset: the rows of a SELECT read at open, a current position, and an edit buffer.
    ''' AddNew/Edit/Update/Delete write to the base table at once (INSERT/UPDATE/DELETE with parameters),
    ''' inside the database's transaction when one is open.
    ''' </summary>
    Partial Public Class GRecordset
        Friend mDatabase As PClient.GDatabase
        Friend mQuery As String
        Friend mBaseTable As String = ""
        Friend mPipe As PClient.OriginatingPipe
        Friend mColumns As New List(Of ColumnInfo)
        Friend mRows As New List(Of RowData)
        Friend mPos As Integer
        Friend mEditMode As Integer ' 0 none, 1 Edit, 2 AddNew
        Friend mBuffer As Object()
        Friend mClosed As Boolean
        Friend mSpatialOperator As Integer
        Friend mSpatialGeometry As Object
        Private mFields As PClient.GFields
        Private mNotification As PClient.Notification
        Private mProperties As PClient.ExtendedPropertySet

        Friend Sub New()
        End Sub

#Region " Opening "

        ''' <summary>Opens a recordset on a SELECT. baseTable is the table written to ("" = find it from the columns).</summary>
        Friend Shared Function Open(ByVal db As PClient.GDatabase, ByVal query As String, ByVal baseTable As String, ByVal pipe As PClient.OriginatingPipe,
                                    Optional ByVal spatialOperator As Integer = 0, Optional ByVal spatialGeometry As Object = Nothing) As PClient.GRecordset
            Dim rs As New PClient.GRecordset
            rs.mDatabase = db
            rs.mQuery = query
            rs.mPipe = pipe
            rs.mSpatialOperator = spatialOperator
            rs.mSpatialGeometry = spatialGeometry
            rs.Fill()
            If baseTable <> "" Then
                rs.mBaseTable = baseTable
            Else
                For Each c As ColumnInfo In rs.mColumns
                    If c.SourceTable <> "" Then
                        rs.mBaseTable = c.SourceTable
                        Exit For
                    End If
                Next
            End If
            For Each c As ColumnInfo In rs.mColumns
                If c.SourceTable = "" AndAlso baseTable <> "" Then c.SourceTable = baseTable
                c.Updatable = rs.mBaseTable <> "" AndAlso String.Equals(c.SourceTable, rs.mBaseTable, StringComparison.OrdinalIgnoreCase)
            Next
            Return rs
        End Function

        ''' <summary>Runs the query and reads all rows.</summary>
        Friend Sub Fill()
            Dim columns As New List(Of ColumnInfo)
            Dim rows As New List(Of RowData)
            Using cmd As SqliteCommand = mDatabase.NewCommand(mQuery)
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    Dim schema As DataTable = reader.GetSchemaTable()
                    For i As Integer = 0 To reader.FieldCount - 1
                        Dim c As New ColumnInfo
                        c.Name = reader.GetName(i)
                        c.SourceTable = TextOf(schema.Rows(i)("BaseTableName"))
                        c.SourceField = TextOf(schema.Rows(i)("BaseColumnName"))
                        If c.SourceField = "" Then c.SourceField = c.Name
                        c.FieldType = FieldTypeOf(reader.GetDataTypeName(i), c.SourceField)
                        columns.Add(c)
                    Next
                    While reader.Read()
                        Dim values(columns.Count - 1) As Object
                        For i As Integer = 0 To columns.Count - 1
                            values(i) = reader.GetValue(i)
                        Next
                        rows.Add(New RowData With {.Values = values})
                    End While
                End Using
            End Using
            ' Columns without a declared type (expressions) take the type of their values.
            For i As Integer = 0 To columns.Count - 1
                If columns(i).FieldType = 0 Then
                    columns(i).FieldType = PClient.GConstants.gdbText
                    For Each r As RowData In rows
                        If TypeOf r.Values(i) Is Long Then columns(i).FieldType = PClient.GConstants.gdbLong : Exit For
                        If TypeOf r.Values(i) Is Double Then columns(i).FieldType = PClient.GConstants.gdbDouble : Exit For
                        If TypeOf r.Values(i) Is String Then Exit For
                    Next
                End If
            Next
            For Each r As RowData In rows
                For i As Integer = 0 To columns.Count - 1
                    r.Values(i) = FromDb(r.Values(i), columns(i).FieldType)
                Next
            Next
            If mColumns.Count = 0 Then
                mColumns = columns
            End If
            ' A spatial filter keeps the rows whose geometry (first geometry field) is in the relation.
            If mSpatialGeometry IsNot Nothing Then
                Dim g As Integer = mColumns.FindIndex(Function(c) IsGeometryType(c.FieldType))
                rows = rows.FindAll(Function(r) g >= 0 AndAlso TypeOf r.Values(g) Is String AndAlso
                    PClient.SpatialRelation.Test(PBasic.GeometryText.Read(CStr(r.Values(g))), mSpatialOperator, mSpatialGeometry))
            End If
            mRows = rows
            mPos = 0
            mEditMode = 0
            mClosed = False
        End Sub

        ''' <summary>A recordset of its own on the same rows (not read again), standing on the row of bookmark.</summary>
        Friend Function CopyAt(ByVal bookmark As Object) As PClient.GRecordset
            Dim rs As PClient.GRecordset = DirectCast(MemberwiseClone(), PClient.GRecordset)
            rs.mFields = Nothing : rs.mNotification = Nothing : rs.mProperties = Nothing : rs.mBuffer = Nothing
            rs.mRows = New List(Of RowData)(mRows)
            rs.Bookmark = bookmark
            Return rs
        End Function

        ''' <summary>Reads the query again (Notification.Reopen, pipe output after Close).</summary>
        Friend Sub Reopen()
            If mQuery IsNot Nothing Then
                Fill()
            Else
                mPos = 0
                mEditMode = 0
                mClosed = False
            End If
        End Sub

        Private Shared Function TextOf(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Return CStr(value)
        End Function

        Friend Shared Function IsGeometryType(ByVal fieldType As Short) As Boolean
            Return fieldType = PClient.GConstants.gdbSpatial OrElse fieldType = PClient.GConstants.gdbGraphic
        End Function

        ''' <summary>
        ''' GeoMedia field type (GConstants) from the declared SQLite column type. A geometry column is
        ''' one declared GEOMETRY/SPATIAL (or GRAPHIC), or a text column named Geometry or Geom_*.
        ''' 0 when there is no declared type (an expression).
        ''' </summary>
        Friend Shared Function FieldTypeOf(ByVal declared As String, ByVal fieldName As String) As Short
            Dim d As String = If(declared, "").ToUpperInvariant()
            Dim n As String = If(fieldName, "").ToUpperInvariant()
            If d.Contains("GRAPHIC") Then Return PClient.GConstants.gdbGraphic
            If d.Contains("GEOM") OrElse d.Contains("SPATIAL") Then Return PClient.GConstants.gdbSpatial
            If (d = "" OrElse d.Contains("TEXT") OrElse d.Contains("CHAR") OrElse d.Contains("MEMO")) AndAlso
                (n = "GEOMETRY" OrElse n.StartsWith("GEOM_")) Then Return PClient.GConstants.gdbSpatial
            If d = "" Then Return 0
            If d.Contains("BOOL") OrElse d = "BIT" OrElse d.Contains("YESNO") Then Return PClient.GConstants.gdbBoolean
            If d.Contains("TINYINT") OrElse d = "BYTE" Then Return PClient.GConstants.gdbByte
            If d.Contains("SMALLINT") OrElse d = "SHORT" Then Return PClient.GConstants.gdbInteger
            If d.Contains("INT") OrElse d = "LONG" OrElse d = "COUNTER" OrElse d = "AUTOINCREMENT" Then Return PClient.GConstants.gdbLong
            If d.Contains("CURRENCY") OrElse d.Contains("MONEY") Then Return PClient.GConstants.gdbCurrency
            If d.Contains("SINGLE") Then Return PClient.GConstants.gdbSingle
            If d.Contains("REAL") OrElse d.Contains("DOUB") OrElse d.Contains("FLOA") OrElse d.Contains("NUMERIC") OrElse d.Contains("DECIMAL") Then Return PClient.GConstants.gdbDouble
            If d.Contains("DATE") OrElse d.Contains("TIME") Then Return PClient.GConstants.gdbDate
            If d.Contains("MEMO") OrElse d.Contains("LONGTEXT") OrElse d.Contains("CLOB") Then Return PClient.GConstants.gdbMemo
            If d.Contains("BLOB") OrElse d.Contains("BINARY") OrElse d.Contains("IMAGE") Then Return PClient.GConstants.gdbLongBinary
            If d.Contains("GUID") OrElse d.Contains("UNIQUEIDENTIFIER") Then Return PClient.GConstants.gdbGuid
            Return PClient.GConstants.gdbText
        End Function

        ''' <summary>A value as read from SQLite, in the type the field type gives (Long is 32-bit as in Access).</summary>
        Friend Shared Function FromDb(ByVal value As Object, ByVal fieldType As Short) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            Try
                Select Case fieldType
                    Case PClient.GConstants.gdbBoolean
                        If TypeOf value Is String Then Return CBool(value)
                        Return Convert.ToInt64(value) <> 0
                    Case PClient.GConstants.gdbByte
                        If TypeOf value Is Long Then Return CByte(value)
                    Case PClient.GConstants.gdbInteger
                        If TypeOf value Is Long Then Return CShort(value)
                    Case PClient.GConstants.gdbLong
                        If TypeOf value Is Long AndAlso CLng(value) >= Integer.MinValue AndAlso CLng(value) <= Integer.MaxValue Then Return CInt(value)
                    Case PClient.GConstants.gdbCurrency, PClient.GConstants.gdbSingle, PClient.GConstants.gdbDouble
                        If TypeOf value Is Long Then Return CDbl(value)
                End Select
            Catch ex As OverflowException
            End Try
            Return value
        End Function

        ''' <summary>A value to bind as a parameter: geometry objects become storage text.</summary>
        Friend Shared Function ToDb(ByVal value As Object, ByVal fieldType As Short) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            ' Geometry values are bound as PBasic storage text (bytes are read as UTF-8), whereas
            ' GeoMedia geometry columns store binary geometry blobs.
            If IsGeometryType(fieldType) Then
                If TypeOf value Is String Then Return value
                If TypeOf value Is Byte() Then Return System.Text.Encoding.UTF8.GetString(DirectCast(value, Byte()))
                Return PBasic.GeometryText.Write(value)
            End If
            If TypeOf value Is Boolean Then Return If(CBool(value), 1L, 0L)
            Return value
        End Function

#End Region

#Region " Position "

        Friend ReadOnly Property HasCurrent As Boolean
            Get
                Return Not mClosed AndAlso mPos >= 0 AndAlso mPos < mRows.Count
            End Get
        End Property

        Private ReadOnly Property LiveCount As Integer
            Get
                Dim n As Integer = 0
                For Each r As RowData In mRows
                    If Not r.Deleted Then n += 1
                Next
                Return n
            End Get
        End Property

        Private Sub CheckOpen()
            If mClosed Then Throw New InvalidOperationException("Operation is not allowed when the recordset is closed.")
        End Sub

        Private Sub CheckCurrent()
            CheckOpen()
            If Not HasCurrent Then Throw New InvalidOperationException("No current record.")
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return mClosed OrElse LiveCount = 0 OrElse mPos >= mRows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return mClosed OrElse LiveCount = 0 OrElse mPos < 0
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                If mClosed Then Return 0
                Return LiveCount
            End Get
        End Property

        Public Sub MoveFirst()
            CheckOpen()
            mEditMode = 0
            mPos = 0
            While mPos < mRows.Count AndAlso mRows(mPos).Deleted
                mPos += 1
            End While
        End Sub

        Public Sub MoveLast()
            CheckOpen()
            mEditMode = 0
            mPos = mRows.Count - 1
            While mPos >= 0 AndAlso mRows(mPos).Deleted
                mPos -= 1
            End While
            If mPos < 0 Then mPos = mRows.Count
        End Sub

        ''' <summary>Moves on, also from a row just deleted (even the last one left).</summary>
        Public Sub MoveNext()
            CheckOpen()
            If mPos >= mRows.Count Then Throw New InvalidOperationException("No current record.")
            mEditMode = 0
            mPos += 1
            While mPos < mRows.Count AndAlso mRows(mPos).Deleted
                mPos += 1
            End While
        End Sub

        Public Sub MovePrevious()
            CheckOpen()
            If BOF Then Throw New InvalidOperationException("No current record.")
            mEditMode = 0
            mPos -= 1
            While mPos >= 0 AndAlso mRows(mPos).Deleted
                mPos -= 1
            End While
        End Sub

        ''' <summary>Moves Rows rows from the current row, or from the row of StartBookmark when given.</summary>
        Public Sub Move(ByVal Rows As Integer, Optional ByVal StartBookmark As Object = Nothing)
            CheckOpen()
            mEditMode = 0
            Dim start As Integer = mPos
            If StartBookmark IsNot Nothing AndAlso Not TypeOf StartBookmark Is System.Reflection.Missing Then start = CInt(StartBookmark)
            Dim target As Integer = start + Rows
            If target < 0 Then
                mPos = -1
            ElseIf target >= mRows.Count Then
                mPos = mRows.Count
            Else
                mPos = target
            End If
        End Sub

        ''' <summary>The current row's bookmark; setting it makes that row current.</summary>
        Public Property Bookmark As Object
            Get
                CheckCurrent()
                Return mPos
            End Get
            Set(ByVal value As Object)
                CheckOpen()
                Dim target As Integer = CInt(value)
                If target < 0 OrElse target >= mRows.Count Then Throw New ArgumentException("Not a valid bookmark.")
                mEditMode = 0
                mPos = target
            End Set
        End Property

#End Region

#Region " Fields "

        Public ReadOnly Property GFields As PClient.GFields
            Get
                If mFields Is Nothing Then mFields = New PClient.GFields(Me)
                Return mFields
            End Get
        End Property

        Friend Function ColumnIndex(ByVal name As String) As Integer
            For i As Integer = 0 To mColumns.Count - 1
                If String.Equals(mColumns(i).Name, name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Friend Function GetFieldValue(ByVal index As Integer) As Object
            If mEditMode <> 0 Then Return mBuffer(index)
            CheckCurrent()
            Return mRows(mPos).Values(index)
        End Function

        Friend Sub SetFieldValue(ByVal index As Integer, ByVal value As Object)
            CheckOpen()
            If mEditMode = 0 Then Throw New InvalidOperationException("Update or CancelUpdate without AddNew or Edit.")
            Dim c As ColumnInfo = mColumns(index)
            If Not c.Updatable Then Throw New InvalidOperationException("Field '" & c.Name & "' is not updatable.")
            mBuffer(index) = FromDb(ToDb(value, c.FieldType), c.FieldType)
        End Sub

#End Region

#Region " Editing "

        Private Sub CheckUpdatable()
            CheckOpen()
            If mBaseTable = "" OrElse mDatabase Is Nothing Then Throw New InvalidOperationException("The recordset is not updatable.")
        End Sub

        ''' <summary>
        ''' Starts a new row. The table's autoincrement key (its INTEGER PRIMARY KEY) gets its value here,
        ''' so it can be read before Update.
        ''' </summary>
        Public Sub AddNew()
            CheckUpdatable()
            Dim buffer(mColumns.Count - 1) As Object
            For i As Integer = 0 To buffer.Length - 1
                buffer(i) = DBNull.Value
            Next
            Dim keyColumn As String = mDatabase.AutoIncrementColumn(mBaseTable)
            If keyColumn <> "" Then
                For i As Integer = 0 To mColumns.Count - 1
                    If mColumns(i).Updatable AndAlso String.Equals(mColumns(i).SourceField, keyColumn, StringComparison.OrdinalIgnoreCase) Then
                        buffer(i) = FromDb(mDatabase.NextId(mBaseTable, keyColumn), mColumns(i).FieldType)
                        Exit For
                    End If
                Next
            End If
            mBuffer = buffer
            mEditMode = 2
        End Sub

        Public Sub Edit()
            CheckUpdatable()
            CheckCurrent()
            mBuffer = CType(mRows(mPos).Values.Clone(), Object())
            mEditMode = 1
        End Sub

        Public Sub CancelUpdate()
            mEditMode = 0
            mBuffer = Nothing
        End Sub

        ''' <summary>Writes the row started by AddNew or Edit to the table.</summary>
        Public Sub Update()
            CheckOpen()
            If mEditMode = 0 Then Throw New InvalidOperationException("Update or CancelUpdate without AddNew or Edit.")
            Dim names As New List(Of String)
            Dim values As New List(Of Object)
            Dim rowid As Long
            If mEditMode = 2 Then
                For i As Integer = 0 To mColumns.Count - 1
                    If mColumns(i).Updatable AndAlso Not TypeOf mBuffer(i) Is DBNull Then
                        names.Add(Quote(mColumns(i).SourceField))
                        values.Add(ToDb(mBuffer(i), mColumns(i).FieldType))
                    End If
                Next
                Dim params As New List(Of String)
                For i As Integer = 0 To names.Count - 1
                    params.Add("@p" & i)
                Next
                Dim insert As String
                If names.Count = 0 Then
                    insert = "INSERT INTO " & Quote(mBaseTable) & " DEFAULT VALUES"
                Else
                    insert = "INSERT INTO " & Quote(mBaseTable) & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", params) & ")"
                End If
                mDatabase.ExecuteNonQuery(insert, values.ToArray())
                rowid = CLng(mDatabase.ExecuteScalar("SELECT last_insert_rowid()"))
            Else
                rowid = FindRowId(mRows(mPos).Values)
                Dim sets As New List(Of String)
                For i As Integer = 0 To mColumns.Count - 1
                    If mColumns(i).Updatable Then
                        sets.Add(Quote(mColumns(i).SourceField) & " = @p" & values.Count)
                        values.Add(ToDb(mBuffer(i), mColumns(i).FieldType))
                    End If
                Next
                values.Add(rowid)
                mDatabase.ExecuteNonQuery("UPDATE " & Quote(mBaseTable) & " SET " & String.Join(", ", sets) & " WHERE rowid = @p" & (values.Count - 1), values.ToArray())
            End If
            ' Read the stored row back, so the recordset shows what the table holds.
            Dim row As Object() = CType(mBuffer.Clone(), Object())
            ReadBack(rowid, row)
            If mEditMode = 2 Then
                mRows.Add(New RowData With {.Values = row})
            Else
                mRows(mPos).Values = row
            End If
            mEditMode = 0
            mBuffer = Nothing
        End Sub

        ''' <summary>Deletes the current row from the table; it stays current until the next move.</summary>
        Public Sub Delete()
            CheckUpdatable()
            CheckCurrent()
            If mRows(mPos).Deleted Then Throw New InvalidOperationException("Record is deleted.")
            Dim rowid As Long = FindRowId(mRows(mPos).Values)
            mDatabase.ExecuteNonQuery("DELETE FROM " & Quote(mBaseTable) & " WHERE rowid = @p0", New Object() {rowid})
            mRows(mPos).Deleted = True
            mEditMode = 0
        End Sub

        Public Sub Close()
            mClosed = True
            mEditMode = 0
            mBuffer = Nothing
            mRows = New List(Of RowData)
        End Sub

        Friend Shared Function Quote(ByVal name As String) As String
            Return "[" & name & "]"
        End Function

        ''' <summary>The rowid of a row, found by the table's primary key or else by all its values.</summary>
        Private Function FindRowId(ByVal original As Object()) As Long
            Dim keys As List(Of String) = mDatabase.PrimaryKeyColumns(mBaseTable)
            Dim useKeys As Boolean = keys.Count > 0
            For Each k As String In keys
                If Not HasUpdatableColumn(k) Then useKeys = False
            Next
            Dim conditions As New List(Of String)
            Dim values As New List(Of Object)
            For i As Integer = 0 To mColumns.Count - 1
                Dim c As ColumnInfo = mColumns(i)
                If Not c.Updatable Then Continue For
                If useKeys AndAlso Not keys.Exists(Function(k) String.Equals(k, c.SourceField, StringComparison.OrdinalIgnoreCase)) Then Continue For
                conditions.Add(Quote(c.SourceField) & " IS @p" & values.Count)
                values.Add(ToDb(original(i), c.FieldType))
            Next
            If conditions.Count = 0 Then Throw New InvalidOperationException("The row cannot be identified in " & mBaseTable & ".")
            Dim found As Object = mDatabase.ExecuteScalar("SELECT rowid FROM " & Quote(mBaseTable) & " WHERE " & String.Join(" AND ", conditions) & " LIMIT 1", values.ToArray())
            If found Is Nothing OrElse TypeOf found Is DBNull Then Throw New InvalidOperationException("The row is no longer in " & mBaseTable & ".")
            Return CLng(found)
        End Function

        Private Function HasUpdatableColumn(ByVal sourceField As String) As Boolean
            For Each c As ColumnInfo In mColumns
                If c.Updatable AndAlso String.Equals(c.SourceField, sourceField, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        Private Sub ReadBack(ByVal rowid As Long, ByVal row As Object())
            Dim names As New List(Of String)
            Dim indexes As New List(Of Integer)
            For i As Integer = 0 To mColumns.Count - 1
                If mColumns(i).Updatable Then
                    names.Add(Quote(mColumns(i).SourceField))
                    indexes.Add(i)
                End If
            Next
            If names.Count = 0 Then Return
            Using cmd As SqliteCommand = mDatabase.NewCommand("SELECT " & String.Join(", ", names) & " FROM " & Quote(mBaseTable) & " WHERE rowid = @p0", rowid)
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    If reader.Read() Then
                        For j As Integer = 0 To indexes.Count - 1
                            row(indexes(j)) = FromDb(reader.GetValue(j), mColumns(indexes(j)).FieldType)
                        Next
                    End If
                End Using
            End Using
        End Sub

#End Region

#Region " Extensions "

        ''' <summary>"Notification", "OriginatingPipe" (Nothing for a recordset opened from SQL) or "ExtendedPropertySet".</summary>
        Public Function GetExtension(ByVal Name As String) As Object
            Select Case If(Name, "").ToLowerInvariant()
                Case "notification"
                    If mNotification Is Nothing Then mNotification = New PClient.Notification(Me)
                    Return mNotification
                Case "originatingpipe"
                    Return mPipe
                Case "extendedpropertyset"
                    If mProperties Is Nothing Then
                        ' PrimaryGeometryFieldName: the first geometry field, "" when there is none.
                        mProperties = New PClient.ExtendedPropertySet
                        Dim primary As String = ""
                        For Each c As ColumnInfo In mColumns
                            If IsGeometryType(c.FieldType) Then
                                primary = c.Name
                                Exit For
                            End If
                        Next
                        mProperties.SetValue("PrimaryGeometryFieldName", primary)
                    End If
                    Return mProperties
            End Select
            Throw New ArgumentException("Extension '" & Name & "' is not supported.")
        End Function

#End Region

    End Class

    ''' <summary>The fields of a recordset: Item by name or by 0-based index.</summary>
    Partial Public Class GFields
        Implements IEnumerable

        Friend ReadOnly mRecordset As GRecordset
        Private ReadOnly mItems As New List(Of PClient.GField)

        Friend Sub New(ByVal rs As GRecordset)
            mRecordset = rs
            For i As Integer = 0 To rs.mColumns.Count - 1
                mItems.Add(New PClient.GField(rs, i))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As PClient.GField
            Get
                If TypeOf Index Is String Then
                    Dim i As Integer = mRecordset.ColumnIndex(CStr(Index))
                    If i < 0 Then Throw New ArgumentException("Item not found in this collection: " & CStr(Index) & ".")
                    Return mItems(i)
                End If
                Dim n As Integer = CInt(Index)
                If n < 0 OrElse n >= mItems.Count Then Throw New ArgumentOutOfRangeException("Index", "Item not found in this collection: " & n & ".")
                Return mItems(n)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mItems.GetEnumerator()
        End Function
    End Class

    ''' <summary>A field: its Value is the current row's (or, while editing, the edit buffer's).</summary>
    Partial Public Class GField
        Friend ReadOnly mRecordset As GRecordset
        Friend ReadOnly mIndex As Integer

        Friend Sub New(ByVal rs As GRecordset, ByVal index As Integer)
            mRecordset = rs
            mIndex = index
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mRecordset.mColumns(mIndex).Name
            End Get
        End Property

        ''' <summary>GeoMedia field type (GConstants): gdbLong 4, gdbText 10, gdbSpatial 32, ...</summary>
        Public ReadOnly Property Type As Short
            Get
                Return mRecordset.mColumns(mIndex).FieldType
            End Get
        End Property

        Public ReadOnly Property SourceTable As String
            Get
                Return mRecordset.mColumns(mIndex).SourceTable
            End Get
        End Property

        Public ReadOnly Property SourceField As String
            Get
                Return mRecordset.mColumns(mIndex).SourceField
            End Get
        End Property

        ''' <summary>DBNull for Null. A geometry field holds its storage text (see GeometryStorageService).</summary>
        Public Property Value As Object
            Get
                Return mRecordset.GetFieldValue(mIndex)
            End Get
            Set(ByVal value As Object)
                mRecordset.SetFieldValue(mIndex, value)
            End Set
        End Property
    End Class

End Namespace

Namespace Intergraph.GeoMedia.PDBPipe

    Partial Public Class GRecordset
        Inherits GDO.GRecordset

        Friend Sub New()
        End Sub
    End Class

End Namespace

Namespace Intergraph.GeoMedia.PClient

    Partial Public Class GRecordset
        Inherits PDBPipe.GRecordset

        Friend Sub New()
        End Sub
    End Class

    Partial Public Class GFields
        Inherits GDO.GFields

        Friend Sub New(ByVal rs As GDO.GRecordset)
            MyBase.New(rs)
        End Sub
    End Class

    Partial Public Class GField
        Inherits GDO.GField

        Friend Sub New(ByVal rs As GDO.GRecordset, ByVal index As Integer)
            MyBase.New(rs, index)
        End Sub
    End Class

End Namespace
