' Registers a .NET object in the COM running object table under a GUID derived from its runtime
' type, holds an external lock on it, and undoes both in Dispose. The instance field holds the
' registration cookie: zero means nothing is registered, so Dispose skips the COM teardown. Shared
' helpers walk the running object table. One copies every entry into a Hashtable keyed by moniker
' display name. Another collects GeoMedia Application objects reached through registered Document
' entries. A third picks the Application whose main window matches this process's main window.
Imports System.Runtime.InteropServices


<CLSCompliant(False)> _
Public Class RunningObjectTable
    Implements IDisposable

    ''' <summary>
    ''' Registration cookie filled by RegisterActiveObject and passed to RevokeActiveObject; Dispose
    ''' resets it to zero.
    ''' </summary>
    Protected instance As Integer = 0
    Public ProgId As String
    Protected myguid As Guid

    Protected linkobject As Object


    Public Sub New(ByVal meobject As Object)
        linkobject = meobject
        ' GenerateGuidForType depends only on the type, so every object of the same type registers
        ' under the same GUID.
        Me.myguid = Marshal.GenerateGuidForType(meobject.GetType())
        ' Flag 0 asks for a strong registration. Because the declaration is a Sub, a failing
        ' HRESULT raises nothing and only shows as instance staying zero.
        RegisterActiveObject(meobject, Me.myguid, 0, Me.instance)
        ' Holds an external lock so the object stays alive while registered; Dispose releases this
        ' lock first. Without a cookie nothing is registered and no lock is taken.
        If Me.instance <> 0 Then CoLockObjectExternal(linkobject, True, True)
        Dim rot = RunningObjectTable.GetRunningObjTable()

    End Sub

