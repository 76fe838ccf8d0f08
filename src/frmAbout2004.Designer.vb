<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout2004
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblDatabaseVersion As System.Windows.Forms.Label
	Public WithEvents lblDevelopedWith As System.Windows.Forms.Label
	Public WithEvents lblInfo As System.Windows.Forms.Label
	Public WithEvents lneSep1 As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents lneSep2 As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents _lblContactInfo_2 As System.Windows.Forms.Label
	Public WithEvents _lblContactInfo_1 As System.Windows.Forms.Label
	Public WithEvents _lblContactInfo_0 As System.Windows.Forms.Label
	Public WithEvents lblComments As System.Windows.Forms.Label
	Public WithEvents lblAddress As System.Windows.Forms.Label
	Public WithEvents imgThreePines As System.Windows.Forms.PictureBox
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Public WithEvents lblProductNameVersion As System.Windows.Forms.Label
	Public WithEvents lblContactInfo As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout2004))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.lneSep1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.lneSep2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblDatabaseVersion = New System.Windows.Forms.Label()
        Me.lblDevelopedWith = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me._lblContactInfo_2 = New System.Windows.Forms.Label()
        Me._lblContactInfo_1 = New System.Windows.Forms.Label()
        Me._lblContactInfo_0 = New System.Windows.Forms.Label()
        Me.lblComments = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.imgThreePines = New System.Windows.Forms.PictureBox()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblProductNameVersion = New System.Windows.Forms.Label()
        Me.lblContactInfo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        CType(Me.imgThreePines, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblContactInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.lneSep1, Me.lneSep2})
        Me.ShapeContainer1.Size = New System.Drawing.Size(461, 377)
        Me.ShapeContainer1.TabIndex = 12
        Me.ShapeContainer1.TabStop = False
        '
        'lneSep1
        '
        Me.lneSep1.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.lneSep1.Name = "lneSep1"
        Me.lneSep1.X1 = 0
        Me.lneSep1.X2 = 461
        Me.lneSep1.Y1 = 335
        Me.lneSep1.Y2 = 335
        '
        'lneSep2
        '
        Me.lneSep2.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.lneSep2.Name = "lneSep2"
        Me.lneSep2.X1 = 0
        Me.lneSep2.X2 = 461
        Me.lneSep2.Y1 = 336
        Me.lneSep2.Y2 = 336
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(376, 344)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(77, 25)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblDatabaseVersion
        '
        Me.lblDatabaseVersion.AutoSize = True
        Me.lblDatabaseVersion.BackColor = System.Drawing.SystemColors.Control
        Me.lblDatabaseVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDatabaseVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDatabaseVersion.Location = New System.Drawing.Point(8, 28)
        Me.lblDatabaseVersion.Name = "lblDatabaseVersion"
        Me.lblDatabaseVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDatabaseVersion.Size = New System.Drawing.Size(0, 13)
        Me.lblDatabaseVersion.TabIndex = 10
        '
        'lblDevelopedWith
        '
        Me.lblDevelopedWith.BackColor = System.Drawing.SystemColors.Control
        Me.lblDevelopedWith.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDevelopedWith.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDevelopedWith.Location = New System.Drawing.Point(16, 122)
        Me.lblDevelopedWith.Name = "lblDevelopedWith"
        Me.lblDevelopedWith.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDevelopedWith.Size = New System.Drawing.Size(437, 29)
        Me.lblDevelopedWith.TabIndex = 9
        Me.lblDevelopedWith.Text = "Microsoft Visual Studio 2008 (copyright (c) Microsoft Corp. 2007)"
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo.Location = New System.Drawing.Point(8, 105)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInfo.Size = New System.Drawing.Size(158, 13)
        Me.lblInfo.TabIndex = 8
        Me.lblInfo.Text = "Developed with licensed use of:"
        '
        '_lblContactInfo_2
        '
        Me._lblContactInfo_2.AutoSize = True
        Me._lblContactInfo_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblContactInfo_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblContactInfo_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactInfo.SetIndex(Me._lblContactInfo_2, CType(2, Short))
        Me._lblContactInfo_2.Location = New System.Drawing.Point(284, 284)
        Me._lblContactInfo_2.Name = "_lblContactInfo_2"
        Me._lblContactInfo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblContactInfo_2.Size = New System.Drawing.Size(45, 13)
        Me._lblContactInfo_2.TabIndex = 7
        Me._lblContactInfo_2.Text = "Address"
        '
        '_lblContactInfo_1
        '
        Me._lblContactInfo_1.AutoSize = True
        Me._lblContactInfo_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblContactInfo_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblContactInfo_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactInfo.SetIndex(Me._lblContactInfo_1, CType(1, Short))
        Me._lblContactInfo_1.Location = New System.Drawing.Point(284, 268)
        Me._lblContactInfo_1.Name = "_lblContactInfo_1"
        Me._lblContactInfo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblContactInfo_1.Size = New System.Drawing.Size(45, 13)
        Me._lblContactInfo_1.TabIndex = 6
        Me._lblContactInfo_1.Text = "Address"
        '
        '_lblContactInfo_0
        '
        Me._lblContactInfo_0.AutoSize = True
        Me._lblContactInfo_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblContactInfo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblContactInfo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactInfo.SetIndex(Me._lblContactInfo_0, CType(0, Short))
        Me._lblContactInfo_0.Location = New System.Drawing.Point(284, 252)
        Me._lblContactInfo_0.Name = "_lblContactInfo_0"
        Me._lblContactInfo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblContactInfo_0.Size = New System.Drawing.Size(44, 13)
        Me._lblContactInfo_0.TabIndex = 5
        Me._lblContactInfo_0.Text = "Number"
        '
        'lblComments
        '
        Me.lblComments.BackColor = System.Drawing.SystemColors.Control
        Me.lblComments.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblComments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.Location = New System.Drawing.Point(8, 57)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblComments.Size = New System.Drawing.Size(445, 44)
        Me.lblComments.TabIndex = 4
        Me.lblComments.Text = "Comments"
        '
        'lblAddress
        '
        Me.lblAddress.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddress.ForeColor = System.Drawing.Color.Black
        Me.lblAddress.Location = New System.Drawing.Point(284, 178)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddress.Size = New System.Drawing.Size(170, 70)
        Me.lblAddress.TabIndex = 3
        Me.lblAddress.Text = "Sampletown, Exampleshire AB1 2CD"
        '
        'imgThreePines
        '
        Me.imgThreePines.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.imgThreePines.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgThreePines.Image = CType(resources.GetObject("imgThreePines.Image"), System.Drawing.Image)
        Me.imgThreePines.Location = New System.Drawing.Point(8, 160)
        Me.imgThreePines.Name = "imgThreePines"
        Me.imgThreePines.Size = New System.Drawing.Size(268, 166)
        Me.imgThreePines.TabIndex = 11
        Me.imgThreePines.TabStop = False
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyright.Location = New System.Drawing.Point(8, 39)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyright.Size = New System.Drawing.Size(274, 13)
        Me.lblCopyright.TabIndex = 1
        Me.lblCopyright.Text = "Copyright (c) DralaDor Systems Limited 2000-2000"
        '
        'lblProductNameVersion
        '
        Me.lblProductNameVersion.BackColor = System.Drawing.SystemColors.Control
        Me.lblProductNameVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProductNameVersion.ForeColor = System.Drawing.Color.Black
        Me.lblProductNameVersion.Location = New System.Drawing.Point(8, 8)
        Me.lblProductNameVersion.Name = "lblProductNameVersion"
        Me.lblProductNameVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProductNameVersion.Size = New System.Drawing.Size(447, 13)
        Me.lblProductNameVersion.TabIndex = 0
        Me.lblProductNameVersion.Text = "Product Name, Version n.n.n"
        '
        'frmAbout2004
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(461, 377)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblDatabaseVersion)
        Me.Controls.Add(Me.lblDevelopedWith)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me._lblContactInfo_2)
        Me.Controls.Add(Me._lblContactInfo_1)
        Me.Controls.Add(Me._lblContactInfo_0)
        Me.Controls.Add(Me.lblComments)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.imgThreePines)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblProductNameVersion)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout2004"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About "
        CType(Me.imgThreePines, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblContactInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
