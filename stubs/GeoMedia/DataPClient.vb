' Stand-in for GeoMedia (Intergraph.GeoMedia.PClient): connections, database, pipes and services on SQLite.
Imports System.Runtime.InteropServices
Imports System.Data
Imports Mono.Data.Sqlite

Namespace Intergraph.GeoMedia.PClient

    ''' <summary>GeoMedia data constants: field types and recordset types.</summary>
    Public Enum GConstants As Short
        gdbBoolean = 1
        gdbByte = 2
        gdbInteger = 3
        gdbLong = 4
        gdbCurrency = 5
        gdbSingle = 6
        gdbDouble = 7
        gdbDate = 8
        gdbText = 10
        gdbLongBinary = 11
        gdbMemo = 12
        gdbGuid = 15
        gdbSpatial = 32
        gdbGraphic = 33
        gdbOpenDynaset = 2
        gdbOpenSnapshot = 4
    End Enum

    ''' <summary>Connection.Status values.</summary>
    Public Enum ConnectionConstants
        gmcStatusClosed = 0
        gmcStatusOpen = 1
    End Enum

    ''' <summary>
    ''' A data connection. Location is the SQLite file; Type is the GeoMedia data server name
    ''' (e.g. "Access.GDatabase"), which the stand-in only reports. Connect opens the file.
    ''' </summary>
    Partial Public Class DGMConnection
        Private mDatabase As GDatabase
        Private Shared sLastSessionId As Integer

        Public Property Name As String = ""
        Public Property Type As String = ""
        Public Property Location As String = ""
        Public Property ConnectInfo As String = ""

        Public ReadOnly Property Status As ConnectionConstants
            Get
                If mDatabase IsNot Nothing AndAlso mDatabase.IsOpen Then Return ConnectionConstants.gmcStatusOpen
                Return ConnectionConstants.gmcStatusClosed
            End Get
        End Property

        ''' <summary>The connection's database; the same object before and after a reconnect.</summary>
        Public ReadOnly Property Database As GDatabase
            Get
                If mDatabase Is Nothing Then mDatabase = New GDatabase(Me)
                Return mDatabase
            End Get
        End Property

        Public Sub Connect()
            If Status = ConnectionConstants.gmcStatusOpen Then Return
            If Not IO.File.Exists(Location) Then Throw New IO.FileNotFoundException("Cannot open the database '" & Location & "' of connection '" & Name & "'.", Location)
            Dim db As GDatabase = Database
            db.Open(Location)
            sLastSessionId += 1
            db.Properties.SetValue("SessionID", sLastSessionId)
        End Sub

        Public Sub Disconnect()
            If mDatabase IsNot Nothing Then mDatabase.CloseConnection()
        End Sub

        Public Sub CreateOriginatingPipe(ByRef OriginatingPipe As OriginatingPipe)
            OriginatingPipe = New OriginatingPipe(Me)
        End Sub
    End Class

    Partial Public Class Connection
        Inherits DGMConnection
    End Class

    ''' <summary>The document's connections: Item by name (Nothing when missing) or by 1-based index.</summary>
    Partial Public Class Connections
        Inherits GeoMedia.NamedItemList(Of Connection)

        Protected Overrides Function NotFound(ByVal name As String) As Connection
            Return Nothing
        End Function

        Public Sub Add(ByVal Connection As Connection)
            mItems.Add(Connection)
        End Sub

        Public Sub Append(ByVal Connection As Connection)
            mItems.Add(Connection)
        End Sub

        Public Shadows Sub Remove(ByVal Index As Object)
            Dim c As Connection = Item(Index)
            If c IsNot Nothing Then mItems.Remove(c)
        End Sub
    End Class

    ''' <summary>The SQLite database behind a connection: recordsets from SQL, transactions, extensions.</summary>
    Partial Public Class GDatabase
        Friend ReadOnly mOwner As DGMConnection
        Private mConn As SqliteConnection
        Private mTransDepth As Integer
        Private mProperties As ExtendedPropertySet

        Friend Sub New(ByVal owner As DGMConnection)
            mOwner = owner
        End Sub

        ''' <summary>The database file.</summary>
        Public ReadOnly Property Name As String
            Get
                Return mOwner.Location
            End Get
        End Property

        Friend ReadOnly Property IsOpen As Boolean
            Get
                Return mConn IsNot Nothing AndAlso mConn.State = ConnectionState.Open
            End Get
        End Property

        Friend ReadOnly Property Properties As ExtendedPropertySet
            Get
                If mProperties Is Nothing Then mProperties = New ExtendedPropertySet
                Return mProperties
            End Get
        End Property

        Friend Sub Open(ByVal location As String)
            mConn = New SqliteConnection("Data Source=" & location & ";Default Timeout=30")
            mConn.Open()
            mTransDepth = 0
        End Sub

        Friend Sub CloseConnection()
            If mConn IsNot Nothing Then
                mConn.Close()
                mConn.Dispose()
                mConn = Nothing
            End If
            mTransDepth = 0
        End Sub

        ''' <summary>
        ''' A recordset from a SELECT, or from a table when Name is a table name. Type, Options and
        ''' LockEdit are accepted as GeoMedia takes them; every recordset is updatable on its base table.
        ''' </summary>
        Public Function OpenRecordset(ByVal Name As String, Optional ByVal Type As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal LockEdit As Object = Nothing) As GRecordset
            Dim source As String = Name.Trim()
            If source.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) OrElse source.IndexOf(" "c) >= 0 Then
                Return GDO.GRecordset.Open(Me, source, "", Nothing)
            End If
            Return GDO.GRecordset.Open(Me, "SELECT * FROM " & GDO.GRecordset.Quote(source), TableName(source), Nothing)
        End Function

        ''' <summary>Starts a transaction; a nested call starts a savepoint.</summary>
        Public Sub BeginTrans()
            If mTransDepth = 0 Then
                ExecuteNonQuery("BEGIN")
            Else
                ExecuteNonQuery("SAVEPOINT gm" & mTransDepth)
            End If
            mTransDepth += 1
        End Sub

        Public Sub CommitTrans()
            If mTransDepth = 0 Then Throw New InvalidOperationException("CommitTrans without BeginTrans.")
            mTransDepth -= 1
            If mTransDepth = 0 Then
                ExecuteNonQuery("COMMIT")
            Else
                ExecuteNonQuery("RELEASE gm" & mTransDepth)
            End If
        End Sub

        Public Sub Rollback()
            If mTransDepth = 0 Then Throw New InvalidOperationException("Rollback without BeginTrans.")
            mTransDepth -= 1
            If mTransDepth = 0 Then
                ExecuteNonQuery("ROLLBACK")
            Else
                ExecuteNonQuery("ROLLBACK TO gm" & mTransDepth & "; RELEASE gm" & mTransDepth)
            End If
        End Sub

        ''' <summary>"ExecuteSQL" (an ExecuteSQLExtension.ExecuteSQL on this database) or "ExtendedPropertySet".</summary>
        Public Function GetExtension(ByVal Name As String) As Object
            Select Case If(Name, "").ToLowerInvariant()
                Case "executesql"
                    Return New ExecuteSQLExtension.ExecuteSQL(Me)
                Case "extendedpropertyset"
                    Return Properties
            End Select
            Throw New ArgumentException("Extension '" & Name & "' is not supported.")
        End Function

