' Stand-in for GeoMedia (Intergraph.GeoMedia.GeoMedia): command categories, toolbars, menu bars
' and accelerator keys of the application. Plain lists the code reads and changes.
Namespace Intergraph.GeoMedia.GeoMedia

    ''' <summary>Base of the 1-based collections below.</summary>
    Partial Public MustInherit Class ItemList(Of T)
        Implements IEnumerable

        Protected ReadOnly mItems As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                If index < 1 OrElse index > mItems.Count Then Throw New ArgumentOutOfRangeException("index", "Invalid index " & index & ".")
                Return mItems(index - 1)
            End Get
        End Property

        Public Sub Remove(ByVal index As Integer)
            If index < 1 OrElse index > mItems.Count Then Throw New ArgumentOutOfRangeException("index", "Invalid index " & index & ".")
            mItems.RemoveAt(index - 1)
        End Sub

        Public Sub Clear()
            mItems.Clear()
        End Sub

        ''' <summary>Inserts before the 1-based position Before, after the position After, or at the end; returns value.</summary>
        Protected Function Insert(ByVal value As T, Optional ByVal before As Object = Nothing, Optional ByVal after As Object = Nothing) As T
            If IsGiven(before) Then
                mItems.Insert(CInt(before) - 1, value)
            ElseIf IsGiven(after) Then
                mItems.Insert(CInt(after), value)
            Else
                mItems.Add(value)
            End If
            Return value
        End Function

        Private Shared Function IsGiven(ByVal value As Object) As Boolean
            Return value IsNot Nothing AndAlso Not TypeOf value Is System.Reflection.Missing
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mItems.GetEnumerator()
        End Function

    End Class

    ''' <summary>Base of the 1-based collections whose Item also takes the Name of an item (any case).</summary>
    Partial Public MustInherit Class NamedItemList(Of T)
        Inherits ItemList(Of T)

        ''' <summary>By name or 1-based index.</summary>
        Default Public Shadows ReadOnly Property Item(ByVal index As Object) As T
            Get
                If Not TypeOf index Is String Then Return MyBase.Item(CInt(index))
                For Each v As T In mItems
                    If String.Equals(CStr(CObj(v).Name), CStr(index), StringComparison.OrdinalIgnoreCase) Then Return v
                Next
                Return NotFound(CStr(index))
            End Get
        End Property

        ''' <summary>What Item gives for a name not in the list: an error, unless the list says otherwise.</summary>
        Protected Overridable Function NotFound(ByVal name As String) As T
            Throw New ArgumentException("Item not found: " & name)
        End Function

    End Class

    ' ---- commands ----

    Partial Public Class Categories
        Inherits ItemList(Of Category)

        Public Function Add(ByVal name As String) As Category
            Return Insert(New Category With {.Name = name})
        End Function

    End Class

    Partial Public Class Category

        Public Property Name As String = ""
        Public ReadOnly Property Commands As New Commands

    End Class

    Partial Public Class Commands
        Inherits ItemList(Of Command)

        Private Shared mNextID As Integer = 1000

        ''' <summary>
        ''' Registers a command. Without a command id the next free id (from 1000, unique in the
        ''' process) is given.
        ''' </summary>
        Public Function Add(ByVal progID As String, Optional ByVal description As String = "", Optional ByVal commandID As Integer = 0) As Command
            If commandID = 0 Then
                commandID = System.Threading.Interlocked.Increment(mNextID)
            End If
            Return Insert(New Command With {.ProgID = progID, .Description = description, .CommandID = commandID})
        End Function

    End Class

    Partial Public Class Command

        Public Property ProgID As String = ""
        Public Property CommandID As Integer
        Public Property Description As String = ""

    End Class

    ' ---- toolbars ----

    Partial Public Class ToolBars
        Inherits ItemList(Of ToolBar)

        Public Function Add(ByVal name As String, Optional ByVal builtIn As Boolean = False, Optional ByVal visible As Boolean = True) As ToolBar
            Return Insert(New ToolBar With {.Name = name, .BuiltIn = builtIn, .Visible = visible})
        End Function

    End Class

    Partial Public Class ToolBar

        Public Property Name As String = ""
        Public Property BuiltIn As Boolean
        Public Property Visible As Boolean = True
        Public ReadOnly Property ToolBarButtons As New ToolBarButtons

    End Class

    Partial Public Class ToolBarButtons
        Inherits ItemList(Of ToolBarButton)

        ''' <summary>Adds a button for the command before the 1-based Before, after After, or at the end.</summary>
        Public Function Add(ByVal commandID As Integer, Optional ByVal before As Object = Nothing, Optional ByVal after As Object = Nothing) As ToolBarButton
            Return Insert(New ToolBarButton With {.CommandID = commandID}, before, after)
        End Function

    End Class

    Partial Public Class ToolBarButton

        Public Property CommandID As Integer

    End Class

    ' ---- menus ----

    Partial Public Class MenuBars
        Inherits ItemList(Of MenuBar)

        Public Function Add(ByVal name As String) As MenuBar
            Return Insert(New MenuBar With {.Name = name})
        End Function

    End Class

    Partial Public Class MenuBar

        Private mMenuItems As MenuItems

        Public Property Name As String = ""

        ''' <summary>How often Update was called (the menu bar redrawn).</summary>
        Public Property UpdateCount As Integer

        Public ReadOnly Property MenuItems As MenuItems
            Get
                If mMenuItems Is Nothing Then mMenuItems = New MenuItems(Me)
                Return mMenuItems
            End Get
        End Property

        Public Sub Update()
            UpdateCount += 1
        End Sub

    End Class

    Partial Public Class MenuItems
        Inherits ItemList(Of MenuItem)

        Private ReadOnly mParent As MenuBar

        Public Sub New(ByVal parent As MenuBar)
            mParent = parent
        End Sub

        ''' <summary>The menu bar the items belong to.</summary>
        Public ReadOnly Property Parent As Object
            Get
                Return mParent
            End Get
        End Property

        ''' <summary>Adds an item before the 1-based Before, or at the end.</summary>
        Public Function Add(ByVal text As String, ByVal commandID As Integer, Optional ByVal level As Integer = 0, Optional ByVal flag As Integer = 0, Optional ByVal before As Object = Nothing) As MenuItem
            Return Insert(New MenuItem With {.Text = text, .CommandID = commandID, .Level = level, .Flag = flag}, before)
        End Function

    End Class

    Partial Public Class MenuItem

        Public Property Text As String = ""
        Public Property CommandID As Integer
        Public Property Level As Integer
        Public Property Flag As Integer

    End Class

    ' ---- accelerators ----

    Partial Public Class Accelerators
        Inherits ItemList(Of Accelerator)

        ''' <summary>Binds a key with modifier flags to a command.</summary>
        Public Function Add(ByVal commandID As Integer, ByVal modifier As Short, ByVal key As Integer) As Accelerator
            Return Insert(New Accelerator With {.CommandID = commandID, .Modifier = modifier, .Key = key})
        End Function

    End Class

    Partial Public Class Accelerator

        Public Property CommandID As Integer
        Public Property Modifier As Short
        Public Property Key As Integer

    End Class

End Namespace
