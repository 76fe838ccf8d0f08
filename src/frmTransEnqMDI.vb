Option Strict Off
Option Explicit On

Public Class frmTransEnqMDI

    Private Sub frmTransEnqMDI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This needs an open form named "frmMDI". Without one, the icon lookup below fails.
        MDIChildPosition(Me)
        ' default the icon to the MDI parent
        Me.Icon = System.Windows.Forms.Application.OpenForms().Item("frmMDI").Icon
    End Sub


    ''' <summary>
    ''' The enquiry control is sized to fill the whole client area on every resize.
    ''' </summary>
    Private Sub frmTransEnqMDI_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        'Form Resize if you want.  It is advised to resize the form larger rather than smaller.  

        CtlEnquiry.SetBounds(0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height)

    End Sub

    Private Sub frmTransEnqMDI_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
        ' The control is unloaded before the form is disposed.
        CtlEnquiry.Unload()
        MyBase.Dispose()
    End Sub

End Class