#Region " SQLite helpers "

        Friend Function NewCommand(ByVal commandText As String, ByVal ParamArray values As Object()) As SqliteCommand
            If Not IsOpen Then Throw New InvalidOperationException("The connection '" & mOwner.Name & "' is not open.")
            Dim cmd As SqliteCommand = mConn.CreateCommand()
            cmd.CommandText = commandText
            If values IsNot Nothing Then
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.Add(New SqliteParameter("@p" & i, values(i)))
                Next
            End If
            Return cmd
        End Function

        Friend Function ExecuteNonQuery(ByVal commandText As String, ByVal ParamArray values As Object()) As Integer
            Using cmd As SqliteCommand = NewCommand(commandText, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Friend Function ExecuteScalar(ByVal commandText As String, ByVal ParamArray values As Object()) As Object
            Using cmd As SqliteCommand = NewCommand(commandText, values)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>The table's name as the database has it, or "" when there is no such table (e.g. a view).</summary>
        Friend Function TableName(ByVal name As String) As String
            Dim found As Object = ExecuteScalar("SELECT name FROM sqlite_master WHERE type = 'table' AND name = @p0 COLLATE NOCASE", name)
            If found Is Nothing OrElse TypeOf found Is DBNull Then Return ""
            Return CStr(found)
        End Function

        Friend Function PrimaryKeyColumns(ByVal table As String) As List(Of String)
            Dim keys As New List(Of String)
            Using cmd As SqliteCommand = NewCommand("PRAGMA table_info(" & GDO.GRecordset.Quote(table) & ")")
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        If Convert.ToInt64(reader("pk")) > 0 Then keys.Add(CStr(reader("name")))
                    End While
                End Using
            End Using
            Return keys
        End Function

        ''' <summary>The table's INTEGER PRIMARY KEY column (its autonumber), or "".</summary>
        Friend Function AutoIncrementColumn(ByVal table As String) As String
            Dim result As String = ""
            Dim keyCount As Integer = 0
            Using cmd As SqliteCommand = NewCommand("PRAGMA table_info(" & GDO.GRecordset.Quote(table) & ")")
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        If Convert.ToInt64(reader("pk")) > 0 Then
                            keyCount += 1
                            If String.Equals(CStr(reader("type")), "INTEGER", StringComparison.OrdinalIgnoreCase) Then result = CStr(reader("name"))
                        End If
                    End While
                End Using
            End Using
            If keyCount <> 1 Then Return ""
            Return result
        End Function

        ''' <summary>The next autonumber: one past the largest key used (also counting AUTOINCREMENT's record).</summary>
        Friend Function NextId(ByVal table As String, ByVal column As String) As Long
            Dim largest As Long = 0
            Dim found As Object = ExecuteScalar("SELECT MAX(" & GDO.GRecordset.Quote(column) & ") FROM " & GDO.GRecordset.Quote(table))
            If found IsNot Nothing AndAlso Not TypeOf found Is DBNull Then largest = Convert.ToInt64(found)
            If Convert.ToInt64(ExecuteScalar("SELECT COUNT(*) FROM sqlite_master WHERE name = 'sqlite_sequence'")) > 0 Then
                found = ExecuteScalar("SELECT seq FROM sqlite_sequence WHERE name = @p0 COLLATE NOCASE", table)
                If found IsNot Nothing AndAlso Not TypeOf found Is DBNull Then largest = Math.Max(largest, Convert.ToInt64(found))
            End If
            Return largest + 1
        End Function

#End Region

    End Class

    ''' <summary>Named values of a database or recordset (GetValue/SetValue).</summary>
    Partial Public Class ExtendedPropertySet
        Private ReadOnly mValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Function GetValue(ByVal Name As String) As Object
            Dim value As Object = Nothing
            If Not mValues.TryGetValue(Name, value) Then Throw New ArgumentException("Property '" & Name & "' is not set.")
            Return value
        End Function

        Public Sub SetValue(ByVal Name As String, ByVal Value As Object)
            mValues(Name) = Value
        End Sub
    End Class

    ''' <summary>A recordset's notification extension: Status (1 open, 0 closed), Reopen, BroadcastMembershipChange.</summary>
    Partial Public Class Notification
        Private ReadOnly mRecordset As GDO.GRecordset

        ''' <summary>Raised by BroadcastMembershipChange, for the views that show the recordset.</summary>
        Public Event MembershipChanged()

        Friend Sub New(ByVal rs As GDO.GRecordset)
            mRecordset = rs
        End Sub

        Public ReadOnly Property Status As Integer
            Get
                Return If(mRecordset.mClosed, 0, 1)
            End Get
        End Property

        ''' <summary>Reads the recordset's rows again from the database.</summary>
        Public Sub Reopen()
            mRecordset.Reopen()
        End Sub

        Public Sub BroadcastMembershipChange()
            RaiseEvent MembershipChanged()
        End Sub
    End Class

    ''' <summary>
    ''' A table of a connection as a recordset: OutputRecordset runs SELECT * FROM Table WHERE Filter.
    ''' A filter SQLite rejects raises the error there. The output is kept while Table and Filter stay;
    ''' after it is closed the next read opens it again.
    ''' </summary>
    Partial Public Class OriginatingPipe
        Private ReadOnly mConnection As DGMConnection
        Private mTable As String = ""
        Private mFilter As String = ""
        Private mOutput As GRecordset

        Friend Sub New(ByVal connection As DGMConnection)
            mConnection = connection
        End Sub

        Public Property Table As String
            Get
                Return mTable
            End Get
            Set(ByVal value As String)
                If value <> mTable Then mOutput = Nothing
                mTable = If(value, "")
            End Set
        End Property

        Public Property Filter As String
            Get
                Return mFilter
            End Get
            Set(ByVal value As String)
                If value <> mFilter Then mOutput = Nothing
                mFilter = If(value, "")
            End Set
        End Property

        ''' <summary>Spatial operator of the spatial filter: 1 touches, 2 contains, 3 contained by, 4 entirely contains, 5 entirely contained by.</summary>
        Public Property SpatialCriteria As Integer
            Get
                Return mSpatialCriteria
            End Get
            Set(ByVal value As Integer)
                mSpatialCriteria = value
                mOutput = Nothing
            End Set
        End Property

        ''' <summary>The geometry the features are compared with; Nothing for no spatial filter.</summary>
        Public Property SpatialGeometryFilter As Object
            Get
                Return mSpatialGeometry
            End Get
            Set(ByVal value As Object)
                mSpatialGeometry = value
                mOutput = Nothing
            End Set
        End Property

        Private mSpatialCriteria As Integer = SpatialRelation.Touches
        Private mSpatialGeometry As Object

        Public ReadOnly Property OutputRecordset As GRecordset
            Get
                If mOutput IsNot Nothing Then
                    If mOutput.mClosed Then mOutput.Reopen()
                    Return mOutput
                End If
                Dim db As GDatabase = mConnection.Database
                Dim query As String = "SELECT * FROM " & GDO.GRecordset.Quote(mTable)
                If mFilter.Trim() <> "" Then query &= " WHERE " & mFilter
                mOutput = GDO.GRecordset.Open(db, query, db.TableName(mTable), Me, mSpatialCriteria, mSpatialGeometry)
                Return mOutput
            End Get
        End Property
    End Class

    ''' <summary>Spatial relations between two geometries in the plane (arcs count as their chord).</summary>
    Friend NotInheritable Class SpatialRelation
        Public Const Touches As Integer = 1
        Public Const Contains As Integer = 2
        Public Const ContainedBy As Integer = 3
        Public Const EntirelyContains As Integer = 4
        Public Const EntirelyContainedBy As Integer = 5
        Private Const Eps As Double = 0.000000001

        Private Sub New()
        End Sub

        ''' <summary>True when feature stands in the relation op to filter.</summary>
        Public Shared Function Test(ByVal feature As Object, ByVal op As Integer, ByVal filter As Object) As Boolean
            Select Case op
                Case Contains : Return Within(filter, feature, False)
                Case ContainedBy : Return Within(feature, filter, False)
                Case EntirelyContains : Return Within(filter, feature, True)
                Case EntirelyContainedBy : Return Within(feature, filter, True)
                Case Else : Return Intersects(feature, filter)
            End Select
        End Function

        Private Shared Function Intersects(ByVal a As Object, ByVal b As Object) As Boolean
            Dim segA As List(Of PBasic.point()) = PBasic.GeometryMath.Segments(a), segB As List(Of PBasic.point()) = PBasic.GeometryMath.Segments(b)
            For Each v As PBasic.point In Vertices(a)
                If Touching(b, segB, v) Then Return True
            Next
            For Each v As PBasic.point In Vertices(b)
                If Touching(a, segA, v) Then Return True
            Next
            For Each s As PBasic.point() In segA
                For Each t As PBasic.point() In segB
                    If SegmentsMeet(s, t, False) Then Return True
                Next
            Next
            Return False
        End Function

        ''' <summary>All of inner lies in the area outer (strict: none of it on outer's boundary).</summary>
        Private Shared Function Within(ByVal inner As Object, ByVal outer As Object, ByVal strict As Boolean) As Boolean
            If Not PBasic.GeometryMath.IsAreaType(outer) Then Return False
            Dim segOuter As List(Of PBasic.point()) = PBasic.GeometryMath.Segments(outer)
            Dim verts As List(Of PBasic.point) = Vertices(inner)
            If verts.Count = 0 Then Return False
            For Each v As PBasic.point In verts
                Dim onEdge As Boolean = OnSegments(segOuter, v)
                If strict AndAlso onEdge Then Return False
                If Not onEdge AndAlso Not PBasic.GeometryMath.InRings(segOuter, v.X, v.Y) Then Return False
            Next
            For Each s As PBasic.point() In PBasic.GeometryMath.Segments(inner)
                For Each t As PBasic.point() In segOuter
                    If SegmentsMeet(s, t, Not strict) Then Return False
                Next
            Next
            Return True
        End Function

        Private Shared Function Touching(ByVal g As Object, ByVal segs As List(Of PBasic.point()), ByVal v As PBasic.point) As Boolean
            If PBasic.GeometryMath.IsAreaType(g) AndAlso PBasic.GeometryMath.InRings(segs, v.X, v.Y) Then Return True
            If OnSegments(segs, v) Then Return True
            For Each w As PBasic.point In Vertices(g)
                If Math.Abs(w.X - v.X) <= Eps AndAlso Math.Abs(w.Y - v.Y) <= Eps Then Return True
            Next
            Return False
        End Function

        Private Shared Function Vertices(ByVal g As Object) As List(Of PBasic.point)
            Dim list As New List(Of PBasic.point)
            For Each s As PBasic.point() In PBasic.GeometryMath.Segments(g)
                list.Add(s(0))
                list.Add(s(1))
            Next
            If TypeOf g Is PBasic.point Then list.Add(DirectCast(g, PBasic.point))
            If TypeOf g Is PBasic.PointGeometry Then list.Add(DirectCast(g, PBasic.PointGeometry).Origin)
            If TypeOf g Is PBasic.OrientedPointGeometry Then list.Add(DirectCast(g, PBasic.OrientedPointGeometry).Origin)
            If TypeOf g Is PBasic.TextPointGeometry Then list.Add(DirectCast(g, PBasic.TextPointGeometry).Origin)
            If TypeOf g Is PBasic.PolylineGeometry AndAlso DirectCast(g, PBasic.PolylineGeometry).Points.Count = 1 Then list.Add(DirectCast(g, PBasic.PolylineGeometry).Points(1))
            Return list
        End Function

        Private Shared Function OnSegments(ByVal segs As List(Of PBasic.point()), ByVal v As PBasic.point) As Boolean
            For Each s As PBasic.point() In segs
                If Math.Abs(Cross(s(0), s(1), v)) <= Eps * Math.Max(1, Length(s)) AndAlso Between(s(0), s(1), v) Then Return True
            Next
            Return False
        End Function

        ''' <summary>True when the segments meet; with properOnly only when they cross at a point inside both.</summary>
        Private Shared Function SegmentsMeet(ByVal s As PBasic.point(), ByVal t As PBasic.point(), ByVal properOnly As Boolean) As Boolean
            Dim d1 As Double = Cross(t(0), t(1), s(0)), d2 As Double = Cross(t(0), t(1), s(1))
            Dim d3 As Double = Cross(s(0), s(1), t(0)), d4 As Double = Cross(s(0), s(1), t(1))
            If ((d1 > Eps AndAlso d2 < -Eps) OrElse (d1 < -Eps AndAlso d2 > Eps)) AndAlso
               ((d3 > Eps AndAlso d4 < -Eps) OrElse (d3 < -Eps AndAlso d4 > Eps)) Then Return True
            If properOnly Then Return False
            If Math.Abs(d1) <= Eps AndAlso Between(t(0), t(1), s(0)) Then Return True
            If Math.Abs(d2) <= Eps AndAlso Between(t(0), t(1), s(1)) Then Return True
            If Math.Abs(d3) <= Eps AndAlso Between(s(0), s(1), t(0)) Then Return True
            If Math.Abs(d4) <= Eps AndAlso Between(s(0), s(1), t(1)) Then Return True
            Return False
        End Function

        Private Shared Function Cross(ByVal a As PBasic.point, ByVal b As PBasic.point, ByVal c As PBasic.point) As Double
            Return (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)
        End Function

        Private Shared Function Length(ByVal s As PBasic.point()) As Double
            Return Math.Sqrt((s(1).X - s(0).X) ^ 2 + (s(1).Y - s(0).Y) ^ 2)
        End Function

        Private Shared Function Between(ByVal a As PBasic.point, ByVal b As PBasic.point, ByVal c As PBasic.point) As Boolean
            Return c.X >= Math.Min(a.X, b.X) - Eps AndAlso c.X <= Math.Max(a.X, b.X) + Eps AndAlso
                c.Y >= Math.Min(a.Y, b.Y) - Eps AndAlso c.Y <= Math.Max(a.Y, b.Y) + Eps
        End Function
    End Class

    ''' <summary>A spatial filter: an operator and the geometry to compare with.</summary>
    <ProgId("GeoMedia.SpatialFilter")>
    Partial Public Class SpatialFilter
        Public Property [Operator] As Integer
        Public Property Geometry As Object
    End Class

    ''' <summary>
    ''' Turns stored geometry (the text in a geometry column, see PBasic's GeometryText format) into
    ''' geometry objects and back.
    ''' </summary>
    <ProgId("GeoMedia.GeometryStorageService")>
    Partial Public Class GeometryStorageService

        ''' <summary>Storage text (or UTF-8 bytes of it) to a geometry; a geometry object is passed through.</summary>
        Public Sub StorageToGeometry(ByVal Storage As Object, ByRef Geometry As Object)
            ' In this stub a geometry field holds PBasic's storage text, and bytes are read as
            ' UTF-8 text; GeoMedia's geometry fields hold binary geometry blobs, and its storage
            ' service decodes that binary form.
            If Storage Is Nothing OrElse TypeOf Storage Is DBNull Then Throw New ArgumentException("The field holds no geometry.")
            If TypeOf Storage Is String Then
                Geometry = PBasic.GeometryText.Read(CStr(Storage))
            ElseIf TypeOf Storage Is Byte() Then
                Geometry = PBasic.GeometryText.Read(System.Text.Encoding.UTF8.GetString(DirectCast(Storage, Byte())))
            Else
                Geometry = Storage
            End If
        End Sub

        Public Sub GeometryToStorage(ByVal Geometry As Object, ByRef Storage As Object)
            ' The storage written here is PBasic's text form, not the binary geometry blob that
            ' GeoMedia's storage service produces.
            Storage = PBasic.GeometryText.Write(Geometry)
        End Sub

        ''' <summary>The geometry in a geometry field's current value.</summary>
        Public Sub GetGeometry(ByVal Field As Object, ByRef Geometry As Object)
            StorageToGeometry(Field.Value, Geometry)
        End Sub
    End Class

End Namespace
