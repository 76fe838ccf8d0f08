''' <summary>
''' The header bar at the top of an embedded panel: a caption on the left and one on the right.
''' </summary>
Public Class ucTJContlsFormHeader
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lblHeaderLeft As System.Windows.Forms.Label
    Friend WithEvents lblHeaderRight As System.Windows.Forms.Label
    Friend WithEvents pnlSpacer As System.Windows.Forms.Panel

    Public Sub New()
        MyBase.New()
        Me.lblHeaderLeft = New System.Windows.Forms.Label
        Me.lblHeaderRight = New System.Windows.Forms.Label
        Me.pnlSpacer = New System.Windows.Forms.Panel
        Me.SuspendLayout()

        Me.lblHeaderLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblHeaderLeft.AutoSize = False
        ' AutoSize is off and the width is fixed, so a caption wider than 360 pixels is clipped
        ' instead of pushing the right caption aside.
        Me.lblHeaderLeft.Width = 360
        Me.lblHeaderLeft.Font = New System.Drawing.Font(Me.Font.FontFamily, 12, FontStyle.Bold)
        Me.lblHeaderLeft.TextAlign = System.Drawing.ContentAlignment.MiddleLeft

        Me.lblHeaderRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeaderRight.Font = New System.Drawing.Font(Me.Font.FontFamily, 10, FontStyle.Bold)
        Me.lblHeaderRight.TextAlign = System.Drawing.ContentAlignment.MiddleRight

        ' The spacer is a thin rule under the captions.
        Me.pnlSpacer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSpacer.Height = 2
        Me.pnlSpacer.BackColor = System.Drawing.SystemColors.ControlDark
        ' A hidden docked control takes no space, so the captions fill the full height until
        ' IncludesSpacer is set.
        Me.pnlSpacer.Visible = False

        ' Docked controls are laid out from the last added to the first: the spacer takes the
        ' bottom strip, the left caption its 360 pixels, and the Fill caption, added first, gets
        ' what remains.
        Me.Controls.Add(Me.lblHeaderRight)
        Me.Controls.Add(Me.lblHeaderLeft)
        Me.Controls.Add(Me.pnlSpacer)
        ' Docking keeps inside the padding, so both captions and the rule stand 8 pixels in from
        ' each side.
        Me.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.ResumeLayout(False)
    End Sub

    Public Property CaptionLeft() As String
        Get
            Return lblHeaderLeft.Text
        End Get
        Set(ByVal value As String)
            lblHeaderLeft.Text = value
        End Set
    End Property

    Public Property CaptionRight() As String
        Get
            Return lblHeaderRight.Text
        End Get
        Set(ByVal value As String)
            lblHeaderRight.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from pnlSpacer.Visible, which reads False while the header itself is not shown,
    ''' so the getter returns what was set.
    ''' </summary>
    Private mblnIncludesSpacer As Boolean

    Public Property IncludesSpacer() As Boolean
        Get
            Return mblnIncludesSpacer
        End Get
        Set(ByVal value As Boolean)
            mblnIncludesSpacer = value
            pnlSpacer.Visible = value
        End Set
    End Property

End Class
