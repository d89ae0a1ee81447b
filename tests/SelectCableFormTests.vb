''' <summary>
''' Drives the cable picker dialog through UiHelper: each handler runs on the open dialog once
''' ShowDialog has started its modal loop, sets the list box selection and clicks a button found by
''' its text. Pressing OK with nothing chosen raises a message box and leaves the dialog open, so a
''' second handler, registered from inside the first, picks index 1 and confirms; mlSelectedCableId
''' then holds the id passed with that item to AddItem, 12. Avbryt hides the dialog and leaves the
''' id at 0 even with an item selected.
''' </summary>
Public Class SelectCableFormTests

    <Fact>
    Public Sub OkWithoutChoiceShowsMessageAndChosenCableIsReturned()
        Dim form As New frmSelectCable
        form.AddItem("11  Kabel A", 11)
        form.AddItem("12  Kabel B", 12)
        Using ui As New UiHelper
            ui.OnForm(form.Text, Sub(f)
                                     Button(f, "OK").PerformClick()
                                     ui.OnForm(form.Text, Sub(f2)
                                                              CType(f2.Controls("lstCables"), ListBox).SelectedIndex = 1
                                                              Button(f2, "OK").PerformClick()
                                                          End Sub)
                                 End Sub)
            form.ShowDialog()
            Assert.Equal("Valg av kabel: Velg en kabel i lista", ui.Message)
        End Using
        Assert.Equal(12, form.mlSelectedCableId)
    End Sub

    <Fact>
    Public Sub AvbrytClosesTheDialogAndChoosesNoCable()
        Dim form As New frmSelectCable
        form.AddItem("11  Kabel A", 11)
        Using ui As New UiHelper
            ui.OnForm(form.Text, Sub(f)
                                     CType(f.Controls("lstCables"), ListBox).SelectedIndex = 0
                                     Button(f, "Avbryt").PerformClick()
                                 End Sub)
            form.ShowDialog()
        End Using
        Assert.False(form.Visible)
        Assert.Equal(0, form.mlSelectedCableId)
    End Sub

    Private Shared Function Button(f As Form, text As String) As Button
        Return f.Controls.OfType(Of Button).Single(Function(b) b.Text = text)
    End Function
End Class
