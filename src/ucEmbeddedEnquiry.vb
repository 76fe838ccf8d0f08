Public Class ucEmbeddedEnquiry

    Public ReadOnly Property hwnd() As Long
        Get
            Return Me.Handle
        End Get
    End Property
    Public ReadOnly Property IsDotNet() As Boolean
        Get
            Return True
        End Get
    End Property
  
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs from the Close menu and also when CtlEnquiry is disposed, so CtlEnquiry is checked
    ''' first, and one already being disposed is not unloaded again. The panel then removes
    ''' itself from the host's embedded list.
    ''' </summary>
    Private Shadows Sub Close() Handles CtlEnquiry.Disposed
        Me.Cursor = Cursors.Default
        If Not CtlEnquiry Is Nothing AndAlso Not CtlEnquiry.IsDisposed Then
            CtlEnquiry.Unload()
        End If
        gFMACApp.EmbeddedForms_Remove(Me)
    End Sub

    Private Sub ucEmbeddedEnquiry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The enquiry fills the width and stops above the status strip. With client height 521,
        ' Top 73 and a 22-high strip, the height is 426. Resize repeats this sum.
        Me.CtlEnquiry.SetBounds(0, Me.CtlEnquiry.Top, Me.ClientRectangle.Width, Me.ClientRectangle.Height - (Me.CtlEnquiry.Top + Me.staInfo.ClientRectangle.Height))

        UcTJContlsFormHeader.lblHeaderLeft.Text = "Valdetia Technical History"
        UcTJContlsFormHeader.lblHeaderRight.Text = "Transaction: " & CtlEnquiry.txtTransaction2(0).Text & "-" & CtlEnquiry.txtTransaction2(1).Text

        'OK - Somehow one of the controls has got focus - give it to the grid

        Me.CtlEnquiry.fgSearchResults.Focus()

    End Sub


    Private Sub ucEmbeddedEnquiry_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.CtlEnquiry.SetBounds(0, Me.CtlEnquiry.Top, Me.ClientRectangle.Width, Me.ClientRectangle.Height - (Me.CtlEnquiry.Top + Me.staInfo.ClientRectangle.Height))
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        CtlEnquiry.PrintData()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim fAbout As New frmAbout2004
        fAbout.ShowDialog(Me)
        fAbout.Dispose()
    End Sub
End Class
