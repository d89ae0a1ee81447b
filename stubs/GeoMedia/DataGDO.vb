' Stand-in for GeoMedia (Intergraph.GeoMedia.PDBPipe, ExecuteSQLExtension): union pipe, queries and ExecuteSQL.
Imports System.Runtime.InteropServices

Namespace Intergraph.GeoMedia.PDBPipe

    ''' <summary>Recordsets given to a pipe (1-based).</summary>
    Partial Public Class GRecordsets
        Inherits GeoMedia.ItemList(Of GDO.GRecordset)

        Public Sub Append(ByVal Recordset As GDO.GRecordset)
            mItems.Add(Recordset)
        End Sub
    End Class

    ''' <summary>
    ''' The rows of all its input recordsets in one recordset, with the first input's fields (matched
    ''' by name in the others). The output is read-only.
    ''' </summary>
    <ProgId("GeoMedia.UnionPipe")>
    Partial Public Class UnionPipe
        Private ReadOnly mInputs As New GRecordsets

        Public ReadOnly Property InputRecordsets As GRecordsets
            Get
                Return mInputs
            End Get
        End Property

        Public ReadOnly Property OutputRecordset As PClient.GRecordset
            Get
                Dim output As New PClient.GRecordset
                If mInputs.Count = 0 Then Return output
                Dim first As GDO.GRecordset = mInputs.Item(1)
                For Each c As GDO.ColumnInfo In first.mColumns
                    output.mColumns.Add(New GDO.ColumnInfo With {.Name = c.Name, .SourceTable = c.SourceTable, .SourceField = c.SourceField, .FieldType = c.FieldType, .Updatable = False})
                Next
                For Each input As GDO.GRecordset In mInputs
                    Dim map(output.mColumns.Count - 1) As Integer
                    For i As Integer = 0 To map.Length - 1
                        map(i) = input.ColumnIndex(output.mColumns(i).Name)
                    Next
                    For Each r As GDO.RowData In input.mRows
                        If r.Deleted Then Continue For
                        Dim values(map.Length - 1) As Object
                        For i As Integer = 0 To map.Length - 1
                            values(i) = If(map(i) >= 0, r.Values(map(i)), DBNull.Value)
                        Next
                        output.mRows.Add(New GDO.RowData With {.Values = values})
                    Next
                Next
                Return output
            End Get
        End Property
    End Class

    ''' <summary>A named query of the document: its recordset.</summary>
    Partial Public Class Query
        Public Property Name As String = ""
        Public Property Recordset As GRecordset
    End Class

    ''' <summary>Queries by name or 1-based index.</summary>
    Partial Public Class Queries
        Inherits GeoMedia.NamedItemList(Of Query)

        Public Sub Append(ByVal Query As Query)
            mItems.Add(Query)
        End Sub
    End Class

    ''' <summary>A folder of queries with sub-folders (the document's query folder holds "Features").</summary>
    Partial Public Class QueryFolder
        Private ReadOnly mSubFolders As New QueryFolders
        Private ReadOnly mQueries As New Queries

        Public Property Name As String = ""

        Public Function QuerySubFolders() As QueryFolders
            Return mSubFolders
        End Function

        Public Function Queries() As Queries
            Return mQueries
        End Function
    End Class

    ''' <summary>Query folders by name or 1-based index.</summary>
    Partial Public Class QueryFolders
        Inherits GeoMedia.NamedItemList(Of QueryFolder)

        ''' <summary>Adds an empty folder with this name and returns it.</summary>
        Public Function Add(ByVal Name As String) As QueryFolder
            Return Insert(New QueryFolder With {.Name = Name})
        End Function
    End Class

End Namespace

Namespace Intergraph.GeoMedia.ExecuteSQLExtension

    ''' <summary>Runs SQL (one or more statements) on a database, inside its open transaction if any.</summary>
    Partial Public Class ExecuteSQL
        Private ReadOnly mDatabase As PClient.GDatabase

        Friend Sub New(ByVal db As PClient.GDatabase)
            mDatabase = db
        End Sub

        Public Property SQL As String = ""

        Public Sub Execute()
            mDatabase.ExecuteNonQuery(SQL)
        End Sub
    End Class

End Namespace

Namespace Intergraph.GeoMedia.PCSS

    ''' <summary>
    ''' Gives a recordset's geometry in another coordinate system. The stand-in keeps all geometry in
    ''' the document's one coordinate system, so the output is the input recordset itself.
    ''' </summary>
    <ProgId("GeoMedia.CSSTransformPipe")>
    Partial Public Class CSSTransformPipe
        Public Property CoordSystemsMgr As Object
        Public Property InputRecordset As PClient.GRecordset
        Public Property InputGeometryFieldName As String = ""
        Public Property OutputCSGUID As Object

        Public ReadOnly Property OutputRecordset As PClient.GRecordset
            Get
                Return InputRecordset
            End Get
        End Property
    End Class

End Namespace
