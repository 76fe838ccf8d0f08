Option Strict Off
Option Explicit On

''' <summary>
''' The splash window shown while the company connections open.
''' </summary>
Friend Class TJSplash2008
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both labels are 388 wide at x 16 in a 420-wide client area, leaving a 16-pixel margin on
    ''' each side; their text comes from the assembly's attributes through My.Application.Info.
    ''' </summary>
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        Me.lblProductName = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.SuspendLayout()

        ' No font has been set on the form yet, so this takes the family of the default control
        ' font and fixes only the size and the bold style.
        Me.lblProductName.Font = New System.Drawing.Font(Me.Font.FontFamily, 14, FontStyle.Bold)
        Me.lblProductName.Location = New System.Drawing.Point(16, 40)
        Me.lblProductName.Size = New System.Drawing.Size(388, 60)
        Me.lblProductName.Text = My.Application.Info.ProductName
        Me.lblProductName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter

        Me.lblVersion.Location = New System.Drawing.Point(16, 110)
        Me.lblVersion.Size = New System.Drawing.Size(388, 20)
        Me.lblVersion.Text = "Version " & My.Application.Info.Version.ToString
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter

        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(420, 170)
        Me.Controls.Add(Me.lblProductName)
        Me.Controls.Add(Me.lblVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        ' With no control box and no taskbar button the user cannot close or switch to the window,
        ' so it stays up until code closes it.
        Me.ControlBox = False
        Me.Name = "TJSplash2008"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = My.Application.Info.Title
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Shown is raised once, on first display; Refresh paints at once instead of leaving paint
    ''' messages queued behind the connection work on the same thread.
    ''' </summary>
    Private Sub TJSplash2008_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The connections open straight after Show, so the splash paints itself now.
        Me.Refresh()
    End Sub

End Class
