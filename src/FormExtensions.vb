' Saves and restores a form's window placement as text in the per-user settings store used by VB's
' GetSetting and SaveSetting, and reads and writes named per-form settings there too.
' GetFormPosition turns the current state into "name,left,top,width,height" or
' "name,max[,device]". SavePosition stores that string, and SetPosition reads it back and hands it
' to SetFormPosition. SetFormPosition parses it, centering maximized forms on the recorded
' display, and applies normal bounds only when they fit the desktop area measured by
' GetScreenBoundaries.
Imports System.Windows.Forms
Imports System.Reflection

Public Module FormExtensions

    ''' <summary>
    ''' Setter form's posisjon og størrelse
    ''' </summary>
    Public Function SetFormPosition(ByVal theform As Form, ByVal position As String) As String
        ' Holds the name from the last entry that names a different form; it stays empty when
        ' every entry matches or has a blank name.
        Dim lastform As String = ""

        Dim formsettingliste As String = position
        ' An empty position string yields one entry with a single blank field, which matches the
        ' form but has too few fields, so the form is left untouched.
        For Each entry As String In formsettingliste.Split(";")
            Dim fields As String() = entry.Split(",")
            With theform
                If fields.Length > 0 Then
                    ' A blank name makes the entry apply to whatever form is passed in.
                    If fields(0) = .Name Or fields(0) = "" Then
                        If fields.Length >= 2 Then
                            ' The form is moved onto the saved display before being maximized, so
                            ' it maximizes there; without a device name CenterOnScreen uses the
                            ' primary screen.
                            If fields(1) = "max" Then
                                Dim screenname As String = ""
                                If fields.Length > 2 Then screenname = fields(2)
                                CenterOnScreen(theform, screenname)
                                .WindowState = FormWindowState.Maximized
                            Else
                                ' A non-"max" entry with two to four fields changes no bounds but
                                ' still sets the Normal state below.
                                If fields.Length >= 5 Then
                                    Dim pleft As Integer = OleDbExtensions.String2Integer(fields(1))
                                    Dim ptop As Integer = OleDbExtensions.String2Integer(fields(2))
                                    Dim pwidth As Integer = OleDbExtensions.String2Integer(fields(3))
                                    Dim pheight As Integer = OleDbExtensions.String2Integer(fields(4))
                                    ' The -1 starting values are always overwritten by
                                    ' GetScreenBoundaries.
                                    Dim screenleft As Integer = -1
                                    Dim screentop As Integer = -1
                                    Dim screenwidth As Integer = -1
                                    Dim screenheight As Integer = -1

                                    GetScreenBoundaries(screenleft, screentop, _
                                                        screenwidth, screenheight)
                                    ' Left and top must lie on the virtual desktop: at or beyond
                                    ' its top-left corner and before its far edges. Width and height
                                    ' must not exceed its total span. For example, two 1920x1080
                                    ' monitors side by side give 0,0,3840,1080, so a 2000-pixel-wide
                                    ' window is still accepted, and a left of 2000 only while the
                                    ' second monitor is there.
                                    If pleft >= screenleft And ptop >= screentop And _
                                    pleft < screenleft + screenwidth And ptop < screentop + screenheight And _
                                    pwidth <= screenwidth And pheight <= screenheight Then
                                        .Left = pleft : .Top = ptop
                                        .Width = pwidth : .Height = pheight
                                    End If
                                End If
                                ' Normal is set even when the saved rectangle was rejected, so the
                                ' form keeps its current location and size.
                                .WindowState = FormWindowState.Normal
                            End If

                        End If
                    Else
                        lastform = fields(0)
                    End If
                End If
            End With
        Next
        Return lastform
    End Function

    ''' <summary>
    ''' A minimized form matches neither case and gives an empty string. For example, a normal form
    ''' "Main" at 100,50 sized 800x600 gives "Main,100,50,800,600".
    ''' </summary>
    Public Function GetFormPosition(ByVal theform As Form) As String
        Dim formsetting As String = ""
        With theform
            Select Case .WindowState
                Case FormWindowState.Normal
                    formsetting = .Name & "," & .Left & "," & .Top & _
                                                    "," & .Width & "," & .Height
                Case FormWindowState.Maximized
                    ' MDI children store no device name, so restoring them centers on the primary
                    ' screen before maximizing.
                    If .IsMdiChild Then
                        formsetting = .Name & ",max"
                    Else
                        formsetting = .Name & ",max," & Screen.FromControl(theform).DeviceName
                    End If

            End Select

        End With
        Return formsetting
    End Function
    ''' <summary>
    ''' The key is always the form name under "FormPosition", so appname must match the one given to
    ''' SavePosition; a missing value reads as empty and changes nothing.
    ''' </summary>
    Public Sub SetPosition( _
                            ByVal theform As Form, _
                            Optional ByVal appname As String = "")
        If appname = "" Then appname = theform.Name
        Dim formsetting As String = GetSetting(appname, "FormPosition", theform.Name, "")
        SetFormPosition(theform, formsetting)
    End Sub

    Public Sub SavePosition(ByVal theform As Form, _
                            Optional ByVal appname As String = "")
        Dim formsetting As String = GetFormPosition(theform)
        If appname = "" Then appname = theform.Name
        SaveSetting(appname, "FormPosition", theform.Name, formsetting)
    End Sub


    ''' <summary>
    ''' The form name serves as the application name, and a missing setting comes back as an empty
    ''' string.
    ''' </summary>
    Public Function Setting(ByVal theform As Form, ByVal settingname As String) As String
        Return GetSetting(theform.Name, _
                         "Innstillinger", _
                         settingname)
    End Function

    Public Sub Setting(ByVal theform As Form, _
                       ByVal settingname As String, _
                       ByRef value As String)
        SaveSetting(theform.Name, _
                    "Innstillinger", _
                    settingname, _
                    value)
    End Sub

    ''' <summary>
    ''' Looks up the display by exact device name, falling back to the primary screen, and returns
    ''' whether it was found. For a 1920-wide screen starting at 1920 and an 800-wide form, Left =
    ''' 1920 + 560 = 2480.
    ''' </summary>
    Private Function CenterOnScreen(ByVal theform As Form, _
                                    ByVal displayname As String) As Boolean
        Dim displaypresent As Boolean = False
        Dim activescreen As Screen = Nothing

        displaypresent = False
        For Each dispscreen As Screen In Screen.AllScreens
            If dispscreen.DeviceName = displayname Then
                activescreen = dispscreen
                displaypresent = True
                Exit For
            End If
        Next
        If activescreen Is Nothing Then
            activescreen = Screen.PrimaryScreen
        End If
        With theform
            .Left = activescreen.Bounds.Left + (activescreen.Bounds.Width - theform.Width) \ 2
            .Top = activescreen.Bounds.Top + (activescreen.Bounds.Height - theform.Height) \ 2
        End With
        Return displaypresent
    End Function


    ''' <summary>
    ''' Returns the rectangle that encloses every screen. For a 1280x1024 monitor at -1280,0 beside
    ''' a 1920x1080 primary, this gives left -1280, top 0, width 3200 and height 1024. Corners not
    ''' covered by any monitor are still inside it.
    ''' </summary>
    Private Sub GetScreenBoundaries(ByRef screenleft As Integer, _
                                    ByRef screentop As Integer, _
                                    ByRef screenwidth As Integer, _
                                    ByRef screenheight As Integer)
        ' The extreme starting values let the first screen set all four edges.
        Dim leftmost As Integer = Integer.MaxValue
        Dim rightmost As Integer = Integer.MinValue
        Dim topmost As Integer = Integer.MaxValue
        Dim bottommost As Integer = Integer.MinValue

        For Each scr As Screen In Screen.AllScreens
            With scr.Bounds
                If .Left < leftmost Then leftmost = .Left
                If .Top < topmost Then topmost = .Top
                If .Bottom > bottommost Then bottommost = .Bottom
                If .Right > rightmost Then rightmost = .Right
            End With
        Next
        screenleft = leftmost
        screentop = topmost
        ' Right and Bottom lie just past the last pixel, so subtracting gives the full span.
        screenheight = bottommost - topmost
        screenwidth = rightmost - leftmost
    End Sub


End Module
