' Holds a PClient Connection and a Form through two properties. Each object and cable function
' shows a message box naming itself and returns 0, the default of its return type, without using
' its arguments or the connection.
Imports System.Windows.Forms
Imports Intergraph.GeoMedia.PClient

Public Class openNisComponentEditor
    Private mAttribForm As Form
    Private m_Connection As Connection


    Public Function LoadObject(ByVal ObjectId As Long) As Long
        MsgBox("OpenNISComponentEditor.LoadObject is called")
    End Function

    Public Function CreateObject(ByVal mstrName As String, ByVal ObjectType As CopNisObjType) As Long
        MsgBox("OpenNISComponentEditor.CreateObject is called")
    End Function

    Public Function GetObjectInfo(ByVal objInfo As CopNISObjInfo) As Integer
        MsgBox("OpenNISComponentEditor.GetObjectInfo is called")
    End Function

    Public Function DeleteCableObject(ByVal lCableId As Long, ByVal lObjectId As Long) As Long
        MsgBox("OpenNISComponentEditor.DeleteCableObject is called")
    End Function

    Public Function DeleteObject(ByVal lCableId As Long) As Long
        MsgBox("OpenNISComponentEditor.DeleteObject is called")
    End Function

    Public Function AddCableObject(ByVal lCableId As Long, ByVal lObjectId As Long) As Long
        MsgBox("OpenNISComponentEditor.AddCableObject is called")
    End Function

    ''' <summary>
    ''' Stored as given, with no check or open call; nothing in this class reads it.
    ''' </summary>
    Public Property Connection() As Connection
        Get
            Return m_Connection
        End Get
        Set(ByVal value As Connection)
            m_Connection = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the form kept in mAttribForm; the form is stored as given, with nothing
    ''' checked.
    ''' </summary>
    Public Property NewProperty() As Form
        Get
            Return mAttribForm
        End Get
        Set(ByVal value As Form)
            mAttribForm = value
        End Set
    End Property
End Class
