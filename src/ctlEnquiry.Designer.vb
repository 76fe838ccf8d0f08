<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlEnquiry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlEnquiry))
        Me.fraCriteria = New System.Windows.Forms.Panel
        Me.cboCompany = New System.Windows.Forms.ComboBox
        Me.txtTransactionNo = New System.Windows.Forms.TextBox
        Me.txtTransactionGrp = New System.Windows.Forms.TextBox
        Me.zlblInfoCompany = New System.Windows.Forms.Label
        Me.zlblInfoTransaction = New System.Windows.Forms.Label
        Me._zlblInfo_2 = New System.Windows.Forms.Label
        Me.fraBtnFrame = New System.Windows.Forms.Panel
        Me.cmdFindNow = New System.Windows.Forms.Button
        Me.cmdNewSearch = New System.Windows.Forms.Button
        Me.fraData = New System.Windows.Forms.Panel
        Me.lblEntryType = New System.Windows.Forms.Label
        Me.lblBookDate = New System.Windows.Forms.Label
        Me.lblRisk = New System.Windows.Forms.Label
        Me.zlblInfoEntryType = New System.Windows.Forms.Label
        Me.zlblInfoBkDate = New System.Windows.Forms.Label
        Me.zlblInfoRiskNo = New System.Windows.Forms.Label
        Me.lblOrigReins = New System.Windows.Forms.Label
        Me.zlblInfoORIGINSUR = New System.Windows.Forms.Label
        Me.zlblInfoDate = New System.Windows.Forms.Label
        Me.lblTransactionDate = New System.Windows.Forms.Label
        Me.fraGridContain = New System.Windows.Forms.Panel
        Me.fgSearchResults = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdExport = New System.Windows.Forms.Button
        Me.pdReport = New System.Windows.Forms.PrintDialog
        Me.btn_Close = New System.Windows.Forms.Button
        Me.fraCriteria.SuspendLayout()
        Me.fraBtnFrame.SuspendLayout()
        Me.fraData.SuspendLayout()
        Me.fraGridContain.SuspendLayout()
        CType(Me.fgSearchResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraCriteria
        '
        Me.fraCriteria.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraCriteria.BackColor = System.Drawing.SystemColors.Control
        Me.fraCriteria.Controls.Add(Me.cboCompany)
        Me.fraCriteria.Controls.Add(Me.txtTransactionNo)
        Me.fraCriteria.Controls.Add(Me.txtTransactionGrp)
        Me.fraCriteria.Controls.Add(Me.zlblInfoCompany)
        Me.fraCriteria.Controls.Add(Me.zlblInfoTransaction)
        Me.fraCriteria.Controls.Add(Me._zlblInfo_2)
        Me.fraCriteria.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraCriteria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCriteria.Location = New System.Drawing.Point(8, 8)
        Me.fraCriteria.Name = "fraCriteria"
        Me.fraCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCriteria.Size = New System.Drawing.Size(422, 81)
        Me.fraCriteria.TabIndex = 19
        '
        'cboCompany
        '
        Me.cboCompany.BackColor = System.Drawing.SystemColors.Window
        Me.cboCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompany.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCompany.Location = New System.Drawing.Point(80, 12)
        Me.cboCompany.Name = "cboCompany"
        Me.cboCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCompany.Size = New System.Drawing.Size(253, 21)
        Me.cboCompany.TabIndex = 0
        '
        'txtTransactionNo
        '
        Me.txtTransactionNo.AcceptsReturn = True
        Me.txtTransactionNo.BackColor = System.Drawing.SystemColors.Control
        Me.txtTransactionNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTransactionNo.Enabled = False
        Me.txtTransactionNo.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtTransactionNo.Location = New System.Drawing.Point(128, 44)
        Me.txtTransactionNo.MaxLength = 6
        Me.txtTransactionNo.Name = "txtTransactionNo"
        Me.txtTransactionNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTransactionNo.Size = New System.Drawing.Size(49, 20)
        Me.txtTransactionNo.TabIndex = 2
        '
        'txtTransactionGrp
        '
        Me.txtTransactionGrp.AcceptsReturn = True
        Me.txtTransactionGrp.BackColor = System.Drawing.SystemColors.Window
        Me.txtTransactionGrp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTransactionGrp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTransactionGrp.Location = New System.Drawing.Point(80, 44)
        Me.txtTransactionGrp.MaxLength = 2
        Me.txtTransactionGrp.Name = "txtTransactionGrp"
        Me.txtTransactionGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTransactionGrp.Size = New System.Drawing.Size(29, 20)
        Me.txtTransactionGrp.TabIndex = 1
        '
        'zlblInfoCompany
        '
        Me.zlblInfoCompany.BackColor = System.Drawing.SystemColors.Control
        Me.zlblInfoCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.zlblInfoCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zlblInfoCompany.Location = New System.Drawing.Point(8, 16)
        Me.zlblInfoCompany.Name = "zlblInfoCompany"
        Me.zlblInfoCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.zlblInfoCompany.Size = New System.Drawing.Size(66, 17)
        Me.zlblInfoCompany.TabIndex = 21
        Me.zlblInfoCompany.Text = "Company:"
        '
        'zlblInfoTransaction
        '
        Me.zlblInfoTransaction.BackColor = System.Drawing.SystemColors.Control
        Me.zlblInfoTransaction.Cursor = System.Windows.Forms.Cursors.Default
        Me.zlblInfoTransaction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zlblInfoTransaction.Location = New System.Drawing.Point(8, 48)
        Me.zlblInfoTransaction.Name = "zlblInfoTransaction"
        Me.zlblInfoTransaction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.zlblInfoTransaction.Size = New System.Drawing.Size(66, 17)
        Me.zlblInfoTransaction.TabIndex = 20
        Me.zlblInfoTransaction.Text = "Transaction:"
        '
        '_zlblInfo_2
        '
        Me._zlblInfo_2.AutoSize = True
        Me._zlblInfo_2.BackColor = System.Drawing.Color.Transparent
        Me._zlblInfo_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._zlblInfo_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._zlblInfo_2.Location = New System.Drawing.Point(116, 48)
        Me._zlblInfo_2.Name = "_zlblInfo_2"
        Me._zlblInfo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._zlblInfo_2.Size = New System.Drawing.Size(10, 13)
        Me._zlblInfo_2.TabIndex = 19
        Me._zlblInfo_2.Text = "-"
        Me._zlblInfo_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fraBtnFrame
        '
        Me.fraBtnFrame.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraBtnFrame.BackColor = System.Drawing.SystemColors.Control
        Me.fraBtnFrame.Controls.Add(Me.cmdFindNow)
        Me.fraBtnFrame.Controls.Add(Me.cmdNewSearch)
        Me.fraBtnFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraBtnFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBtnFrame.Location = New System.Drawing.Point(436, 8)
        Me.fraBtnFrame.Name = "fraBtnFrame"
        Me.fraBtnFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBtnFrame.Size = New System.Drawing.Size(81, 81)
        Me.fraBtnFrame.TabIndex = 20
        '
        'cmdFindNow
        '
        Me.cmdFindNow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindNow.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindNow.Enabled = False
        Me.cmdFindNow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFindNow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindNow.Location = New System.Drawing.Point(0, 0)
        Me.cmdFindNow.Name = "cmdFindNow"
        Me.cmdFindNow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFindNow.Size = New System.Drawing.Size(81, 21)
        Me.cmdFindNow.TabIndex = 3
        Me.cmdFindNow.Text = "Search Now"
        Me.cmdFindNow.UseVisualStyleBackColor = False
        '
        'cmdNewSearch
        '
        Me.cmdNewSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNewSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNewSearch.Enabled = False
        Me.cmdNewSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNewSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNewSearch.Location = New System.Drawing.Point(0, 30)
        Me.cmdNewSearch.Name = "cmdNewSearch"
        Me.cmdNewSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNewSearch.Size = New System.Drawing.Size(81, 21)
        Me.cmdNewSearch.TabIndex = 4
        Me.cmdNewSearch.Text = "Ne&w Search"
        Me.cmdNewSearch.UseVisualStyleBackColor = False
        '
        'fraData
        '
        Me.fraData.BackColor = System.Drawing.SystemColors.Control
        Me.fraData.Controls.Add(Me.lblEntryType)
        Me.fraData.Controls.Add(Me.lblBookDate)
        Me.fraData.Controls.Add(Me.lblRisk)
        Me.fraData.Controls.Add(Me.zlblInfoEntryType)
        Me.fraData.Controls.Add(Me.zlblInfoBkDate)
        Me.fraData.Controls.Add(Me.zlblInfoRiskNo)
        Me.fraData.Controls.Add(Me.lblOrigReins)
        Me.fraData.Controls.Add(Me.zlblInfoORIGINSUR)
        Me.fraData.Controls.Add(Me.zlblInfoDate)
        Me.fraData.Controls.Add(Me.lblTransactionDate)
        Me.fraData.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraData.Location = New System.Drawing.Point(8, 90)
        Me.fraData.Name = "fraData"
        Me.fraData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraData.Size = New System.Drawing.Size(509, 62)
        Me.fraData.TabIndex = 21
        Me.fraData.Visible = False
        '
        'lblEntryType
        '
        Me.lblEntryType.BackColor = System.Drawing.Color.Transparent
        Me.lblEntryType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEntryType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEntryType.Location = New System.Drawing.Point(386, 43)
        Me.lblEntryType.Name = "lblEntryType"
        Me.lblEntryType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEntryType.Size = New System.Drawing.Size(113, 17)
        Me.lblEntryType.TabIndex = 16
        '
        'lblBookDate
        '
        Me.lblBookDate.BackColor = System.Drawing.Color.Transparent
        Me.lblBookDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBookDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBookDate.Location = New System.Drawing.Point(387, 23)
        Me.lblBookDate.Name = "lblBookDate"
        Me.lblBookDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBookDate.Size = New System.Drawing.Size(113, 17)
        Me.lblBookDate.TabIndex = 15
        '
        'lblRisk
        '
        Me.lblRisk.BackColor = System.Drawing.Color.Transparent
        Me.lblRisk.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRisk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRisk.Location = New System.Drawing.Point(389, 3)
        Me.lblRisk.Name = "lblRisk"
        Me.lblRisk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRisk.Size = New System.Drawing.Size(113, 17)
        Me.lblRisk.TabIndex = 14
        '
        'zlblInfoEntryType
        '
        Me.zlblInfoEntryType.AutoSize = True
        Me.zlblInfoEntryType.BackColor = System.Drawing.Color.Transparent
        Me.zlblInfoEntryType.Cursor = System.Windows.Forms.Cursors.Default
        Me.zlblInfoEntryType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zlblInfoEntryType.Location = New System.Drawing.Point(319, 43)
        Me.zlblInfoEntryType.Name = "zlblInfoEntryType"
        Me.zlblInfoEntryType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.zlblInfoEntryType.Size = New System.Drawing.Size(61, 13)
        Me.zlblInfoEntryType.TabIndex = 13
        Me.zlblInfoEntryType.Text = "Entry Type:"
        '
        'zlblInfoBkDate
        '
        Me.zlblInfoBkDate.AutoSize = True
        Me.zlblInfoBkDate.BackColor = System.Drawing.Color.Transparent
        Me.zlblInfoBkDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.zlblInfoBkDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zlblInfoBkDate.Location = New System.Drawing.Point(319, 23)
        Me.zlblInfoBkDate.Name = "zlblInfoBkDate"
        Me.zlblInfoBkDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.zlblInfoBkDate.Size = New System.Drawing.Size(61, 13)
        Me.zlblInfoBkDate.TabIndex = 12
        Me.zlblInfoBkDate.Text = "Book Date:"
        '
        'zlblInfoRiskNo
        '
        Me.zlblInfoRiskNo.AutoSize = True
        Me.zlblInfoRiskNo.BackColor = System.Drawing.Color.Transparent
        Me.zlblInfoRiskNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.zlblInfoRiskNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zlblInfoRiskNo.Location = New System.Drawing.Point(319, 3)
        Me.zlblInfoRiskNo.Name = "zlblInfoRiskNo"
        Me.zlblInfoRiskNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.zlblInfoRiskNo.Size = New System.Drawing.Size(71, 13)
        Me.zlblInfoRiskNo.TabIndex = 11
        Me.zlblInfoRiskNo.Text = "Risk Number:"
        '
        'lblOrigReins
        '
        Me.lblOrigReins.BackColor = System.Drawing.Color.Transparent
        Me.lblOrigReins.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOrigReins.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrigReins.Location = New System.Drawing.Point(60, 23)
        Me.lblOrigReins.Name = "lblOrigReins"
        Me.lblOrigReins.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOrigReins.Size = New System.Drawing.Size(253, 34)
        Me.lblOrigReins.TabIndex = 10
        '
        'zlblInfoORIGINSUR
        '
        Me.zlblInfoORIGINSUR.AutoSize = True
        Me.zlblInfoORIGINSUR.BackColor = System.Drawing.Color.Transparent
        Me.zlblInfoORIGINSUR.Cursor = System.Windows.Forms.Cursors.Default
        Me.zlblInfoORIGINSUR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zlblInfoORIGINSUR.Location = New System.Drawing.Point(12, 23)
        Me.zlblInfoORIGINSUR.Name = "zlblInfoORIGINSUR"
        Me.zlblInfoORIGINSUR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.zlblInfoORIGINSUR.Size = New System.Drawing.Size(45, 26)
        Me.zlblInfoORIGINSUR.TabIndex = 9
        Me.zlblInfoORIGINSUR.Text = "Original " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Insured:"
        '
        'zlblInfoDate
        '
        Me.zlblInfoDate.AutoSize = True
        Me.zlblInfoDate.BackColor = System.Drawing.Color.Transparent
        Me.zlblInfoDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.zlblInfoDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zlblInfoDate.Location = New System.Drawing.Point(12, 3)
        Me.zlblInfoDate.Name = "zlblInfoDate"
        Me.zlblInfoDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.zlblInfoDate.Size = New System.Drawing.Size(33, 13)
        Me.zlblInfoDate.TabIndex = 8
        Me.zlblInfoDate.Text = "Date:"
        '
        'lblTransactionDate
        '
        Me.lblTransactionDate.BackColor = System.Drawing.Color.Transparent
        Me.lblTransactionDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTransactionDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTransactionDate.Location = New System.Drawing.Point(60, 3)
        Me.lblTransactionDate.Name = "lblTransactionDate"
        Me.lblTransactionDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTransactionDate.Size = New System.Drawing.Size(113, 17)
        Me.lblTransactionDate.TabIndex = 7
        '
        'fraGridContain
        '
        Me.fraGridContain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraGridContain.Controls.Add(Me.fgSearchResults)
        Me.fraGridContain.Location = New System.Drawing.Point(8, 150)
        Me.fraGridContain.Name = "fraGridContain"
        Me.fraGridContain.Size = New System.Drawing.Size(509, 160)
        Me.fraGridContain.TabIndex = 22
        Me.fraGridContain.Visible = False
        '
        'fgSearchResults
        '
        Me.fgSearchResults.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgSearchResults.AllowEditing = False
        Me.fgSearchResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgSearchResults.ColumnInfo = resources.GetString("fgSearchResults.ColumnInfo")
        Me.fgSearchResults.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.fgSearchResults.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgSearchResults.Location = New System.Drawing.Point(3, 3)
        Me.fgSearchResults.Name = "fgSearchResults"
        Me.fgSearchResults.Rows.Count = 1
        Me.fgSearchResults.Rows.DefaultSize = 17
        Me.fgSearchResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgSearchResults.Size = New System.Drawing.Size(498, 150)
        Me.fgSearchResults.StyleInfo = resources.GetString("fgSearchResults.StyleInfo")
        Me.fgSearchResults.TabIndex = 5
        '
        'cmdExport
        '
        Me.cmdExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdExport.Location = New System.Drawing.Point(436, 323)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(81, 23)
        Me.cmdExport.TabIndex = 6
        Me.cmdExport.Text = "Export"
        Me.cmdExport.UseVisualStyleBackColor = False
        Me.cmdExport.Visible = False
        '
        'pdReport
        '
        Me.pdReport.UseEXDialog = True
        '
        'btn_Close
        '
        Me.btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Close.Location = New System.Drawing.Point(349, 323)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(81, 23)
        Me.btn_Close.TabIndex = 23
        Me.btn_Close.Text = "Back"
        Me.btn_Close.UseVisualStyleBackColor = False
        Me.btn_Close.Visible = False
        '
        'ctlEnquiry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.cmdExport)
        Me.Controls.Add(Me.fraGridContain)
        Me.Controls.Add(Me.fraData)
        Me.Controls.Add(Me.fraBtnFrame)
        Me.Controls.Add(Me.fraCriteria)
        Me.Name = "ctlEnquiry"
        Me.Padding = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.Size = New System.Drawing.Size(528, 354)
        Me.fraCriteria.ResumeLayout(False)
        Me.fraCriteria.PerformLayout()
        Me.fraBtnFrame.ResumeLayout(False)
        Me.fraData.ResumeLayout(False)
        Me.fraData.PerformLayout()
        Me.fraGridContain.ResumeLayout(False)
        CType(Me.fgSearchResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fraCriteria As System.Windows.Forms.Panel
    Friend WithEvents cboCompany As System.Windows.Forms.ComboBox
    Friend WithEvents txtTransactionNo As System.Windows.Forms.TextBox
    Friend WithEvents txtTransactionGrp As System.Windows.Forms.TextBox
    Friend WithEvents zlblInfoCompany As System.Windows.Forms.Label
    Friend WithEvents zlblInfoTransaction As System.Windows.Forms.Label
    Friend WithEvents _zlblInfo_2 As System.Windows.Forms.Label
    Friend WithEvents fraBtnFrame As System.Windows.Forms.Panel
    Friend WithEvents cmdFindNow As System.Windows.Forms.Button
    Friend WithEvents cmdNewSearch As System.Windows.Forms.Button
    Friend WithEvents fraData As System.Windows.Forms.Panel
    Friend WithEvents lblEntryType As System.Windows.Forms.Label
    Friend WithEvents lblBookDate As System.Windows.Forms.Label
    Friend WithEvents lblRisk As System.Windows.Forms.Label
    Friend WithEvents zlblInfoEntryType As System.Windows.Forms.Label
    Friend WithEvents zlblInfoBkDate As System.Windows.Forms.Label
    Friend WithEvents zlblInfoRiskNo As System.Windows.Forms.Label
    Friend WithEvents lblOrigReins As System.Windows.Forms.Label
    Friend WithEvents zlblInfoORIGINSUR As System.Windows.Forms.Label
    Friend WithEvents zlblInfoDate As System.Windows.Forms.Label
    Friend WithEvents lblTransactionDate As System.Windows.Forms.Label
    Friend WithEvents fraGridContain As System.Windows.Forms.Panel
    Friend WithEvents fgSearchResults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents pdReport As System.Windows.Forms.PrintDialog
    Friend WithEvents btn_Close As System.Windows.Forms.Button

End Class
