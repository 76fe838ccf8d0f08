<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransEnqMDI
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.staInfo = New System.Windows.Forms.StatusStrip()
        Me.Panel0 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CtlEnquiry = New ctlEnquiry()
        Me.staInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'staInfo
        '
        Me.staInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Panel0, Me.Panel1})
        Me.staInfo.Location = New System.Drawing.Point(0, 71)
        Me.staInfo.Name = "staInfo"
        Me.staInfo.Size = New System.Drawing.Size(488, 22)
        Me.staInfo.TabIndex = 4
        Me.staInfo.Text = "StatusStrip1"
        Me.staInfo.Visible = False
        '
        'Panel0
        '
        Me.Panel0.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(442, 17)
        Me.Panel0.Spring = True
        Me.Panel0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(0, 17)
        Me.Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CtlEnquiry
        '
        Me.CtlEnquiry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlEnquiry.Location = New System.Drawing.Point(3, 3)
        Me.CtlEnquiry.Name = "CtlEnquiry"
        Me.CtlEnquiry.Padding = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.CtlEnquiry.Size = New System.Drawing.Size(487, 413)
        Me.CtlEnquiry.TabIndex = 2
        '
        'frmTransEnqMDI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(488, 93)
        Me.Controls.Add(Me.staInfo)
        Me.Controls.Add(Me.CtlEnquiry)
        Me.MinimumSize = New System.Drawing.Size(504, 129)
        Me.Name = "frmTransEnqMDI"
        Me.Text = "History Enquiry by Transaction"
        Me.staInfo.ResumeLayout(False)
        Me.staInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CtlEnquiry As RENLETO.ctlEnquiry
    Friend WithEvents staInfo As System.Windows.Forms.StatusStrip
    Friend WithEvents Panel0 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
