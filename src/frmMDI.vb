' Serves as the MDI parent window: it opens enquiry child windows, arranges or prints them from
' the menus, and shows the about box. On Load it restores the window state and bounds saved in the
' registry, and on FormClosed it writes them back. Status strip text that arrives before the form
' is shown is buffered by item index and written out in Shown. After that, updateStatusStrip
' writes to the strip directly.
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmMDI
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only at the end of frmMDI_Shown; until then updateStatusStrip buffers rather than
    ''' touching the status strip.
    ''' </summary>
    Private mblnFormShown As Boolean = False                                                '** Is Form shown
    ''' <summary>
    ''' Keys are status strip item indexes, and only the latest text for each index is kept.
    ''' </summary>
    Private mdicStatusText As New Dictionary(Of Integer, String)                            '** Input status text before form is shown.
	
	
	Public Sub mnuEnquiry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnquiry.Click
		' Only index 0 opens a window; any other menu index falls through the Select and does
		' nothing.
		Dim Index As Short = mnuEnquiry.GetIndex(eventSender)
		
		Select Case Index
			Case 0				'Transaction Enquiry
				CheckEnquiryMode()
				Dim frm As New frmTransEnqMDI()
				frm.MdiParent = Me
				frm.Show()
		End Select
	End Sub
	
	Public Sub mnuFilePrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFilePrint.Click
        ' With errors resumed, having no active child or a child without a ctlEnquiry control just
        ' skips printing.
        On Error Resume Next
        ' Locate control with error handling switched off, so don't call handledError
        Dim ctlEnquiry As ctlEnquiry = Me.ActiveMdiChild.Controls("ctlEnquiry")
		ctlEnquiry.PrintData()
	End Sub
	
    Public Sub updateStatusStrip(ByVal Text As String, ByVal index As Integer)
        If mblnFormShown Then                                           '** Form shown add status text.
            staConnections.Items(index).Text = Text
        Else
            ' Connections report from their own threads, so one text is buffered at a time.
            SyncLock mdicStatusText
                ' For example, if index 1 receives "A" and then "B" before the form is shown, only
                ' "B" is stored and later displayed.
                If mdicStatusText.ContainsKey(index) Then               '** Form not shown added item exists assign value.
                    mdicStatusText.Item(index) = Text
                Else                                                    '** Form not shown add item.
                    mdicStatusText.Add(index, Text)
                End If
            End SyncLock
        End If

    End Sub
    Public Sub mnuHelpAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Click
        ShowForm(New frmAbout2004, FormShowConstants.Modal, Me)
    End Sub
	
	Public Sub mnuWindowTileVertical_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowTileVertical.Click
		Me.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)
	End Sub

	Public Sub mnuWindowTileHorizontal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowTileHorizontal.Click
		Me.LayoutMdi(System.Windows.Forms.MdiLayout.TileHorizontal)
	End Sub
	
	Public Sub mnuWindowCascade_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowCascade.Click
		Me.LayoutMdi(System.Windows.Forms.MdiLayout.Cascade)
	End Sub
	
	Public Sub mnuFileExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Click
		Me.Close()
	End Sub

    Private Sub frmMDI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        '*** Set Form Title ***
        Me.Text = "Valdetia Technical History Enquiry"

        Try
            Dim objWinSize As Rectangle

            '* Set default screen ratio.
            objWinSize = New Rectangle(Me.Left, Me.Top, 1200, 700)

            With My.Computer.Registry
                ' Registry.GetValue returns Nothing only when the key is missing; a missing value
                ' under an existing key yields the current WindowState default, so this branch is
                ' taken whenever the key exists.
                If .GetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinState", Me.WindowState) IsNot Nothing Then
                    '*** Window State is saved in the registry so use this ***
                    Me.WindowState = CType(.GetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinState", Me.WindowState), System.Windows.Forms.FormWindowState)

                    ' Saved bounds are applied only for a Normal window; a restored Maximized
                    ' state keeps the designer size underneath.
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
                        '*** Setup the previously used size and position settings ***
                        ' The saved position replaces the designer's centred start.
                        Me.StartPosition = FormStartPosition.Manual
                        ' Each missing value falls back to the default rectangle, e.g. no
                        ' _WinWidth gives a width of 1200 and no _WinLeft keeps the current Left.
                        Me.Height = CInt(.GetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinHeight", objWinSize.Height))
                        Me.Left = CInt(.GetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinLeft", objWinSize.Left))
                        Me.Top = CInt(.GetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinTop", objWinSize.Top))
                        Me.Width = CInt(.GetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinWidth", objWinSize.Width))

                        '*** Ensure form is visible on the Screen ***
                        PositionFormOnScreen(Me, objWinSize)
                    End If
                Else
                    '*** No window states in the registry so far so just use default size ***
                    Me.Height = objWinSize.Height
                    Me.Width = objWinSize.Width
                End If

            End With

        Catch excep As Exception
            ' Any failure above is reported, and it is logged only when gFMACApp exists; settings
            ' already applied before the exception are kept.
            MsgBox("Unable load " & My.Application.Info.Title & "." & vbCrLf & vbCrLf & excep.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            If Not gFMACApp Is Nothing Then
                AddToEventsLog(CStr(gFMACApp.SessionNumber), CStr(gFMACApp.CurrentFMAUser.UserId), "RENLETO", modLogEvents.EventsRecType.LG_GENERIC_ERROR, "Failed to load MDI Size. " & excep.Message, "")
            End If
        End Try
    End Sub

    Private Sub frmMDI_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            With My.Computer.Registry
                ' A minimized close writes nothing, so the previously saved state and bounds stay
                ' in place.
                If Me.WindowState <> FormWindowState.Minimized Then
                    ' The enum is stored as a DWord so the load path can CType it back to
                    ' FormWindowState.
                    .SetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinState", Me.WindowState, Microsoft.Win32.RegistryValueKind.DWord)

                    ' Bounds are saved only in the Normal state, so closing while maximized keeps
                    ' the last Normal bounds for the next restore.
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
                        .SetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinHeight", Me.Height, Microsoft.Win32.RegistryValueKind.DWord)
                        .SetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinLeft", Me.Left, Microsoft.Win32.RegistryValueKind.DWord)
                        .SetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinTop", Me.Top, Microsoft.Win32.RegistryValueKind.DWord)
                        .SetValue("HKEY_CURRENT_USER\SOFTWARE\ElteFen\Valdetia Technical History v2", Me.Name & "_WinWidth", Me.Width, Microsoft.Win32.RegistryValueKind.DWord)
                    End If
                End If
            End With

            Me.Dispose()

        Catch excep As Exception
            ' As on load, the error is shown to the user and logged only when gFMACApp is set.
            MsgBox("Unable close " & My.Application.Info.Title & "." & vbCrLf & vbCrLf & excep.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            If Not gFMACApp Is Nothing Then
                AddToEventsLog(CStr(gFMACApp.SessionNumber), CStr(gFMACApp.CurrentFMAUser.UserId), "RENLETO", modLogEvents.EventsRecType.LG_GENERIC_ERROR, "Failed to save MDI Size. " & excep.Message, "")
            End If
        End Try
    End Sub

    Private Sub frmMDI_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim intKey As Integer                                                                                           '** Key into dictionary.

        '** Set status text.
        For Each intKey In mdicStatusText.Keys
            ' Writes each buffered text to the status strip item whose index is the dictionary
            ' key.
            staConnections.Items(intKey).Text = mdicStatusText.Item(intKey)
        Next

        ' Set after the flush, so later updateStatusStrip calls go straight to the strip and no
        ' longer fill the dictionary.
        mblnFormShown = True
    End Sub
End Class