#Region " IDisposable Support "

    ' ensure that we only dispose once
    Private disposedValue As Boolean = False

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The flag makes a second Dispose call do nothing.
        If Not Me.disposedValue Then
            If Me.instance <> 0 Then
                ' Order matters: the external lock is released first, then CoDisconnectObject cuts
                ' off outside clients, then the table entry is revoked by its cookie.
                CoLockObjectExternal(Me.linkobject, False, True)
                CoDisconnectObject(Me.linkobject, 0)
                RevokeActiveObject(Me.instance, 0)
                Me.linkobject = Nothing
                Me.instance = 0
            End If
        End If
        ' The flag is set even when nothing was ever registered.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    <CLSCompliant(False)> _
    Public Shared Function GetGeomediaProcess() As Intergraph.GeoMedia.GeoMedia.Application
        Dim currentWinProcess As Process = Process.GetCurrentProcess()
        Dim currentMainWindowHandle As IntPtr = currentWinProcess.MainWindowHandle
        Dim mapwinGeomediaApp As Intergraph.GeoMedia.GeoMedia.Application = Nothing

        ' A Nothing result means the table walk failed, and this method then returns Nothing.
        Dim oGmApps As List(Of Intergraph.GeoMedia.GeoMedia.Application) = GetGeomediaInstances()
        If (Not (oGmApps Is Nothing)) AndAlso (oGmApps.Count > 0) Then
            ' Each non-matching Application is released and cleared. On a match the loop exits
            ' with mapwinGeomediaApp still set, so if none match the method returns Nothing. With
            ' three instances where the second matches, the first is released and the second is
            ' returned.
            For g = 0 To oGmApps.Count - 1
                mapwinGeomediaApp = oGmApps.Item(g)
                Dim gmMainhWnd As Integer = mapwinGeomediaApp.AppMainhWnd
                Dim gmMainWindowHandle As IntPtr = New IntPtr(gmMainhWnd)
                If gmMainWindowHandle = currentMainWindowHandle Then
                    Exit For
                End If
                Runtime.InteropServices.Marshal.ReleaseComObject(mapwinGeomediaApp)
                mapwinGeomediaApp = Nothing
            Next
        End If
        ' Clear only drops the list's references; entries after the match are not passed to
        ' ReleaseComObject.
        If oGmApps IsNot Nothing Then oGmApps.Clear()

        Return (mapwinGeomediaApp)
    End Function

    ''' <summary>
    ''' Returns Nothing if any step throws, including a failed table lookup that leaves objectTable
    ''' as Nothing.
    ''' </summary>
    Public Shared Function GetRunningObjTable() As Hashtable
        Dim numFetched As IntPtr
        Try
            Dim runningObjTable As Hashtable = New Hashtable()
            Dim objectTable As System.Runtime.InteropServices.ComTypes.IRunningObjectTable = Nothing
            Dim monikerEnumerator As System.Runtime.InteropServices.ComTypes.IEnumMoniker = Nothing
            ' The array has two slots because VB bounds are inclusive; only index 0 is used, since
            ' Next fetches one moniker per call.
            Dim monikers(1) As System.Runtime.InteropServices.ComTypes.IMoniker

            GetRunningObjectTable(0, objectTable)
            objectTable.EnumRunning(monikerEnumerator)
            monikerEnumerator.Reset()

            ' Next returns 0 (S_OK) while a moniker was fetched; any other value, such as S_FALSE
            ' at the end, stops the loop.
            While monikerEnumerator.Next(1, monikers, numFetched) = 0
                Dim ctx As System.Runtime.InteropServices.ComTypes.IBindCtx = Nothing
                ' A new bind context is created for each moniker and passed to GetDisplayName.
                CreateBindCtx(0, ctx)

                Dim runningObjectName As String = Nothing
                monikers(0).GetDisplayName(ctx, Nothing, runningObjectName)

                Dim runningObjectVal As [Object] = Nothing
                objectTable.GetObject(monikers(0), runningObjectVal)
                ' Indexer assignment lets a later entry with the same display name overwrite an
                ' earlier one instead of throwing as Add would.
                runningObjTable(runningObjectName) = runningObjectVal
            End While

            Return runningObjTable
        Catch e As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function GetGeomediaInstances(Optional ByVal openGeoworkspacesOnly As Boolean = False) As List(Of Intergraph.GeoMedia.GeoMedia.Application)

        Try

            Dim objectTable As System.Runtime.InteropServices.ComTypes.IRunningObjectTable = Nothing
            Dim monikerEnumerator As System.Runtime.InteropServices.ComTypes.IEnumMoniker = Nothing
            Dim monikers(1) As System.Runtime.InteropServices.ComTypes.IMoniker
            Dim numFetched As IntPtr

            GetRunningObjectTable(0, objectTable)

            objectTable.EnumRunning(monikerEnumerator)
            monikerEnumerator.Reset()
            Dim gmInstances As New List(Of Intergraph.GeoMedia.GeoMedia.Application)
            While monikerEnumerator.Next(1, monikers, numFetched) = 0
                Dim ctx As System.Runtime.InteropServices.ComTypes.IBindCtx = Nothing
                CreateBindCtx(0, ctx)

                Dim runningObjectName As String = Nothing
                monikers(0).GetDisplayName(ctx, Nothing, runningObjectName)

                Dim runningObjectVal As [Object] = Nothing
                objectTable.GetObject(monikers(0), runningObjectVal)

                ' Only Document entries are considered; other table objects are skipped.
                If TypeOf runningObjectVal Is Intergraph.GeoMedia.GeoMedia.Document Then
                    Dim gmDoc As Intergraph.GeoMedia.GeoMedia.Document = Nothing

                    Try
                        gmDoc = CType(runningObjectVal, Intergraph.GeoMedia.GeoMedia.Document)
                    Catch ex As Exception
                        Debug.Print(ex.Message & vbLf & ex.StackTrace)
                    End Try
                    ' A failed cast is printed to debug output and leaves gmDoc as Nothing, so
                    ' that entry is skipped.
                    If gmDoc IsNot Nothing Then
                        Dim gmApp As Intergraph.GeoMedia.GeoMedia.Application = Nothing
                        Try
                            gmApp = CType(gmDoc.Application, Intergraph.GeoMedia.GeoMedia.Application)
                        Catch ex As Exception
                            Debug.Print(ex.Message & vbLf & ex.StackTrace)
                        End Try
                        If gmApp IsNot Nothing Then
                            ' One Application is added per Document entry, so an application with
                            ' several registered documents can appear more than once.
                            gmInstances.Add(gmApp)
                        End If
                        ' The Document wrapper is released once its Application is taken; the
                        ' caller owns the returned Application objects.
                        Runtime.InteropServices.Marshal.ReleaseComObject(gmDoc)
                    End If

                End If
            End While

            Return gmInstances
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Private Declare Ansi Sub CoDisconnectObject Lib "ole32.dll" (<MarshalAs(UnmanagedType.IUnknown)> ByVal pUnk As Object, ByVal dwReserved As Integer)

    Private Declare Ansi Sub RegisterActiveObject Lib "oleaut32.dll" (<MarshalAs(UnmanagedType.IUnknown)> ByVal punk As Object, ByRef clsid As Guid, ByVal dwFlags As Integer, ByRef pdwRegister As Integer)

    Private Declare Ansi Sub RevokeActiveObject Lib "oleaut32.dll" (ByVal dwRegister As Integer, ByVal pvReserved As Integer)

    ''' <summary>
    ''' Callers ignore the HRESULT; on failure objectTable stays Nothing and the next call throws
    ''' inside their Try.
    ''' </summary>
    Private Declare Ansi Function GetRunningObjectTable Lib "ole32.dll" (ByVal reserved As Integer, ByRef prot As System.Runtime.InteropServices.ComTypes.IRunningObjectTable) As Integer

    Private Declare Ansi Function CreateBindCtx Lib "ole32.dll" (ByVal reserved As Integer, ByRef ppbc As System.Runtime.InteropServices.ComTypes.IBindCtx) As Integer

    ''' <summary>
    ''' With fLastUnlockReleases True, removing the last external lock also releases the lock's
    ''' reference to the object.
    ''' </summary>
    Private Declare Ansi Sub CoLockObjectExternal Lib "Ole32.dll" (<MarshalAs(UnmanagedType.IUnknown)> ByVal punk As Object, ByVal fLock As Boolean, ByVal fLastUnlockReleases As Boolean)

End Class
