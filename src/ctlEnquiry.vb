' Runs a transaction history enquiry. The user picks a company and enters a two-part transaction
' reference. SearchNow queries on the voucher key and fills the shared mdsSearchResults table
' through FillDataSet. FormatGrid then rewrites that table's rows in place and arranges the grid's
' first eight columns, and the header labels, the Excel export and PrintData all read that same
' rewritten table, so they only work after a successful search. ShowResults tells SetupSizes,
' which runs on every resize, whether to show the small criteria-only layout or the remembered
' expanded one. Window size and state, column widths and the sort column are kept under one
' HKEY_CURRENT_USER key.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class ctlEnquiry

    Private mintCalculateColumnWidths As Short
    Private miCancelled As Short
    'UPGRADE_NOTE: MSHierarchicalFlexGridLib.MSHFlexGrid was upgraded to C1.Win.C1FlexGrid.C1FlexGrid. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1EC55BB-F0F5-4181-A7F9-8F5D3689CFA8"'
    Private mintGridInitialised As Short
    ''' <summary>
    ''' Grid index of the sort column. SearchNow sorts new results by it and
    ''' fgSearchResults_BeforeSort compares clicks against it. It starts at 0, which is the Account
    ''' column once FormatGrid has moved ACCOUNT to the front.
    ''' </summary>
    Private mlngSortCol As Integer
    ''' <summary>
    ''' Holds the opposite of the direction last applied. BeforeSort stores soAscending when it
    ''' applies a descending sort, and SortResults applies Ascending when it finds soDescending, so
    ''' the two keep the same inverted convention.
    ''' </summary>
    Private mlngSortOrder As SortOrders
    Private marrCalcColWidth() As Short

    ''' <summary>
    ''' Expanded window size used while results are shown. RegLoadWindow loads it, SetupSizes
    ''' updates it whenever the user resizes with results showing, and RegSaveWindow writes it back.
    ''' </summary>
    Private mlngExpandedHeight As Integer
    Private mlngExpandedWidth As Integer
    ''' <summary>
    ''' SmallWidth/SmallHeight are the floors for the expanded size. MinWidth/MinHeight give the
    ''' criteria-only size that the form snaps to when no results are shown.
    ''' </summary>
    Private Const mconstSmallHeight As Integer = 350
    Private Const mconstSmallWidth As Integer = 700
    Private Const mconstMinHeight As Integer = 135
    Private Const mconstMinWidth As Integer = 500

    ''' <summary>
    ''' Status strip that SearchNow and PrintData look up by name from the parent's controls.
    ''' Items(0) carries the search progress message and Items(1) the rate of exchange. It stays
    ''' Nothing until SearchNow runs, which is why cmdNewSearch_Click only touches it once
    ''' ShowResults is set.
    ''' </summary>
    Private staInfo As StatusStrip

    ''' <summary>
    ''' Translator applied to grid cell text as it is drawn and to the names printed by PrintData.
    ''' Its mode is set in ctlEnquiry_Load.
    ''' </summary>
    Dim CharTranslate As New TJCharacterTranslation.clsCharTranslation

    ''' <summary>
    ''' Fallback widths by column index for the eight columns FormatGrid places at positions 0 to 7,
    ''' in the same order. RegLoadColumns uses them when no width has been saved for a column.
    ''' </summary>
    Dim DefaultColumnWidth() As Integer = {65, 270, 80, 17, 90, 150, 35, 76}

    ''' <summary>
    ''' Refilled by every search into the table "Results". Export and printing read this table
    ''' rather than the grid.
    ''' </summary>
    Dim mdsSearchResults As New DataSet
    ''' <summary>
    ''' True while the results frames are shown. It is set in SearchNow and cleared by a new search
    ''' or by closing.
    ''' </summary>
    Dim ShowResults As Boolean


    ''' <summary>
    ''' Exposes the designer's company combo to the host. The next two properties do the same for
    ''' the Find and New Search buttons.
    ''' </summary>
    Public Property cboCompany2() As ComboBox
        Get
            Return Me.cboCompany
        End Get
        Set(ByVal value As ComboBox)
            Me.cboCompany = value
        End Set
    End Property

    Public Property cmdFindNow2() As Button
        Get
            Return Me.cmdFindNow
        End Get
        Set(ByVal value As Button)
            Me.cmdFindNow = value
        End Set
    End Property

    Public Property cmdNewSearch2() As Button
        Get
            Return Me.cmdNewSearch
        End Get
        Set(ByVal value As Button)
            Me.cmdNewSearch = value
        End Set
    End Property

    ''' <summary>
    ''' Index 0 returns the group box and 1 the number box. Any other index falls out of the Select
    ''' and returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property txtTransaction2(ByVal Index As Short) As TextBox
        Get
            Select Case Index
                Case 0
                    Return txtTransactionGrp
                Case 1
                    Return txtTransactionNo
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Only a True value does anything: it hides the criteria and button frames, shows Export and
    ''' Close, and lays the control out again. Assigning False leaves the control unchanged.
    ''' </summary>
    Public WriteOnly Property SetEnquiryOnlyMode() As Boolean
        Set(ByVal value As Boolean)
            If value Then
                fraCriteria.Visible = False
                fraBtnFrame.Visible = False
                cmdExport.Visible = True
                btn_Close.Visible = True
                SetupSizes()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fills the company combo from gliCompanies and selects the company numbered "010" when
    ''' present, otherwise the first item. Unless in enquiry-only mode it then restores the saved
    ''' window size, and finally clamps the expanded size to at least the small constants.
    ''' </summary>
    Public Sub Load_Enquiry()
        'Adds companies to Combo Company
        Dim objCombo As Object
        Dim oCo As Company
        Dim ldefaultCompany As Object = Nothing


        'SET BORDER OF CRITERIA FRAME
        ChangeBorder(fraCriteria.Handle.ToInt32, BorderStyles.BDRSTYLE_RaisedLikeAButton)

        'ALWAYS DISABLE TEXT BOX FOR TRANSACTION NO
        EnableControl(txtTransactionGrp, False)
        ''END OF DISABLING CONTROLS AT LOAD

        If gliCompanies.Count > 0 Then
            cboCompany.Items.Clear()
            cboCompany.DisplayMember = "text"
            cboCompany.ValueMember = "value"
            For Each oCo In gliCompanies
                ' Each item is an anonymous object whose text is shown and whose value is the
                ' Company. objCombo is declared Object, so .value.Number is resolved late-bound.
                objCombo = New With {.text = oCo.Number & " - " & oCo.Name, .value = oCo}
                cboCompany.Items.Add(objCombo)
                If objCombo.value.Number = "010" Then ldefaultCompany = objCombo
            Next oCo

            cboCompany.Sorted = True 'Must be set here as a fight breaks out between the two comparers

            ' Sorting reorders the items after they are added, so the default is found again with
            ' IndexOf rather than by its insertion position. Setting SelectedIndex raises
            ' SelectedIndexChanged, which enables the group box.
            If Not ldefaultCompany Is Nothing AndAlso ldefaultCompany.value.Number.Equals("010") Then
                cboCompany.SelectedIndex = cboCompany.Items.IndexOf(ldefaultCompany)
            Else
                cboCompany.SelectedIndex = 0
            End If
        End If

        If Not EnquiryOnlyMode Then RegLoadWindow()
        ' Example: a stored height of 300 is raised to 350 here. A stored 0 has already been
        ' replaced by 520 in RegLoadWindow.
        If mlngExpandedHeight <= mconstSmallHeight Then mlngExpandedHeight = mconstSmallHeight
        If mlngExpandedWidth <= mconstSmallWidth Then mlngExpandedWidth = mconstSmallWidth
    End Sub

    ''' <summary>
    ''' The group box can only be typed into while a company is selected. cmdNewSearch_Click sets
    ''' the index to -1, which disables it again.
    ''' </summary>
    Private Sub cboCompany_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCompany.SelectedIndexChanged
        If cboCompany.SelectedIndex <> -1 Then
            'ONE IS SELECTED
            EnableControl(txtTransactionGrp, True)
        Else
            'NO COMPANY IS SELECTED
            EnableControl(txtTransactionGrp, False)
        End If
    End Sub

    ''' <summary>
    ''' Character 9 (Tab) moves focus to the group box. The key char is written back unchanged, and
    ''' the press is swallowed only for character 0.
    ''' </summary>
    Private Sub cboCompany_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboCompany.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 9 Then
            txtTransactionGrp.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' If results are showing, this saves the column widths, hides every results frame and shrinks
    ''' the form to the criteria-only size. Either way it clears the criteria. Emptying the group
    ''' text raises TextChanged, and TransactionChanged then disables the number box.
    ''' </summary>
    Private Sub cmdNewSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNewSearch.Click
        If Not cmdNewSearch.Enabled Then Exit Sub

        ''START OF NEW SEARCH BUTTON
        CheckEnquiryMode()
        If ShowResults Then
            RegSaveColumns()
            ShowResults = False
            staInfo.Visible = False
            fraGridContain.Visible = False
            fraData.Visible = False
            cmdExport.Visible = False
            ' The minimum is lowered before SetBounds. SearchNow may have left a 700-wide minimum
            ' in place, which would otherwise stop the form shrinking to 500 wide.
            Me.FindForm.MinimumSize = New Size(mconstMinWidth, mconstMinHeight)
            If Me.FindForm.WindowState = FormWindowState.Normal Then
                Me.FindForm.SetBounds(Me.FindForm.Left, Me.FindForm.Top, mconstMinWidth, mconstMinHeight)
            End If
        End If
        cboCompany.SelectedIndex = -1
        txtTransactionGrp.Text = ""
        txtTransactionNo.Text = ""
        cboCompany.Focus()
        ''END OF NEW SEARCH BUTTON
    End Sub

    ''' <summary>
    ''' CheckEnquiryMode runs before the search, as it does in New Search.
    ''' </summary>
    Private Sub cmdFindNow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFindNow.Click
        CheckEnquiryMode()
        SearchNow()
    End Sub

    ''' <summary>
    ''' Public so a host can start a search. It pads the inputs, expands the layout on the first
    ''' search, queries by voucher key, then formats the grid and fills the labels. If the fill
    ''' fails, it clears everything instead.
    ''' </summary>
    Public Sub SearchNow()

        'START OF FIND BUTTON
        If Not cmdFindNow.Enabled Then Exit Sub

        ' The parent must hold a StatusStrip named "staInfo". It is looked up again on every
        ' search.
        staInfo = CType(Me.Parent.Controls("staInfo"), StatusStrip)

        ' Pads both boxes with leading zeros to their MaxLength before the key is built. The
        ' Cancel argument is not read.
        txtTransaction_Validating(Me.txtTransactionGrp, False)
        txtTransaction_Validating(Me.txtTransactionNo, False)

        'CHECK THAT THERE IS A COMPANY SELECTED
        If cboCompany.SelectedIndex = -1 Then
            ' This exit comes before BeginUpdate, so no EndUpdate is owed. In normal mode the
            ' form's minimum is set to the small size and the layout is re-run.
            MsgBox("No company selected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            If Not EnquiryOnlyMode Then Me.FindForm.MinimumSize = New Size(mconstSmallWidth, mconstSmallHeight)
            SetupSizes()
            Exit Sub
        End If

        Me.Parent.MinimumSize = New System.Drawing.Size(mconstSmallWidth, mconstMinHeight)

        'Stops flicker
        Cursor.Current = Cursors.WaitCursor
        ' Paired with EndUpdate at the end of the method. There is no early exit between the two.
        fgSearchResults.BeginUpdate()

        'Expand screen if code reaches this point
        If Not ShowResults Then
            ' Set before the window grows, so that the resize lays out the results rather than
            ' shrinking the window back to the criteria-only size.
            ShowResults = True
            If Not EnquiryOnlyMode Then
                ' Grows the form to the remembered expanded size, but only when it is in the
                ' Normal state.
                If Me.FindForm.WindowState = FormWindowState.Normal Then Me.FindForm.SetBounds(Me.FindForm.Left, Me.FindForm.Top, mlngExpandedWidth, mlngExpandedHeight)
            End If
            fraGridContain.Visible = True
            cmdNewSearch.Enabled = True
            cmdExport.Visible = True
            staInfo.Visible = True
            fraData.Visible = True
        End If

        'STARTS FIND NOW ONCE ONE IS SELECTED

        If Not cboCompany.SelectedItem Is Nothing Then

            ' The combo item is the anonymous object built in Load_Enquiry, and its value is the
            ' Company.
            Dim Co As Company = cboCompany.SelectedItem.value

            staInfo.Items(0).Text = "Searching, no records found..."
            Dim strSQL As String

            If Not EnquiryOnlyMode Then
                ' Reapplied on every search. SetupSizes keeps mlngExpandedWidth/Height equal to
                ' the user's last size, so this keeps the current size rather than resetting it.
                If Me.FindForm.WindowState = FormWindowState.Normal Then Me.FindForm.SetBounds(Me.FindForm.Left, Me.FindForm.Top, mlngExpandedWidth, mlngExpandedHeight)
            End If


            ' ACCOUNT takes characters 4 to 10 of HIS_DBKEY_ACC and RISK takes characters 4 to 15
            ' of HIS_DBKEY_RISK. The join matches the first 10 characters of the account key plus
            ' "00". The filter is the company number, group and number followed by "0". For
            ' example, company "010", group "12" and number "345678" give '010123456780'. Single
            ' quotes are doubled.
            strSQL = "Select Substr(HIS_DBKEY_ACC,4,7) As ACCOUNT, " & _
              "Eurobs.ESPG01.Account_Name, " & _
              "ENKHIS.ENK_HISTORY_D.CURRENCY_CODE, " & _
              "CURRENCY_AMOUNT, " & _
              "AMOUNT, " & _
              "BOOK_DATE, " & _
              "VOUCHER_DATE, " & _
              "BOOK_TYPE, " & _
              "PERCENTAGE, " & _
              "MATCH_DATE, " & _
              "MATCH_NO, " & _
              "Substr(HIS_DBKEY_RISK,4,12) As RISK, " & _
              "Text, " & _
              "ORIG_REINS, " & _
              "DUE_FUND, " & _
              "CURRENCY_RATE, " & _
              "HIS_DBKEY_VOU, " & _
              "CLIENT_REFERENCE, " & _
              "PPW_TYPE, " & _
              "PPW_DATE " & _
                "From ENKHIS.ENK_HISTORY_D LEFT JOIN EUROBS.ESPG01 ON Substr(HIS_DBKEY_ACC,1,10) || '00' = EUROBS.ESPG01.G01_DBKEY " & _
                "Where HIS_DBKEY_VOU = '" & String.Format("{0}{1}{2}0", Co.Number, txtTransactionGrp.Text, txtTransactionNo.Text).Replace("'", "''") & "'"

            'Get Data from database
            If FillDataSet(mdsSearchResults, strSQL, Co.CompanyConKey, "Results") Then

                ' The grid binds straight to the table that FormatGrid rewrites next. Rows(0)
                ' below is the first returned row, and it supplies the voucher date, book date,
                ' entry text and risk.
                fgSearchResults.DataSource = mdsSearchResults.Tables("Results")

                'Change Column names and formatting
                FormatGrid(Co.CompanyConKey, Co)

                'Update labels
                With mdsSearchResults.Tables("Results")
                    ' Ampersands are doubled in the labels below so WinForms shows a literal "&"
                    ' instead of treating it as a mnemonic prefix.
                    lblTransactionDate.Text = ConvertDate(CStr(.Rows(0).Item("VOUCHER_DATE")))
                    lblBookDate.Text = ConvertDate(CStr(.Rows(0).Item("BOOK_DATE")))
                    lblEntryType.Text = .Rows(0).Item("TEXT").ToString.Replace("&", "&&")
                    lblRisk.Text = .Rows(0).Item("RISK").ToString.Replace("&", "&&")
                    Try
                        ' Takes the first row whose ORIG_REINS sorts after a space, that is a
                        ' non-blank one. When no row matches, indexing the empty result throws and
                        ' the label is cleared.
                        lblOrigReins.Text = .Select("ORIG_REINS > ' '")(0).Item("ORIG_REINS").ToString.Replace("&", "&&")
                    Catch ex As Exception
                        lblOrigReins.Text = ""
                    End Try
                    Try
                        ' Runs after FormatGrid has put a dot after the first digit of ACCOUNT. So
                        ' "2345678" becomes 2.345678 and qualifies, while "1999999" becomes
                        ' 1.999999 and does not. The rate comes from the lowest such account. With
                        ' no match, or a failed conversion, the status item is left blank.
                        staInfo.Items(1).Text = "Rate of Exchange: " & .Select("CONVERT(ACCOUNT, 'System.Double') >= 2", "ACCOUNT asc")(0).Item("CURRENCY_RATE").ToString.Replace("&", "&&")
                    Catch ex As Exception
                        staInfo.Items(1).Text = ""
                    End Try
                    ' Reports the number of rows returned, which is also the number of grid rows.
                    staInfo.Items(0).Text = "Search complete, " & .Rows.Count & " records found."
                End With

                'Sort results
                fgSearchResults.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, mlngSortCol)

                'Give focus to results
                If fgSearchResults.Visible Then fgSearchResults.Focus()

                ' Export is enabled only after a successful fill, because it reads Rows(0) of the
                ' results table.
                cmdExport.Enabled = True
            Else
                ' Failed fill: clears the labels, captions and rate, shows the no-records message
                ' and clears the grid. Find stays enabled so the user can retry.
                ClearLabels()
                staInfo.Items(0).Text = "No records found."
                cmdFindNow.Enabled = True
                cmdExport.Enabled = False
                fgSearchResults.Clear()
            End If
        Else
            ' Normally unreachable, because a missing selection already exits above. It mirrors
            ' the failure path.
            ClearLabels()
            staInfo.Items(0).Text = "No records found."
            cmdFindNow.Enabled = True
            cmdExport.Enabled = False
            fgSearchResults.Clear()
        End If

        ' Re-lays out the control for the new ShowResults state. With results shown, this also
        ' records and saves the window size.
        Call SetupSizes()

        fgSearchResults.EndUpdate()

        'Allows cursor to move again
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Besides the labels, this blanks the rate in status item 1 and every grid column caption.
    ''' </summary>
    Private Sub ClearLabels()

        Me.lblTransactionDate.Text = ""
        Me.lblRisk.Text = ""
        Me.lblBookDate.Text = ""
        Me.lblEntryType.Text = ""
        Me.lblOrigReins.Text = ""
        Me.staInfo.Items(1).Text = ""
        For Each col As C1.Win.C1FlexGrid.Column In fgSearchResults.Cols
            col.Caption = ""
        Next
    End Sub

    ''' <summary>
    ''' Moves eight named columns to positions 0 to 7 and writes their row-0 headings. It then
    ''' rewrites every row of the results table in place, hides the remaining columns and applies
    ''' the saved widths. The rewrite does not check whether it already ran, so it needs a freshly
    ''' filled table each time; SearchNow refills the table before each call.
    ''' </summary>
    Private Sub FormatGrid(ByVal ConCompanyKey As String, ByRef co As Company)
        Dim rcell As C1.Win.C1FlexGrid.CellRange

        'NB All sub-headings appear in the 2nd row, while the 1st row has only the main headings

        With fgSearchResults
            ' Merging is allowed on both heading rows so that adjacent equal headings combine.
            .Rows(0).AllowMerging = True
            .Rows(1).AllowMerging = True
            ' Each Move goes to the next free position after the ones already placed. The final
            ' order is Account, Account Name, amount, book type, status, match, PPW type and PPW
            ' date, which matches DefaultColumnWidth.
            .Cols("ACCOUNT").Move(0)
            rcell = .GetCellRange(0, 0, 0, 0)
            rcell.Data = "Account"

            .Cols("ACCOUNT_NAME").Move(1)
            rcell = .GetCellRange(0, 1, 0, 1)
            rcell.Data = "Account Name"

            .Cols("CURRENCY_AMOUNT").Move(2)
            .Cols("CURRENCY_AMOUNT").Format = "#,###,###,##0.00"
            rcell = .GetCellRange(0, 2, 0, 2)
            With mdsSearchResults.Tables("Results")
                ' The amount heading uses the first row with a non-empty currency code, followed
                ' by its symbol. If every code is empty, the heading is left as it was.
                For i As Integer = 0 To .Rows.Count - 1
                    If .Rows(i).Item("CURRENCY_CODE").ToString <> "" Then
                        rcell.Data = .Rows(i).Item("CURRENCY_CODE").ToString & " " & CurrSymbol(.Rows(i).Item("CURRENCY_CODE").ToString, ConCompanyKey, co)
                        Exit For
                    End If
                Next
            End With

            .Cols("Book_Type").Move(3)
            rcell = .GetCellRange(0, 3, 0, 3)
            rcell.Data = " " 'header does not divide to this value

            .Cols("PERCENTAGE").Move(4)
            rcell = .GetCellRange(0, 4, 0, 4)
            rcell.Data = "Status"

            .Cols("MATCH_NO").Move(5)
            rcell = .GetCellRange(0, 5, 0, 5)
            rcell.Data = " "

            .Cols("PPW_TYPE").Move(6)
            rcell = .GetCellRange(0, 6, 0, 6)
            rcell.Data = "Type"

            .Cols("PPW_DATE").Move(7)
            rcell = .GetCellRange(0, 7, 0, 7)
            rcell.Data = "Date"
            Dim decTempCurrencyAmount As Decimal

            ' Values are written back into the DataTable, so the grid, the export and PrintData
            ' all see these display forms.
            With mdsSearchResults.Tables("Results")
                For i As Integer = 0 To .Rows.Count - 1
                    ' Puts a dot after the first character, so "1234567" becomes "1.234567".
                    .Rows(i).Item("ACCOUNT") = .Rows(i).Item("ACCOUNT").ToString.Insert(1, ".")
                    ' Code "0" takes AMOUNT and any other code takes CURRENCY_AMOUNT. Either is
                    ' divided by 100 and made positive, so -12345 becomes 123.45.
                    If .Rows(i).Item("Currency_Code") = "0" Then
                        decTempCurrencyAmount = CDec(.Rows(i).Item("Amount") / 100)
                    Else
                        decTempCurrencyAmount = CDec(.Rows(i).Item("Currency_Amount") / 100)
                    End If
                    If decTempCurrencyAmount < 0 Then decTempCurrencyAmount *= -1
                    .Rows(i).Item("Currency_Amount") = decTempCurrencyAmount
                    'remove possible null data readings from book type
                    If .Rows(i).Item("Book_Type") = "3" Or .Rows(i).Item("Book_Type") = "4" Then .Rows(i).Item("Book_Type") = "c" Else .Rows(i).Item("Book_Type") = ""
                    ' A status is built only for unmatched rows with a non-zero percentage,
                    ' prefixed by the DUE_FUND code. For example, "D" with 50 gives "Due 50%". Any
                    ' other code, or a matched row, gives blank.
                    If .Rows(i).Item("MATCH_NO") = 0 And .Rows(i).Item("PERCENTAGE") <> 0 Then
                        Select Case .Rows(i).Item("DUE_FUND").ToString
                            Case "D"
                                .Rows(i).Item("PERCENTAGE") = "Due " & VB6.Format(.Rows(i).Item("PERCENTAGE"), "##0") & "%"
                            Case "F"
                                .Rows(i).Item("PERCENTAGE") = "Fund " & VB6.Format(.Rows(i).Item("PERCENTAGE"), "##0") & "%"
                            Case "P"
                                .Rows(i).Item("PERCENTAGE") = "Paid " & VB6.Format(.Rows(i).Item("PERCENTAGE"), "##0") & "%"
                            Case Else
                                .Rows(i).Item("PERCENTAGE") = ""
                        End Select
                    Else
                        .Rows(i).Item("PERCENTAGE") = ""
                    End If

                    ' Unmatched rows show blank. Otherwise the match shows characters 1 to 2, a
                    ' dot, characters 3 to 8 and then the match date, so 12345678 gives "12.345678
                    ' " followed by the date.
                    If .Rows(i).Item("MATCH_NO") = 0 Then
                        .Rows(i).Item("MATCH_NO") = ""
                    Else
                        .Rows(i).Item("MATCH_NO") = Mid(.Rows(i).Item("MATCH_NO"), 1, 2) & "." & Mid(.Rows(i).Item("MATCH_NO"), 3, 6) & " " & ConvertDate(CStr(.Rows(i).Item("MATCH_DATE")))
                    End If

                    ' Null PPW dates become empty strings. Others are converted by ConvertDate.
                    If Not IsDBNull(.Rows(i).Item("PPW_DATE")) Then
                        .Rows(i).Item("PPW_DATE") = ConvertDate(CStr(.Rows(i).Item("PPW_DATE")))
                    Else
                        .Rows(i).Item("PPW_DATE") = ""
                    End If
                Next
            End With

            .Cols("PPW_DATE").TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols("PPW_DATE").TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols("Currency_Amount").TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols("Currency_Amount").TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            ' Everything after the eight placed columns is hidden. Because RegLoadColumns only
            ' sizes visible columns, the hidden ones never get saved widths.
            For i As Integer = 8 To .Cols.Count - 1
                .Cols(i).Visible = False
            Next

            ' Called last, so the widths are applied after the visibility above has been set.
            Call RegLoadColumns()
        End With
    End Sub


    ''' <summary>
    ''' Given a field name, this sets that column's Sort flag opposite to mlngSortOrder and, when
    ''' CodeSort is 0, saves the name. Given an empty name, it restores the saved sort column,
    ''' defaulting to ACCOUNT. It then recurses with CodeSort 1, so the restore does not rewrite the
    ''' registry.
    ''' </summary>
    Private Sub SortResults(ByVal FieldToSort As String, ByVal CodeSort As Short)
        Dim sTemp As String
        With fgSearchResults
            If Len(FieldToSort) = 0 Then

                ' A missing value returns Nothing, and Len(Nothing) is 0, so the default ACCOUNT
                ' is used.
                sTemp = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Sort", Nothing)
                If Len(sTemp) = 0 Then sTemp = "ACCOUNT"
                mlngSortOrder = SortOrders.soDescending
                ' The saved name must still be a grid column, because it is looked up by name.
                ' Setting soDescending makes the recursive call sort ascending.
                mlngSortCol = .Cols(sTemp).Index
                Call SortResults(sTemp, 1)

            Else

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor 'Set Cursor Shape
                ' Inverted on purpose: the stored order is the opposite of the one applied,
                ' matching BeforeSort.
                If mlngSortOrder = SortOrders.soDescending Then
                    .Cols(FieldToSort).Sort = C1.Win.C1FlexGrid.SortFlags.Ascending
                Else
                    .Cols(FieldToSort).Sort = C1.Win.C1FlexGrid.SortFlags.Descending
                End If
                If CodeSort = 0 Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Sort", FieldToSort, Microsoft.Win32.RegistryValueKind.String)
                End If
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default 'Restore Cursor
            End If
        End With

    End Sub

    Private Sub txtTransactionGrp_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTransactionGrp.TextChanged
        TransactionChanged()
    End Sub

    Private Sub txtTransactionNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTransactionNo.TextChanged
        TransactionChanged()
    End Sub
    ''' <summary>
    ''' The number box is enabled only when the group text is exactly two characters. Find is
    ''' enabled only when the number box is non-empty as well; Len is used as a Boolean, so any
    ''' non-zero length counts.
    ''' </summary>
    Private Sub TransactionChanged()

        'START OF 1ST TRANS TEXT BOX
        If Len(txtTransactionGrp.Text) = 2 Then
            'Enable Trans No
            EnableControl(txtTransactionNo, True)
            If Len(txtTransactionNo.Text) Then
                cmdFindNow.Enabled = True
            Else
                cmdFindNow.Enabled = False
            End If
        Else
            'Grey out Trans No
            EnableControl(txtTransactionNo, False)
        End If
    End Sub
    Private Sub txtTransactionGrp_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTransactionGrp.Enter

        Call TransactionEnter(txtTransactionGrp)
    End Sub

    Private Sub txtTransactionNo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTransactionNo.Enter
        TransactionEnter(txtTransactionNo)
    End Sub

    ''' <summary>
    ''' Selects all the existing text on entry, so typing replaces it.
    ''' </summary>
    Private Sub TransactionEnter(ByVal TransTextBox As System.Windows.Forms.TextBox)

        TransTextBox.SelectionStart = 0
        TransTextBox.SelectionLength = Len(TransTextBox.Text)

    End Sub
    Private Sub txtTransactionGrp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTransactionGrp.KeyDown
        TransactionKeyDown(txtTransactionGrp, e.KeyCode, e.KeyData)
    End Sub

    Private Sub txtTransactionNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTransactionNo.KeyDown
        TransactionKeyDown(txtTransactionNo, e.KeyCode, e.KeyData)
    End Sub

    ''' <summary>
    ''' Left or Up with the caret at the start and nothing selected moves focus back to the group
    ''' box.
    ''' </summary>
    Private Sub TransactionKeyDown(ByVal TransTextBox As System.Windows.Forms.TextBox, ByVal KeyCode As Integer, ByVal Shift As Integer)

        If ((KeyCode = System.Windows.Forms.Keys.Left) Or (KeyCode = System.Windows.Forms.Keys.Up)) And TransTextBox.SelectionLength = 0 And TransTextBox.SelectionStart = 0 Then
            txtTransactionGrp.Focus()
        End If

    End Sub
    Private Sub txtTransactionGrp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTransactionGrp.KeyPress
        ' ValidChar returning 0 rejects the key by marking it handled. The number box uses the
        ' same rule.
        e.Handled = (ValidChar(AscW(e.KeyChar), False, True, False, True, False, False) = 0)
    End Sub
    Private Sub txtTransactionNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTransactionNo.KeyPress
        e.Handled = (ValidChar(AscW(e.KeyChar), False, True, False, True, False, False) = 0)
    End Sub
    ''' <summary>
    ''' Moves on to the number box automatically once the group box is full and the caret sits at
    ''' its end.
    ''' </summary>
    Private Sub txtTransactionGrp_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtTransactionGrp.KeyUp
        'if transactiongrp is the max length... then & cursor placed at end...
        If (Len(txtTransactionGrp.Text) = txtTransactionGrp.MaxLength) Then
            If (txtTransactionGrp.SelectionStart = txtTransactionGrp.MaxLength) And (txtTransactionGrp.SelectionLength = 0) Then txtTransactionNo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Left-pads non-blank text with zeros to MaxLength; with a MaxLength of 6, "45" becomes
    ''' "000045". Text that is only spaces becomes "". Setting Text raises TextChanged and so runs
    ''' TransactionChanged.
    ''' </summary>
    Private Sub txtTransaction_Validating(ByVal TransTextBox As System.Windows.Forms.TextBox, ByVal Cancel As Boolean)
        If Len(Trim(TransTextBox.Text)) Then
            If Len(TransTextBox.Text) <> 0 And Len(TransTextBox.Text) <> TransTextBox.MaxLength Then
                TransTextBox.Text = New String("0", TransTextBox.MaxLength - Len(TransTextBox.Text)) & TransTextBox.Text
            End If
        Else
            TransTextBox.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Uses the width saved for each visible column by name, but only when it is wider than the
    ''' current width. With no saved width, or 0, it falls back to DefaultColumnWidth by index for
    ''' the first eight columns.
    ''' </summary>
    Private Sub RegLoadColumns()
        Dim lngTempWidth As Integer = 0
        'UPGRADE_NOTE: MSHierarchicalFlexGridLib.MSHFlexGrid was upgraded to C1.Win.C1FlexGrid.C1FlexGrid. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1EC55BB-F0F5-4181-A7F9-8F5D3689CFA8"'
        With fgSearchResults
            For i As Integer = 0 To .Cols.Count - 1
                If .Cols(i).Visible Then
                    lngTempWidth = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Column """ & .Cols(i).Name & """ width", 0))
                    If lngTempWidth > 0 Then
                        If lngTempWidth > .Cols(i).Width Then .Cols(i).Width = lngTempWidth
                    Else
                        If DefaultColumnWidth.Length > i Then .Cols(i).Width = DefaultColumnWidth(i)
                    End If
                End If
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Writes each visible column's width as a DWORD under the column's name, and only while
    ''' results are shown.
    ''' </summary>
    Public Sub RegSaveColumns()
        Dim inti As Short
        If ShowResults Then
            With fgSearchResults
                For inti = 0 To .Cols.Count - 1
                    If .Cols(inti).Visible Then
                        Call My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Column """ & .Cols(inti).Name & """ width", .Cols(inti).Width, Microsoft.Win32.RegistryValueKind.DWord)
                    End If
                Next inti
            End With
        End If
    End Sub

    ''' <summary>
    ''' The Normal state saves width, height and state. Maximized saves only the state, so the
    ''' stored normal size survives. Minimized saves nothing.
    ''' </summary>
    Public Sub RegSaveWindow()
        If EnquiryOnlyMode Then Exit Sub

        With My.Computer.Registry
            If Me.FindForm.WindowState = FormWindowState.Normal Then
                .SetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Width", mlngExpandedWidth, Microsoft.Win32.RegistryValueKind.DWord)
                .SetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Height", mlngExpandedHeight, Microsoft.Win32.RegistryValueKind.DWord)
                .SetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "State", Me.FindForm.WindowState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf Me.FindForm.WindowState = FormWindowState.Maximized Then
                .SetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "State", Me.FindForm.WindowState, Microsoft.Win32.RegistryValueKind.DWord)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Defaults are 970 by 520, and stored zeros are replaced with the same values. The window
    ''' state is applied straight from the stored DWORD.
    ''' </summary>
    Public Sub RegLoadWindow()
        If EnquiryOnlyMode Then Exit Sub

        With My.Computer.Registry
            mlngExpandedWidth = CInt(.GetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Width", 970))
            mlngExpandedHeight = CInt(.GetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Height", 520))
            If Not EnquiryOnlyMode Then Me.FindForm.WindowState = CInt(.GetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "State", 0))
            If mlngExpandedHeight = 0 Then mlngExpandedHeight = 520
            If mlngExpandedWidth = 0 Then mlngExpandedWidth = 970
        End With
    End Sub

    ''' <summary>
    ''' In enquiry-only mode, lays out inside the parent. Otherwise it does nothing while the form,
    ''' or a visible MDI frame, is minimized. With results shown, it records the current size as the
    ''' expanded size and fits the frames to it; without results, it snaps to the criteria-only
    ''' size.
    ''' </summary>
    Public Sub SetupSizes()
        'This procedure is required to function for enquiry only mode

        If EnquiryOnlyMode Then
            If Me.Parent IsNot Nothing Then
                If ShowResults Then
                    fraData.Top = fraCriteria.Top
                    fraGridContain.Top = fraData.Top + fraData.Height + 8
                    ' Leaves room for the Export button plus a 16-pixel margin below the grid
                    ' frame.
                    fraGridContain.Height = Me.Height - (cmdExport.Height + fraGridContain.Top + 16)
                    fraGridContain.Width = Me.Parent.ClientRectangle.Width - (fraGridContain.Left * 2)
                    fgSearchResults.Width = fraGridContain.Width - 8
                    fgSearchResults.Height = fraGridContain.Height - 8
                    cmdExport.Location = New Point(fraGridContain.Width - cmdExport.Width, fraGridContain.Top + fraGridContain.Height + 8)
                Else
                    ' With no results in enquiry-only mode, the parent is set to the expanded
                    ' size.
                    Me.Parent.SetBounds(Me.Parent.Left, Me.Parent.Top, mlngExpandedWidth, mlngExpandedHeight)
                    fraCriteria.Width = Me.Parent.ClientRectangle.Width - fraBtnFrame.Width - 24
                    fraBtnFrame.Left = fraCriteria.Left + fraCriteria.Width + 8
                End If
                ' Places Close to the left of Export with an 8-pixel gap, on the same line.
                btn_Close.Location = New Point(fraGridContain.Width - (cmdExport.Width + btn_Close.Width + 8), fraGridContain.Top + fraGridContain.Height + 8)
            End If
        ElseIf Me.FindForm IsNot Nothing AndAlso Not Me.FindForm.WindowState = FormWindowState.Minimized Then
            ' Skips layout while the visible MDI frame is minimized, so no size is recorded or
            ' saved from that state.
            If gblnShowMDI AndAlso (Not Application.OpenForms("frmMDI") Is Nothing AndAlso Application.OpenForms("frmMDI").Visible) Then
                If Application.OpenForms("frmMDI").WindowState = FormWindowState.Minimized Then Return
            End If

            If ShowResults Then
                'screen to larger size
                If Me.FindForm.WindowState = FormWindowState.Normal Then
                    ' Floors keep the expanded size at least 135 high and 700 wide and are applied
                    ' back to the form. For example, a user dragging the form to 600 wide gets
                    ' 700.
                    If Me.FindForm.Height < mconstMinHeight Then mlngExpandedHeight = mconstMinHeight Else mlngExpandedHeight = Me.FindForm.Height
                    If Me.FindForm.Width < mconstSmallWidth Then mlngExpandedWidth = mconstSmallWidth Else mlngExpandedWidth = Me.FindForm.Width

                    Me.FindForm.Height = mlngExpandedHeight
                    Me.FindForm.Width = mlngExpandedWidth
                End If

                If EnquiryOnlyMode Then
                    fraData.Top = fraCriteria.Top
                    fraGridContain.Top = fraData.Top + fraData.Height + 8
                    fraGridContain.Height = Me.Height - (cmdExport.Height + fraGridContain.Top + 16)
                Else
                    ' The criteria frame fills the client width less the button frame and 24
                    ' pixels. The button frame then sits 8 pixels to its right.
                    fraCriteria.Width = Me.FindForm.ClientRectangle.Width - fraBtnFrame.Width - 24
                    fraBtnFrame.Left = fraCriteria.Left + fraCriteria.Width + 8
                    fraGridContain.Height = Me.Height - (cmdExport.Height + fraGridContain.Top + 36)
                End If
                fraGridContain.Width = Me.FindForm.ClientRectangle.Width - (fraGridContain.Left * 2)
                fgSearchResults.Width = fraGridContain.Width - 8
                fgSearchResults.Height = fraGridContain.Height - 8
                cmdExport.Location = New Point(fraGridContain.Width - cmdExport.Width, fraGridContain.Top + fraGridContain.Height + 8)
                btn_Close.Location = New Point(fraGridContain.Width - (cmdExport.Width + btn_Close.Width + 8), fraGridContain.Top + fraGridContain.Height + 8)

                ' Saves the window on every results layout, so the registry follows each user
                ' resize.
                Call RegSaveWindow()
            Else
                'resize screen
                If Me.FindForm IsNot Nothing Then
                    ' Snaps the form to 500 by 135 whenever no results are shown.
                    If Me.FindForm.WindowState = FormWindowState.Normal Then Me.FindForm.SetBounds(Me.FindForm.Left, Me.FindForm.Top, mconstMinWidth, mconstMinHeight)
                    fraCriteria.Width = Me.FindForm.ClientRectangle.Width - fraBtnFrame.Width - 24
                    fraBtnFrame.Left = fraCriteria.Left + fraCriteria.Width + 8
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every resize of this control re-runs the layout.
    ''' </summary>
    Private Sub ctlEnquiry_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetupSizes()
    End Sub

    ''' <summary>
    ''' Only the Account and Account Name columns sort; clicks on any other column are cancelled
    ''' with None. Clicking the same column repeatedly alternates the direction, starting with
    ''' descending.
    ''' </summary>
    Private Sub fgSearchResults_BeforeSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles fgSearchResults.BeforeSort
        Dim sTemp As String
        'UPGRADE_NOTE: MSHierarchicalFlexGridLib.MSHFlexGrid was upgraded to C1.Win.C1FlexGrid.C1FlexGrid. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1EC55BB-F0F5-4181-A7F9-8F5D3689CFA8"'
        With fgSearchResults
            If e.Col <> .Cols("ACCOUNT").Index And e.Col <> .Cols("ACCOUNT_NAME").Index Then
                'If columns are not account or account description then ignore click
                e.Order = C1.Win.C1FlexGrid.SortFlags.None
            Else
                'Store variables
                If e.Col = mlngSortCol And mlngSortOrder = SortOrders.soAscending Then
                    mlngSortOrder = SortOrders.soDescending

                    e.Order = C1.Win.C1FlexGrid.SortFlags.Ascending
                Else
                    mlngSortOrder = SortOrders.soAscending
                    e.Order = C1.Win.C1FlexGrid.SortFlags.Descending
                End If

                'Store sort column
                mlngSortCol = e.Col

                'Sort columns
                sTemp = .Cols(e.Col).Name
                ' Also saves the column name as the sort restored by SortResults when called with
                ' an empty name.
                Call SortResults(sTemp, 0)
            End If
        End With


    End Sub

    ''' <summary>
    ''' Saves column widths unless in enquiry-only mode, then disposes the control. The control
    ''' cannot be used afterwards.
    ''' </summary>
    Public Sub Unload()
        ' ''CLOSE DOWN PROGRAM
        If Not EnquiryOnlyMode Then Call RegSaveColumns()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Sets the translation mode before any cell is drawn. In normal mode, Enter then runs Find
    ''' through AcceptButton.
    ''' </summary>
    Private Sub ctlEnquiry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CharTranslate.SetTranslationMode(TJCharacterTranslation.clsCharTranslation.CharTranslationModes.SystemOne)

        ' The embedded enquiry was loaded when its company was added; loading it again would
        ' unlock the criteria that the host fixed.
        If Not EnquiryOnlyMode Then Call Load_Enquiry()

        If Not EnquiryOnlyMode Then Me.FindForm.AcceptButton = cmdFindNow

    End Sub

    ''' <summary>
    ''' Builds a 3-by-6 title block (rows 0 to 2, columns 0 to 5) from the company, Rows(0) and the
    ''' labels, then sends the grid to Excel. Any failure inside the Try is reported with
    ''' Err.Description.
    ''' </summary>
    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        Dim Title(,) As String, methCo As Company
        ' ''RAISE ERROR IF ANY

        Try
            Cursor = System.Windows.Forms.Cursors.WaitCursor
            With cboCompany.SelectedItem
                methCo = .value
                ReDim Title(2, 5)

                Title(0, 0) = "Co. " & methCo.Number & "  " & methCo.Name
                Title(0, 2) = "HISTORY ENQUIRY BY TRANSACTION"

                With mdsSearchResults.Tables("Results").Rows(0)
                    ' Characters 4 to 5 and 6 to 11 of the voucher key. With key "010123456780",
                    ' this shows "12.345678".
                    Title(1, 0) = "Transaction: " & Mid(.Item("HIS_DBKEY_VOU"), 4, 2) & "." & Mid(.Item("HIS_DBKEY_VOU"), 6, 6) & "  " & ConvertDate(CStr(.Item("VOUCHER_DATE")))
                    Title(1, 2) = "Risk number: " & .Item("RISK")
                    Title(1, 5) = staInfo.Items(1).Text

                    Title(2, 0) = "Original Insured: " & lblOrigReins.Text
                    Title(2, 2) = "Book Date: " & ConvertDate(CStr(.Item("BOOK_DATE")))
                    Title(2, 5) = "Entry Type: " & .Item("TEXT")
                End With
            End With

            'UPGRADE_NOTE: MSHierarchicalFlexGridLib.MSHFlexGrid was upgraded to C1.Win.C1FlexGrid.C1FlexGrid. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1EC55BB-F0F5-4181-A7F9-8F5D3689CFA8"'
            SendFlexGridToExcel(fgSearchResults, Title, True, False)

        Catch
            MsgBox("Export failed." & ControlChars.CrLf & ControlChars.CrLf & Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
        End Try

        Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Prints every result row with the VB6-compatible Printer, using a 140 by 50 character scale.
    ''' A header block with a page count, transaction, risk, rate, book date and column headings
    ''' starts each page.
    ''' </summary>
    Public Sub PrintData()
        Dim prn As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer

        Dim i As Integer = 0, rows As Decimal
        Dim header As String
        Dim sMatch As String, pDue As String
        Dim sBookType As String, sPPW As String
        Dim Co As Company
        Const mconAmountPic As String = "9,999,999,999.99"
        Dim mstrCurAmount As String = mconAmountPic
        Dim LastAccount As String = ""


        ' Any error from here on jumps to GridErr, which reports it and resets the cursor.
        On Error GoTo GridErr
        ' The status strip is fetched again because the header prints its rate item.
        staInfo = CType(Me.Parent.Controls("staInfo"), StatusStrip)

        ' Nothing prints without shown results, at least one row and a selected company. Before
        ' the first search there is no result table at all, so the checks stop at the first met.
        If Not ShowResults OrElse mdsSearchResults.Tables("Results").Rows.Count = 0 OrElse cboCompany.SelectedIndex < 0 Then
            Exit Sub
        End If

        'DO NOT ALLOW RECURSIVE CALL TO SETFOCUS
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor 'Set Cursor Shape

        'PRINT ACCOUNT DETAILS AS REQUIRED

        With cboCompany.SelectedItem
            Co = .value
            With mdsSearchResults.Tables("Results")
                For nextptr As Short = 0 To .Rows.Count - 1

                    ' rows is 0 only on the first pass. Lines start at 13.5 and step by 1.5, and a
                    ' new page starts once rows passes 47, so each page holds 24 lines, the last
                    ' at 48.
                    If rows > 47 Or rows = 0 Then
                        If rows <> 0 Then prn.NewPage()
                        prn.Font = New System.Drawing.Font("Courier New", 8.25)
                        prn.Orientation = 2
                        prn.PaperSize = 9
                        prn.ScaleHeight = 50 'units in characters
                        prn.ScaleWidth = 140  'units in characters
                        prn.FontSize = 10
                        prn.FontBold = False
                        mstrCurAmount = mconAmountPic
                        ' Page counter shown in the header.
                        i = i + 1
                        header = "Co. " & Co.Number & "  " & Co.Name
                        prn.CurrentX = 0 : prn.CurrentY = 4
                        prn.Print(header)
                        header = "      HISTORY ENQUIRY BY TRANSACTION "
                        prn.CurrentX = 36 : prn.CurrentY = 4
                        prn.Print(header)

                        ' Right-aligns the page number to 16 characters, the length of the amount
                        ' picture.
                        mstrCurAmount = RSet(CStr(i), Len(mstrCurAmount))
                        ' The VB6 format "ddddd" gives the short date.
                        header = "on " & VB6.Format(Today, "ddddd") & "/" & VB6.Format(TimeOfDay, "hh:mm") & "      Page " & mstrCurAmount
                        prn.CurrentX = 87 : prn.CurrentY = 4
                        prn.Print(header)
                        With mdsSearchResults.Tables("Results").Rows(nextptr)
                            prn.CurrentX = 0 : prn.CurrentY = 6
                            ' The header takes its values from the row that starts the page.
                            prn.Print("Transaction       " & Mid(.Item("HIS_DBKEY_VOU"), 4, 2) & "." & Mid(.Item("HIS_DBKEY_VOU"), 6, 6) & "  " & ConvertDate(CStr(.Item("VOUCHER_DATE"))))
                            prn.CurrentX = 58 : prn.CurrentY = 6
                            prn.Print("Risk number  " & .Item("RISK"))
                            prn.CurrentX = 92 : prn.CurrentY = 6
                            prn.Print(staInfo.Items(1).Text)
                        End With

                        With mdsSearchResults.Tables("Results").Rows(nextptr)
                            prn.CurrentX = 0 : prn.CurrentY = 8
                            prn.Print("Original Insured  " & lblOrigReins.Text)
                            prn.CurrentX = 58 : prn.CurrentY = 8
                            prn.Print("Book Date    " & ConvertDate(CStr(.Item("BOOK_DATE"))))
                            prn.CurrentX = 92 : prn.CurrentY = 8
                            prn.Print("Entry Type    " & .Item("TEXT"))
                        End With

                        With mdsSearchResults.Tables("Results").Rows(nextptr)
                            prn.CurrentX = 0 : prn.CurrentY = 11
                            header = "account" & Space(38)
                            prn.Print(header & "reference                   " & .Item("CURRENCY_CODE") & " " & CurrSymbol(CStr(.Item("CURRENCY_CODE")), Co.Number, Co) & "      ----------- status -----------")
                            prn.CurrentX = 120 : prn.CurrentY = 11 : prn.Print("Type      Date")
                            rows = 12
                        End With
                    End If

                    With mdsSearchResults.Tables("Results").Rows(nextptr)
                        ' Each detail line sits 1.5 character rows below the previous one.
                        rows += 1.5
                        prn.CurrentY = rows : prn.CurrentX = 0 : prn.Print(CStr(.Item("ACCOUNT")) & "  ")
                        prn.CurrentY = rows : prn.CurrentX = 10
                        prn.Print(CharTranslate.CharTranslate(.Item("ACCOUNT_NAME").ToString, False))
                        prn.CurrentY = rows : prn.CurrentX = 46 : prn.Print(CharTranslate.CharTranslate(.Item("CLIENT_REFERENCE").ToString, False))
                        ' The amount is already positive and divided by 100 by FormatGrid, and
                        ' BOOK_TYPE is already "c" or blank.
                        Dim decCurrencyAmount As Decimal = .Item("CURRENCY_AMOUNT")
                        sBookType = " " & .Item("BOOK_TYPE")
                        prn.CurrentY = rows : prn.CurrentX = 66
                        ' Right-aligned to 16 characters, so the amounts line up under one
                        ' another.
                        mstrCurAmount = RSet(VB6.Format(decCurrencyAmount, "#,###,###,##0.00"), Len(mstrCurAmount))
                        prn.Print(mstrCurAmount & " " & sBookType)
                        sPPW = " "
                        ' FormatGrid has already made these the forms the grid shows: the
                        ' status, such as "Due 50%", and the match, "12.345678" with its date.
                        pDue = .Item("PERCENTAGE").ToString
                        sMatch = .Item("MATCH_NO").ToString
                        ' The PPW type and date print only when the type is neither null nor a
                        ' single space. The date was already converted by FormatGrid.
                        If Not IsDBNull(.Item("PPW_TYPE")) Then
                            If .Item("PPW_TYPE") <> " " Then
                                sPPW = .Item("PPW_TYPE")
                                sPPW = sPPW & "      " & .Item("PPW_DATE")
                            End If
                        End If
                    End With
                    prn.CurrentY = rows : prn.CurrentX = 89 : prn.Print(pDue)
                    prn.CurrentY = rows : prn.CurrentX = 101 : prn.Print(sMatch)
                    prn.CurrentY = rows : prn.CurrentX = 120 : prn.Print(sPPW)
                Next
            End With
        End With

        ' Ends the document so the printer outputs it.
        prn.EndDoc()
        Cursor.Current = System.Windows.Forms.Cursors.Default
        MsgBox("Your report has been printed.", MsgBoxStyle.Information, "Print")
        Exit Sub

' Reached from any runtime error after On Error.
GridErr:
        MsgBox("A printer error prevented printing of your report." & ControlChars.CrLf & ControlChars.CrLf & Err.Description, MsgBoxStyle.Critical, "Print")
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub fgSearchResults_OwnerDrawCell(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles fgSearchResults.OwnerDrawCell
        ' Translation applies only to the drawn text, so the table keeps its untranslated values
        ' for export.
        If CNullStr(e.Text).Length > 0 Then e.Text = CharTranslate.CharTranslate(e.Text, False)
    End Sub

    Private Sub fgSearchResults_AfterResizeColumn(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgSearchResults.AfterResizeColumn
        ' Each manual resize is saved at once, under the same value name that RegSaveColumns
        ' writes.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Column """ & fgSearchResults.Cols(e.Col).Name & """ width", fgSearchResults.Cols(e.Col).Width, Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        CloseControl()
    End Sub

    ''' <summary>
    ''' ShowResults is cleared before Unload. Because RegSaveColumns writes only while results are
    ''' shown, closing this way saves no column widths.
    ''' </summary>
    Private Sub CloseControl()
        ShowResults = False
        Unload()
    End Sub
End Class
