<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucEmbeddedEnquiry
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.CtlEnquiry = New RENLETO.ctlEnquiry()
        Me.mnuMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.UcTJContlsFormHeader = New RENLETO.ucTJContlsFormHeader()
        Me.staInfo.SuspendLayout()
        Me.mnuMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'staInfo
        '
        Me.staInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Panel0, Me.Panel1})
        Me.staInfo.Location = New System.Drawing.Point(0, 381)
        Me.staInfo.Name = "staInfo"
        Me.staInfo.Size = New System.Drawing.Size(670, 22)
        Me.staInfo.TabIndex = 5
        Me.staInfo.Text = "StatusStrip1"
        Me.staInfo.Visible = False
        '
        'Panel0
        '
        Me.Panel0.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(655, 17)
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
        Me.CtlEnquiry.Location = New System.Drawing.Point(3, 73)
        Me.CtlEnquiry.Name = "CtlEnquiry"
        Me.CtlEnquiry.Padding = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.CtlEnquiry.Size = New System.Drawing.Size(490, 347)
        Me.CtlEnquiry.TabIndex = 0
        '
        'mnuMenu
        '
        Me.mnuMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuHelp})
        Me.mnuMenu.Location = New System.Drawing.Point(0, 0)
        Me.mnuMenu.Name = "mnuMenu"
        Me.mnuMenu.Size = New System.Drawing.Size(729, 24)
        Me.mnuMenu.TabIndex = 6
        Me.mnuMenu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdPrint, Me.ToolStripSeparator1, Me.cmdClose})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "File"
        '
        'cmdPrint
        '
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(103, 22)
        Me.cmdPrint.Text = "Print"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(100, 6)
        '
        'cmdClose
        '
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(103, 22)
        Me.cmdClose.Text = "Close"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(107, 22)
        Me.mnuAbout.Text = "About"
        '
        'UcTJContlsFormHeader
        '
        Me.UcTJContlsFormHeader.BackColor = System.Drawing.SystemColors.Window
        Me.UcTJContlsFormHeader.CaptionLeft = "Valdetia Technical History"
        Me.UcTJContlsFormHeader.CaptionRight = "Transaction: 99.999999"
        Me.UcTJContlsFormHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcTJContlsFormHeader.IncludesSpacer = True
        Me.UcTJContlsFormHeader.Location = New System.Drawing.Point(0, 24)
        Me.UcTJContlsFormHeader.Name = "UcTJContlsFormHeader"
        Me.UcTJContlsFormHeader.Size = New System.Drawing.Size(729, 57)
        Me.UcTJContlsFormHeader.TabIndex = 7
        '
        'ucEmbeddedEnquiry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UcTJContlsFormHeader)
        Me.Controls.Add(Me.mnuMenu)
        Me.Controls.Add(Me.staInfo)
        Me.Controls.Add(Me.CtlEnquiry)
        Me.Name = "ucEmbeddedEnquiry"
        Me.Size = New System.Drawing.Size(729, 521)
        Me.staInfo.ResumeLayout(False)
        Me.staInfo.PerformLayout()
        Me.mnuMenu.ResumeLayout(False)
        Me.mnuMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents staInfo As System.Windows.Forms.StatusStrip
    Friend WithEvents Panel0 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CtlEnquiry As RENLETO.ctlEnquiry
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UcTJContlsFormHeader As RENLETO.ucTJContlsFormHeader

End Class
