''' <summary>
''' A dialog that lists cable names alongside a parallel collection of their ids. Callers fill it
''' with ClearListbox and AddItem, show it, and read mlSelectedCableId after it hides. OK keeps the
''' chosen id, and Cancel sets it to 0.
''' </summary>
Public Class frmSelectCable
    Public mlSelectedCableId As Integer 'Used to retrieve selected cable in cableform
    Public mfrmOwner As Object 'refers to ownerform.  

    Private CableIds As New Collection
    Private Sub Form_Unload(ByVal Cancel As Integer)
        mfrmOwner = Nothing
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If lstCables.SelectedIndex <> -1 Then
            ' Collection is 1-based while SelectedIndex is 0-based, so list row 0 maps to item 1.
            ' The id was stored as a string and converts back to Integer here.
            mlSelectedCableId = CableIds.Item(lstCables.SelectedIndex + 1)
            Me.Hide()
        Else
            MsgBox("Velg en kabel i lista", , "Valg av kabel")
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        mlSelectedCableId = 0
        Me.Hide()
    End Sub

    Private Sub lstCables_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCables.SelectedIndexChanged
        Try
            If lstCables.SelectedIndex <> -1 Then
                ' The id already changes on selection, before OK is pressed.
                mlSelectedCableId = CableIds.Item(lstCables.SelectedIndex + 1)
            End If
        Catch ex As Exception
            MsgBox("Feil ved valg av kabel", MsgBoxStyle.Exclamation, "Valg av kabel")
            Exit Sub
        End Try
    End Sub

    Public Sub ClearListbox()
        lstCables.Items.Clear()
        ' Clearing both together keeps list rows and ids aligned.
        CableIds.Clear()
    End Sub

    Public Sub AddItem(ByVal ItemValue As String, ByVal ItemData As Integer)
        lstCables.Items.Add(ItemValue)
        CableIds.Add(CStr(ItemData))
    End Sub

    Private Sub frmSelectCable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
