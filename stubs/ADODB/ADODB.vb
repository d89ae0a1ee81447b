' Stand-in for ADODB on SQLite (Mono.Data.Sqlite): Connection, Errors, Execute and transactions.
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    ''' <summary>
    ''' A connection to the SQLite file named by "Data Source=" in the connection string.
    ''' A failed call fills Errors and then raises an error, as ADO does.
    ''' </summary>
    Public Class Connection
        Private mConn As SqliteConnection
        Private mTrans As SqliteTransaction
        Private mErrors As New Errors

        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As ObjectStateEnum
            Get
                If mConn Is Nothing Then Return ObjectStateEnum.adStateClosed
                Return ObjectStateEnum.adStateOpen
            End Get
        End Property

        Public ReadOnly Property Errors As Errors
            Get
                Return mErrors
            End Get
        End Property

        ''' <summary>
        ''' Opens the file named by "Data Source=". The file must exist; SQLite does not create it.
        ''' User, password and options are not used by SQLite.
        ''' </summary>
        Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", _
                        Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
            Dim conn As SqliteConnection = Nothing
            Try
                Dim ado As New System.Data.Common.DbConnectionStringBuilder()
                ado.ConnectionString = Me.ConnectionString
                Dim source As Object = Nothing
                If Not ado.TryGetValue("Data Source", source) OrElse CStr(source).Trim() = "" Then
                    Throw New ArgumentException("No Data Source in the connection string.")
                End If
                Dim sb As New SqliteConnectionStringBuilder()
                sb.DataSource = CStr(source).Trim()
                sb.FailIfMissing = True
                conn = New SqliteConnection(sb.ToString())
                conn.Open()
                mConn = conn
            Catch ex As Exception
                If conn IsNot Nothing Then conn.Dispose()
                RaiseError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' BeginTrans is a Sub in this stub, unlike ADO, where it returns the nesting level of the
        ''' new transaction.
        ''' </summary>
        Public Sub BeginTrans()
            CheckOpen()
            Try
                mTrans = mConn.BeginTransaction()
            Catch ex As Exception
                RaiseError(ex)
            End Try
        End Sub

        Public Sub CommitTrans()
            CheckOpen()
            Try
                mTrans.Commit()
                mTrans = Nothing
            Catch ex As Exception
                RaiseError(ex)
            End Try
        End Sub

        Public Sub RollbackTrans()
            CheckOpen()
            Try
                mTrans.Rollback()
                mTrans = Nothing
            Catch ex As Exception
                RaiseError(ex)
            End Try
        End Sub

        ''' <summary>Runs the SQL (inside the open transaction, if any).</summary>
        Public Sub Execute(ByVal CommandText As String)
            ' Execute takes only the command text and returns no Recordset in this stub, unlike
            ' ADO, whose Execute also takes RecordsAffected and Options and returns a Recordset.
            CheckOpen()
            Try
                Using cmd As SqliteCommand = mConn.CreateCommand()
                    cmd.CommandText = CommandText
                    cmd.Transaction = mTrans
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                RaiseError(ex)
            End Try
        End Sub

        ''' <summary>Closes the file; an open transaction is rolled back.</summary>
        Public Sub Close()
            CheckOpen()
            If mTrans IsNot Nothing Then mTrans.Dispose()
            mTrans = Nothing
            mConn.Dispose()
            mConn = Nothing
        End Sub

        Private Sub CheckOpen()
            If mConn Is Nothing Then
                RaiseError(New InvalidOperationException("Operation is not allowed when the object is closed."))
            End If
        End Sub

        ' Replaces the errors with this one and raises it.
        Private Sub RaiseError(ByVal ex As Exception)
            Dim e As New [Error]
            e.Description = ex.Message
            e.Source = ex.Source
            ' Every error gets E_FAIL as its Number and an empty SQLState in this stub, while ADO
            ' takes both from the provider's error.
            e.Number = E_FAIL
            e.SQLState = ""
            If TypeOf ex Is SqliteException Then e.NativeError = CInt(CType(ex, SqliteException).ErrorCode)
            mErrors.Clear()
            mErrors.Add(e)
            Throw New Exception(ex.Message, ex)
        End Sub

        Private Const E_FAIL As Integer = &H80004005
    End Class

    Public Class [Error]
        Public Property Description As String = ""
        Public Property Source As String = ""
        Public Property Number As Integer
        Public Property NativeError As Integer
        Public Property SQLState As String = ""
    End Class

    Public Class Errors
        Implements IEnumerable

        Private mList As New List(Of [Error])

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As [Error]
            Get
                Return mList(CInt(Index))
            End Get
        End Property

        Friend Sub Clear()
            mList.Clear()
        End Sub

        Friend Sub Add(ByVal e As [Error])
            mList.Add(e)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

End Namespace
