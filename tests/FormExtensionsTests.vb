' Jobs 27 and 28: text conversions and modifier keys (OleDbExtensions); a form's saved position
' and per-form settings (FormExtensions).
Public Class FormExtensionsTests

    <Fact>
    Public Sub TextConversionsAndModifierKeys()
        ' String2Boolean takes "Ja" with a capital letter as true and lower-case "nei" as false,
        ' so the test covers mixed case on both answers.
        Assert.True(String2Boolean("Ja"))
        Assert.False(String2Boolean("nei"))
        ' The text "True" converts to -1, the value Visual Basic gives True as an integer, and " 1
        ' 234" with a leading space and a space as digit grouping reads as 1234.
        Assert.Equal(-1, String2Integer("True"))
        Assert.Equal(1234, String2Integer(" 1 234"))
        ' The input is built from whatever DecimalSeparator holds at run time, so this assertion
        ' holds under any machine culture.
        Assert.Equal(2.5, String2Double("2" & DecimalSeparator & "5"))
        ' No key is held while tests run, so both modifier checks must report false.
        Assert.False(ShiftKey())
        Assert.False(ControlKey())
    End Sub

    <Fact>
    Public Sub UnknownTextIsFalseEmptyIsZeroAndOtherTextFails()
        ' A word that is neither yes nor no gives false and does not throw, while integer
        ' conversion treats empty text as 0 and throws FormatException for letters.
        Assert.False(String2Boolean("kanskje"))
        Assert.Equal(0, String2Integer(""))
        Assert.Throws(Of FormatException)(Function() String2Integer("abc"))
    End Sub

    <Fact>
    Public Sub DecimalCommaWorksUnderNorwegianCulture()
        ' The culture and DecimalSeparator are shared state that other tests read, so both are
        ' saved here and put back in Finally even when the assertion fails.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Dim separator = DecimalSeparator
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("nb-NO")
            ' The separator is set along with the culture, so String2Double reads "2,5" as 2.5.
            DecimalSeparator = ","c
            Assert.Equal(2.5, String2Double("2,5"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            DecimalSeparator = separator
        End Try
    End Sub

    <Fact>
    Public Sub SavedPositionAndSettingsAreRestoredForTheForm()
        Try
            ' The saved form is disposed before the second form exists, so SetPosition can only
            ' get 10,20,300,200 from what SavePosition stored under the shared name "Skjema".
            Using saved = NewForm(10, 20, 300, 200)
                SavePosition(saved)
            End Using
            Using form = NewForm(0, 0, 100, 100)
                SetPosition(form)
                Assert.Equal(New Drawing.Rectangle(10, 20, 300, 200), form.Bounds)
                Setting(form, "Filter", "kabel")
                Assert.Equal("kabel", Setting(form, "Filter"))
                ' A setting that was never written reads back as an empty string rather than
                ' Nothing.
                Assert.Equal("", Setting(form, "Ukjent"))
            End Using
        Finally
            ' Runs in Finally so the stored position and settings are removed even when an
            ' assertion fails, and the next run starts with nothing saved.
            DeleteSetting("Skjema")
        End Try
    End Sub

    <Fact>
    Public Sub OnlyTheFormsOwnOrUnnamedEntryIsApplied()
        Using form = NewForm(0, 0, 100, 100)
            ' Entries are separated by ";" and hold name,left,top,width,height; only the "Skjema"
            ' entry is applied, and the text returned is "Annet", the name of the entry left
            ' unused.
            Assert.Equal("Annet", SetFormPosition(form, "Skjema,10,20,300,200;Annet,1,2,3,4"))
            Assert.Equal(New Drawing.Rectangle(10, 20, 300, 200), form.Bounds)
            ' An entry with an empty name applies to any form, and the returned text is then
            ' empty.
            Assert.Equal("", SetFormPosition(form, ",30,40,200,100"))
            Assert.Equal(New Drawing.Rectangle(30, 40, 200, 100), form.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub OffScreenOrShortEntryOnlyRestoresNormalAndEmptyChangesNothing()
        Using form = NewForm(10, 20, 300, 200)
            form.WindowState = FormWindowState.Maximized
            ' An empty position string leaves the maximized state untouched.
            SetFormPosition(form, "")
            Assert.Equal(FormWindowState.Maximized, form.WindowState)
            ' A left edge of -99999 is off every screen, so only the Normal state is restored and
            ' the bounds stay 10,20,300,200.
            SetFormPosition(form, "Skjema,-99999,0,300,200")
            Assert.Equal(FormWindowState.Normal, form.WindowState)
            Assert.Equal(New Drawing.Rectangle(10, 20, 300, 200), form.Bounds)
            ' Saved on a monitor that is gone: beyond the desktop's right edge.
            SetFormPosition(form, "Skjema,99999,0,300,200")
            Assert.Equal(New Drawing.Rectangle(10, 20, 300, 200), form.Bounds)
            form.WindowState = FormWindowState.Maximized
            ' With only a left value, too few fields remain for a rectangle, so again only Normal
            ' is set.
            SetFormPosition(form, "Skjema,10")
            Assert.Equal(FormWindowState.Normal, form.WindowState)
        End Using
    End Sub

    <Fact>
    Public Sub MaximizedIsRestoredCentredOnItsScreenAndMinimizedSavesNothing()
        Dim screen = Windows.Forms.Screen.PrimaryScreen
        ' Integer division centres a 300 x 200 form; on a 1920 x 1080 screen this gives (1620 \ 2,
        ' 880 \ 2) = (810, 440).
        Dim centre As New Drawing.Point((screen.Bounds.Width - 300) \ 2, (screen.Bounds.Height - 200) \ 2)
        Using parent As New Form With {.IsMdiContainer = True}, child = NewForm(0, 0, 300, 200), form = NewForm(0, 0, 300, 200)
            child.MdiParent = parent
            child.WindowState = FormWindowState.Maximized
            ' A maximized MDI child is saved as "Skjema,max" without a screen, while a top-level
            ' form adds its screen's DeviceName.
            Assert.Equal("Skjema,max", GetFormPosition(child))
            form.WindowState = FormWindowState.Maximized
            Dim saved = GetFormPosition(form)
            Assert.Equal("Skjema,max," & screen.DeviceName, saved)
            ' The saved primary screen and an unknown screen name both restore maximized, with the
            ' location centred on the primary screen.
            For Each position In {saved, "Skjema,max,Ukjent skjerm"}
                Using other = NewForm(0, 0, 300, 200)
                    SetFormPosition(other, position)
                    Assert.Equal(FormWindowState.Maximized, other.WindowState)
                    Assert.Equal(centre, other.Location)
                End Using
            Next
            form.WindowState = FormWindowState.Minimized
            ' A minimized form saves nothing, so the previous position is not overwritten.
            Assert.Equal("", GetFormPosition(form))
        End Using
    End Sub

    ''' <summary>
    ''' Every helper form is named "Skjema" because positions are keyed by form name, and Manual
    ''' start keeps the given Bounds.
    ''' </summary>
    Private Shared Function NewForm(left As Integer, top As Integer, width As Integer, height As Integer) As Form
        Return New Form With {.Name = "Skjema", .StartPosition = FormStartPosition.Manual,
                              .Bounds = New Drawing.Rectangle(left, top, width, height)}
    End Function
End Class
