Option Strict On
Option Explicit On

Module modScreen

    Public Sub PositionFormOnScreen(ByRef frm As Form, ByRef formStartRectangle As Rectangle)

        Dim formPos As New Rectangle(frm.Left, frm.Top, frm.Width, frm.Height)

        'Positions and resizes the form frm, so it will fit in one of the screens
        ' Only resizes window if can not completely fit it on a single screen
        ' Tries moving/resizing from top right, top left, bottom right, bottom left
        ' Leaves the form alone if it can not fit completely even with a new position

        ' Although a form could potentially fit over 3+ screens, the simple algorithm
        ' does not check for this

        Dim tLOnScreen As Boolean
        Dim tROnScreen As Boolean
        Dim bROnScreen As Boolean
        Dim bLOnScreen As Boolean

        ' Work is done on a copy of the bounds. The form itself is only changed at the end, and
        ' not at all if it already fits.
        If Not FormFitsScreens(formPos, tLOnScreen, tROnScreen, bROnScreen, bLOnScreen) Then
            ' Doesn't currently fit on screen

            If Not (tLOnScreen Or tROnScreen Or bLOnScreen Or bROnScreen) Then
                ' Not on any screen at the moment, return to initial rectangle
                formPos = formStartRectangle
            End If

            ' After a reset to the start rectangle the flags are still all False, so no move below
            ' applies and the start rectangle is used as it is.
            If (tLOnScreen Or bLOnScreen) And Not (tROnScreen Or bROnScreen) Then
                ' Its Left side is still on a screen but the right side is not ==> move right

                ' Move right so Left is on a screen
                Dim leftScreen As Screen
                ' The lookup uses the same test as FormFitsScreens, so a corner flagged as on
                ' screen always yields a screen here. Whichever left corner was flagged is tried.
                leftScreen = GetScreenFromCoordinates(formPos.Left, formPos.Top)
                If leftScreen Is Nothing Then
                    leftScreen = GetScreenFromCoordinates(formPos.Left, formPos.Bottom)
                End If

                formPos.Location = New Point(leftScreen.WorkingArea.Left, formPos.Top)

                FormFitsScreens(formPos, tLOnScreen, tROnScreen, bROnScreen, bLOnScreen)

                ' Still not fitting means the form is wider than that screen, so it is narrowed to
                ' the working-area width.
                If Not (tROnScreen Or bROnScreen) Then
                    ' Doesn't fit on screen, readjust size
                    formPos.Size = New Size(leftScreen.WorkingArea.Width, _
                                            formPos.Height)

                    FormFitsScreens(formPos, tLOnScreen, tROnScreen, bROnScreen, bLOnScreen)
                End If
                ' else succeeded in moving form

            ElseIf (tROnScreen Or bROnScreen) And Not (tLOnScreen Or bLOnScreen) Then
                ' Its Right side is still on a screen but the left side is not ==> move left

                ' Move left so Right is on a screen
                Dim rightScreen As Screen
                rightScreen = GetScreenFromCoordinates(formPos.Right, formPos.Top)
                If rightScreen Is Nothing Then
                    rightScreen = GetScreenFromCoordinates(formPos.Right, formPos.Bottom)
                End If

                ' Aligns the right edge with the screen's right edge. For a working-area Right of
                ' 1920 and a width of 800, x is 1120.
                formPos.Location = New Point(rightScreen.WorkingArea.Right - formPos.Width, _
                                             formPos.Top)

                FormFitsScreens(formPos, tLOnScreen, tROnScreen, bROnScreen, bLOnScreen)

                If Not (tLOnScreen Or bLOnScreen) Then
                    ' Doesn't fit on screen, readjust size
                    formPos.Size = New Size(rightScreen.WorkingArea.Width, _
                                            formPos.Height)
                    ' After narrowing, the left edge moves to the screen's left edge, since the
                    ' old x was worked out from the wider form.
                    formPos.Location = New Point(rightScreen.WorkingArea.Left, _
                                                 formPos.Top)
                    FormFitsScreens(formPos, tLOnScreen, tROnScreen, bROnScreen, bLOnScreen)
                End If
            End If

            ' The vertical pass runs after the horizontal one and uses the flags that pass
            ' refreshed.
            If (tLOnScreen Or tROnScreen) And Not (bLOnScreen Or bROnScreen) Then
                ' Is still on screen if moved up
                Dim topScreen As Screen
                topScreen = GetScreenFromCoordinates(formPos.Left, formPos.Top)
                If topScreen Is Nothing Then
                    topScreen = GetScreenFromCoordinates(formPos.Right, formPos.Top)
                End If

                formPos.Location = New Point(formPos.Left, topScreen.WorkingArea.Top)

                FormFitsScreens(formPos, tLOnScreen, tROnScreen, bROnScreen, bLOnScreen)

                If Not (bLOnScreen Or bROnScreen) Then
                    ' Doesn't fit on screen, readjust size
                    formPos.Size = New Size(formPos.Width, _
                                            topScreen.WorkingArea.Height)

                    FormFitsScreens(formPos, tLOnScreen, tROnScreen, bROnScreen, bLOnScreen)
                End If
                ' else succeeded in moving form

            ElseIf (bLOnScreen Or bROnScreen) And Not (tLOnScreen Or tROnScreen) Then
                ' Is still on screen if moved down
                Dim bottomScreen As Screen
                bottomScreen = GetScreenFromCoordinates(formPos.Left, formPos.Bottom)
                If bottomScreen Is Nothing Then
                    bottomScreen = GetScreenFromCoordinates(formPos.Right, formPos.Bottom)
                End If

                ' Aligns the bottom edge with the screen's bottom, so y is WorkingArea.Bottom
                ' minus Height.
                formPos.Location = New Point(formPos.Left, bottomScreen.WorkingArea.Bottom - formPos.Height)

                FormFitsScreens(formPos, tLOnScreen, tROnScreen, bROnScreen, bLOnScreen)

                If Not (tLOnScreen Or tROnScreen) Then
                    ' Doesn't fit on screen, readjust size
                    formPos.Size = New Size(formPos.Width, _
                                            bottomScreen.WorkingArea.Height)
                    ' After shortening, the top moves to the screen's top, since the old y was
                    ' worked out from the taller form.
                    formPos.Location = New Point(formPos.Left, bottomScreen.WorkingArea.Top)
                    FormFitsScreens(formPos, tLOnScreen, tROnScreen, bROnScreen, bLOnScreen)
                End If
            End If

            'Need to move form:
            frm.Top = formPos.Top
            frm.Left = formPos.Left
            frm.Width = formPos.Width
            frm.Height = formPos.Height
        End If
    End Sub


    Private Function FormFitsScreens(ByRef formRectangle As Rectangle, _
                            Optional ByRef TLOnScreen As Boolean = False, _
                            Optional ByRef TROnScreen As Boolean = False, _
                            Optional ByRef BROnScreen As Boolean = False, _
                            Optional ByRef BLOnScreen As Boolean = False) _
                            As Boolean

        ' Returns true if FormRectangle fits completely on a screen
        ' If FormFitsScreens is false then returns if parts of form are on screen in TLOnScreen, TROnScreen ... etc


        Dim screens() As Screen
        screens = Screen.AllScreens
        Dim i As Integer = LBound(screens)

        TLOnScreen = False
        TROnScreen = False
        BROnScreen = False
        BLOnScreen = False

        ' The loop stops once all four corners are found. Each corner may match a different
        ' screen, so a form spanning two side-by-side screens still counts as fitting.
        While Not (TLOnScreen And TROnScreen And BLOnScreen And BROnScreen) _
              And i <= UBound(screens)

            ' Bounds are inclusive, and Right and Bottom lie one pixel past the form, so a form
            ' ending exactly on a working-area edge still counts as on screen.
            If (screens(i).WorkingArea.Left <= formRectangle.Left) And _
               (screens(i).WorkingArea.Right >= formRectangle.Left) And _
               (Not screens(i).WorkingArea.Top > formRectangle.Top) And _
               (screens(i).WorkingArea.Bottom >= formRectangle.Top) Then

                TLOnScreen = True
            End If

            If (screens(i).WorkingArea.Left <= formRectangle.Right) And _
               (screens(i).WorkingArea.Right >= formRectangle.Right) And _
               (Not screens(i).WorkingArea.Top > formRectangle.Top) And _
               (screens(i).WorkingArea.Bottom >= formRectangle.Top) Then

                TROnScreen = True
            End If

            If (screens(i).WorkingArea.Left <= formRectangle.Left) And _
               (screens(i).WorkingArea.Right >= formRectangle.Left) And _
               (Not screens(i).WorkingArea.Top > formRectangle.Bottom) And _
               (screens(i).WorkingArea.Bottom >= formRectangle.Bottom) Then

                BLOnScreen = True
            End If

            If (screens(i).WorkingArea.Left <= formRectangle.Right) And _
               (screens(i).WorkingArea.Right >= formRectangle.Right) And _
               (Not screens(i).WorkingArea.Top > formRectangle.Bottom) And _
               (screens(i).WorkingArea.Bottom >= formRectangle.Bottom) Then

                BROnScreen = True
            End If

            i = i + 1
        End While

        Return TLOnScreen And TROnScreen And BLOnScreen And BROnScreen
    End Function

    ''' <summary>
    ''' Returns the first screen in Screen.AllScreens whose working area contains the point, edges
    ''' included. Where two screens share an edge, the earlier one wins.
    ''' </summary>
    Private Function GetScreenFromCoordinates(ByVal posLeft As Integer, _
                                              ByVal posTop As Integer) As Screen

        ' Returns the screen where coordinate (posLeft, posTop) is 'on' screen
        ' Returns Nothing if not on any screens


        Dim screens() As Screen
        screens = Screen.AllScreens
        Dim i As Integer = LBound(screens)

        While i <= UBound(screens) AndAlso _
              Not ((screens(i).WorkingArea.Left <= posLeft) And _
               (screens(i).WorkingArea.Right >= posLeft) And _
               (Not screens(i).WorkingArea.Top > posTop) And _
               (screens(i).WorkingArea.Bottom >= posTop))

            i = i + 1
        End While

        ' An index past the end means no screen matched.
        If i > UBound(screens) Then
            Return Nothing
        Else
            Return screens(i)
        End If
    End Function

End Module
