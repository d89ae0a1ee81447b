' Declares the classes whose instances sit in the modOpenNIS global variables. Of these,
' OpNisArchive writes cable lengths to the database.
Imports Intergraph.GeoMedia.PClient
Imports Gardeto.WinMap.Felles

Public Class CascadeDatabaseConnection

End Class
Public Class openNisConnEditor

End Class
Public Class OpNisArchive
    Public Function GetCableObjects(ByVal ObjectId As Long, ByVal objFromInfo As Object, ByVal objToInfo As Object) As Long
        MsgBox("OpNisArchive.GetCableObjects is called")
    End Function

    ''' <summary>
    ''' Opens the table named by OpenNIS.TekOkAnleggsdeler filtered to the given ID and stores the
    ''' length in Antall of the first match. CLng rounds half to even, so 12.5 is stored as 12.
    ''' Errors are shown in a message box, and the function returns Nothing either way.
    ''' </summary>
    Public Function SetCableLength(ByVal conn As Connection, ByRef ObjectId As Integer, ByRef dLen As Double) As Object
        Dim rs As GRecordset = Nothing
        Try
            rs = OpenNIS.CreateTableRS(conn, OpenNIS.TekOkAnleggsdeler(), "ID = " & ObjectId)
            If Not rs.EOF Then
                rs.Edit()
                rs.GFields("Antall").Value = CLng(dLen)
                rs.Update()
            End If
            Return Nothing
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.Exclamation, ex.Source)
            Return Nothing
        Finally
            ' Runs on success and failure alike, even when rs was never assigned.
            modUtilGM.NOReleaseComObject(rs)
        End Try
    End Function
End Class
Public Class TypeHolder

End Class

Public Class CopNisObjType

End Class

Public Class CopNISObjInfo

End Class

''' <summary>
''' Module-level globals shared by every caller in the program; each New instance is created when
''' the module first loads.
''' </summary>
Public Module modOpenNIS
    Public gADOConn As ADODB.Connection
    Public gstrConnectionString As String
    Public gstrFontPath As String
    Public gobjNisConnectionEditor As openNisConnEditor
    Public gobjNisComponentEditor As openNisComponentEditor
    Public gobjTypeChecker As TypeHolder
    Public gobjDbConnection As New CascadeDatabaseConnection
    Public gobjNisArchive As New OpNisArchive
End Module
