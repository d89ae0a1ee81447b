' Makes a pair of GeoMedia commands behave as one on/off switch by swapping one command for the
' other in the application's custom toolbars and menus. The constructor passes each ProgID to
' GetCommandID, along with the ID and menu-text fields to fill. It then sets Value, which stores
' the flag and calls SetValue. SetValue walks the toolbars and menu bars of the global gobjGeoApp
' and replaces each entry that carries one command with the other.
Imports Intergraph.GeoMedia.GeoMedia
Imports Gardeto.WinMap.Felles

<CLSCompliant(False)> _
Public Class OnOffCommand
    Protected _value As Boolean
    Protected _progidon As String
    Protected _progidoff As String
    ''' <summary>
    ''' -1 is the value these keep when no command ID is assigned.
    ''' </summary>
    Protected commandidON As Integer = -1
    Protected commandidOFF As Integer = -1
    Protected menutextON As String
    Protected menutextOFF As String

    Public Property Value() As Boolean
        Get
            Return _value
        End Get
        Set(ByVal value As Boolean)
            _value = value
            SetValue(_value)
        End Set
    End Property

    Public Sub New(ByVal progidON As String, ByVal progidOFF As String, Optional ByVal initialvalue As Boolean = False)
        _progidon = progidON
        _progidoff = progidOFF
        GetCommandID(progidON, commandidON, menutextON)
        GetCommandID(progidOFF, commandidOFF, menutextOFF)
        ' Assigned through the property rather than the field, so the toolbars and menus match the
        ' initial value as soon as the object exists.
        Me.Value = initialvalue
    End Sub

    Private Sub SetValue(ByVal statusvalue As Boolean)
        Dim idon, idoff As Integer
        Dim textON, textOFF As String

        ' When the flag is True, entries showing the ON command are replaced by the OFF command;
        ' when it is False, the reverse happens.
        If statusvalue Then
            idon = commandidON
            textON = menutextON
            idoff = commandidOFF
            textOFF = menutextOFF
        Else
            idon = commandidOFF
            textON = menutextOFF
            idoff = commandidON
            textOFF = menutextON
        End If

        Dim toolbars As ToolBars = gobjGeoApp.ToolBars
        Dim toolbar As Intergraph.GeoMedia.GeoMedia.ToolBar
        Dim buttons As ToolBarButtons
        Dim button As Intergraph.GeoMedia.GeoMedia.ToolBarButton
        For i As Integer = 1 To toolbars.Count
            toolbar = toolbars.Item(i)
            ' Only visible toolbars that are not built in are touched; hidden and built-in bars
            ' keep their buttons.
            If Not toolbar.BuiltIn And toolbar.Visible Then
                buttons = toolbar.ToolBarButtons
                For j As Integer = 1 To buttons.Count
                    button = buttons.Item(j)
                    If button.CommandID = idon Then
                        ' Remove then Add keeps the button count the same, so the loop bound stays
                        ' valid. After the last button is removed the collection holds only j - 1
                        ' items, so that case passes j - 1 in a later argument slot instead of j.
                        If j = buttons.Count Then
                            buttons.Remove(j)
                            buttons.Add(idoff, , j - 1)
                        Else
                            buttons.Remove(j)
                            buttons.Add(idoff, j)
                        End If
                    End If
                Next
            End If
        Next

        Dim menubars As MenuBars = gobjGeoApp.MenuBars
        Dim mb As MenuBar
        Dim mis As MenuItems
        Dim mi As Intergraph.GeoMedia.GeoMedia.MenuItem
        For i As Integer = 1 To menubars.Count
            mb = menubars.Item(i)
            mis = mb.MenuItems
            For j As Integer = 1 To mis.Count
                mi = mis.Item(j)
                If mi.CommandID = idon Then
                    ' mi still refers to the removed item, so its Level and Flag carry over to the
                    ' replacement added at the same position j with the other command's text.
                    ' Update on the owning bar then redraws it.
                    mis.Remove(j)
                    'https://geosupportxt.intergraph.com/mimer/FindQuestion.asp?questionID=7778&ExpandQ=Y#7778
                    'This is the forum of the Intergraph solution
                    mis.Add(textOFF, idoff, mi.Level, mi.Flag, j)
                    DirectCast(mis.Parent, MenuBar).Update()
                End If
            Next
        Next

    End Sub


End Class
