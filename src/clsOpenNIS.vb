''' <summary>
''' Opens the program's database connection and exposes objects held outside the class, keeping no
''' state of its own. Open_Base normalises its two arguments, keeps the current connection when both
''' the connection string and the font path match, and otherwise records the new string and has
''' Open_ADO_Db open it. It returns 0 on success and -1 on failure. The properties read or replace
''' the same outside variables directly, with no checks.
''' </summary>
Public Class clsOpenNIS


    Public Function Open_Base(ByVal ConnectionString As String, _
                                ByVal FontPath As String) As Integer
        Dim strStep As String = "Start"
        Open_Base = -1
        Try
            ' A path ending in .udl, .dsn or .mdb (in any case) becomes a connection string, e.g.
            ' "C:\nis.udl" becomes "File Name=C:\nis.udl". Any other text is used unchanged as a
            ' full connection string.
            If StrComp(Right(ConnectionString, 4), ".udl", vbTextCompare) = 0 Then
                ConnectionString = "File Name=" & ConnectionString
            ElseIf StrComp(Right(ConnectionString, 4), ".dsn", vbTextCompare) = 0 Then
                ConnectionString = "FILEDSN=" & ConnectionString
            ElseIf StrComp(Right(ConnectionString, 4), ".mdb", vbTextCompare) = 0 Then
                ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & ConnectionString
            End If

            ' Adds a trailing backslash so that "C:\fonts" and "C:\fonts\" compare equal below. An
            ' empty path becomes "\".
            If Right(FontPath, 1) <> "\" Then
                FontPath = FontPath & "\"
            End If

            strStep = "Tester for samme base"
            ' On a match the connection is reused without checking its State, and the call
            ' succeeds.
            If StrComp(ConnectionString, gstrConnectionString, vbTextCompare) = 0 And _
                StrComp(FontPath, gstrFontPath, vbTextCompare) = 0 And _
                (Not gADOConn Is Nothing) Then

            Else
                ' Both values are cleared and the font path is set only after a successful open,
                ' so a failed open cannot match the check above on a later call, and that call
                ' tries again. A connection still open on another connection string is closed first,
                ' so that Open_ADO_Db opens the requested database; one open on this string is kept.
                If StrComp(ConnectionString, gstrConnectionString, vbTextCompare) <> 0 And (Not gADOConn Is Nothing) Then
                    If gADOConn.State <> ADODB.ObjectStateEnum.adStateClosed Then gADOConn.Close()
                End If
                gstrConnectionString = ""
                gstrFontPath = ""
                Open_Base = -1
                strStep = "Lagrer connection string"
                gstrConnectionString = ConnectionString
                strStep = "Åpner ADO Database"
                ' On failure the function skips to its end and returns -1, leaving gstrFontPath
                ' empty.
                If (Not Open_ADO_Db()) Then
                    GoTo Afslutt
                End If
            End If

            Open_Base = 0

            gstrFontPath = FontPath
        Catch eX As Exception
            MsgBox(eX.Message & vbNewLine & eX.StackTrace, vbExclamation, eX.Source)
        End Try

Afslutt:
    End Function


    ''' <summary>
    ''' Creates the connection object on first use and returns True only if it ends up usable.
    ''' Errors raised by Open go to OpenErr, which shows one message box per entry in the
    ''' connection's Errors collection. Any other error goes to LocalError. Both paths return False.
    ''' </summary>
    Private Function Open_ADO_Db() As Boolean
        On Error GoTo LocalError
        Dim ADOError As ADODB.Error

        If gADOConn Is Nothing Then
            gADOConn = New ADODB.Connection
        End If

        Open_ADO_Db = False
        ' A connection that is not closed is left as it is and counts as success: Open_Base has
        ' closed one that was open on another connection string.
        If gADOConn.State = ADODB.ObjectStateEnum.adStateClosed Then
            On Error GoTo OpenErr
            gADOConn.Open(gstrConnectionString)
            On Error GoTo LocalError
        End If
        Open_ADO_Db = True
        Exit Function

OpenErr:
        If gADOConn.Errors.Count > 0 Then
            For Each ADOError In gADOConn.Errors
                MsgBox("Feil ved åpning av databasen : " & gADOConn.ConnectionString & vbNewLine & _
                    "Feil         : " & ADOError.Description & vbNewLine & _
                    "Kilde        : " & ADOError.Source & vbNewLine & _
                    "Feil nr      : " & ADOError.Number & vbNewLine & _
                    "DB feil nr   : " & ADOError.NativeError & vbNewLine & _
                    "SQL feilkode : " & ADOError.SQLState, , _
                    "clsOpenNIS.Open_ADO_Db")
            Next ADOError
        End If
        Exit Function

LocalError:
        MsgBox(Err.Description, , "clsOpenNIS.Open_ADO_Db")
    End Function


    ''' <summary>
    ''' Releases only the two editor objects. The connection and the stored strings stay, so a later
    ''' Open_Base with the same values reuses the connection.
    ''' </summary>
    Public Sub Close_Base()
        gobjNisConnectionEditor = Nothing
        gobjNisComponentEditor = Nothing
    End Sub

    Public Sub Set_OpenNIS_ReadOnly(ByVal bReadOnly As Boolean)
        Exit Sub
    End Sub

    Public Function mobjDbConnection() As CascadeDatabaseConnection
        Return gobjDbConnection
    End Function


    Public Function mobjNisArchive() As OpNisArchive
        Return gobjNisArchive
    End Function


    Public Property mobjNisConnectionEditor() As openNisConnEditor
        Get
            Return gobjNisConnectionEditor
        End Get
        Set(ByVal value As openNisConnEditor)
            gobjNisConnectionEditor = value
        End Set
    End Property

    Public Property mobjNisComponentEditor() As openNisComponentEditor
        Get
            Return gobjNisComponentEditor
        End Get
        Set(ByVal value As openNisComponentEditor)
            gobjNisComponentEditor = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning here skips the suffix handling in Open_Base and opens nothing. A later Open_Base
    ''' compares its argument against this stored value.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return gstrConnectionString
        End Get
        Set(ByVal value As String)
            gstrConnectionString = value
        End Set
    End Property

    Public Property FontPath() As String
        Get
            Return gstrFontPath
        End Get
        Set(ByVal value As String)
            gstrFontPath = value
        End Set
    End Property

    Public Property TypeChecker() As TypeHolder
        Get
            Return gobjTypeChecker
        End Get
        Set(ByVal value As TypeHolder)
            gobjTypeChecker = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the connection changes what Open_Base reuses and what Open_ADO_Db opens. Setting
    ''' Nothing forces a new connection object on the next open.
    ''' </summary>
    Public Property ADO_Connection() As ADODB.Connection
        Get
            Return gADOConn
        End Get
        Set(ByVal value As ADODB.Connection)
            gADOConn = value
        End Set
    End Property

End Class
