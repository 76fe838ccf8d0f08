Imports System.IO
Imports System.Reflection

''' <summary>
''' The MDI window and its transaction enquiry: criteria, search, sorting, widths, export, print,
''' About, the Window menu and Exit.
''' </summary>
Public Class EnquiryTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID folder per test instance keeps the printer and Excel output apart; the subfolders are
    ''' not created here, which lets Export_WithoutExcel check that none appears.
    ''' </summary>
    Private ReadOnly mstrOutput As String = Path.Combine(Path.GetTempPath(), "renleto-tests-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' RENLETO_PRINTER_DIR steers the stub Printer's pages and RENLETO_EXCEL_DIR the export,
        ' each into its own subfolder so files can be counted by kind.
        Environment.SetEnvironmentVariable("RENLETO_PRINTER_DIR", Path.Combine(mstrOutput, "printer"))
        Environment.SetEnvironmentVariable("RENLETO_EXCEL_DIR", Path.Combine(mstrOutput, "excel"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    Private Function OpenMDI() As Form
        ' Empty parameters open the MDI window rather than the embedded panel; the answer of
        ' Communicate is not checked here.
        Dim objClient As New RENLETO.FMAClient_Interface
        objClient.Initialise(NewHost())
        objClient.Communicate(True, "")
        Pump()
        Return OpenForm("frmMDI")
    End Function

    Private Function OpenEnquiry(ByVal MDI As Form) As Form
        ' The new enquiry becomes the active MDI child, which is what is returned.
        ClickMenu(MDI, "&Enquiries", "&Transaction Enquiry")
        Return MDI.ActiveMdiChild
    End Function

    Private Sub Search(ByVal Enquiry As Form, ByVal Group As String, ByVal Number As String)
        FindControl(Of TextBox)(Enquiry, "txtTransactionGrp").Text = Group
        FindControl(Of TextBox)(Enquiry, "txtTransactionNo").Text = Number
        ' Both boxes are set before Find Now is clicked, because the number box and Find Now are
        ' enabled only step by step; Pump lets the search finish.
        FindControl(Of Button)(Enquiry, "cmdFindNow").PerformClick()
        Pump()
    End Sub

    Private Function GridText(ByVal Enquiry As Form) As String()
        Dim objGrid = FindControl(Of C1.Win.C1FlexGrid.C1FlexGrid)(Enquiry)
        ' One string per grid row, header row 0 included, joining the display text of the first
        ' eight columns with "|".
        Return Enumerable.Range(0, objGrid.Rows.Count).Select(
            Function(r) String.Join("|", Enumerable.Range(0, 8).Select(Function(c) objGrid.GetDataDisplay(r, c)))).ToArray()
    End Function

    Private Function Status(ByVal Enquiry As Form, ByVal Item As Integer) As String
        ' Item 0 of staInfo holds the search outcome and item 1 the rate of exchange.
        Return FindControl(Of StatusStrip)(Enquiry, "staInfo").Items(Item).Text
    End Function

    <Fact>
    Public Sub TransactionEnquiry_OpensACascadedChildWithTheCompanies()
        Dim frmMain As Form = OpenMDI()
        Dim frmFirst As Form = OpenEnquiry(frmMain)
        Assert.Equal("History Enquiry by Transaction", frmFirst.Text)
        Assert.Same(frmMain, frmFirst.MdiParent)
        Dim cboCompany As ComboBox = FindControl(Of ComboBox)(frmFirst, "cboCompany")
        Assert.Equal({"010 - Valdetia Insurance Ltd", "020 - Valdetia Re"}, cboCompany.Items.Cast(Of Object).Select(Function(i) CStr(i.text)).ToArray())
        Assert.Equal("010 - Valdetia Insurance Ltd", cboCompany.Text)
        Dim frmSecond As Form = OpenEnquiry(frmMain)
        Assert.NotSame(frmFirst, frmSecond)
        ' Each menu click opens a new enquiry, placed lower and further right than the earlier
        ' one.
        Assert.True(frmSecond.Left > frmFirst.Left AndAlso frmSecond.Top > frmFirst.Top)
    End Sub

    <Fact>
    Public Sub Criteria_TakeDigitsOnlyAndEnableStepByStep()
        Dim frmEnquiry As Form = OpenEnquiry(OpenMDI())
        Dim txtGroup As TextBox = FindControl(Of TextBox)(frmEnquiry, "txtTransactionGrp")
        Dim txtNumber As TextBox = FindControl(Of TextBox)(frmEnquiry, "txtTransactionNo")
        Dim cmdFind As Button = FindControl(Of Button)(frmEnquiry, "cmdFindNow")
        Dim fnKey = Function(c As Char)
                        Dim objArgs As New KeyPressEventArgs(c)
                        ' OnKeyPress is protected on Control, so it is invoked by reflection;
                        ' Handled = True means the key was refused.
                        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txtGroup, {objArgs})
                        Return objArgs.Handled
                    End Function
        ' A letter is refused, while a digit and backspace (character 8) pass.
        Assert.True(fnKey("a"c))
        Assert.False(fnKey("5"c))
        Assert.False(fnKey(ChrW(8)))
        Assert.True(txtGroup.Enabled)
        Assert.False(txtNumber.Enabled)
        ' The number box opens only once the group has two digits: "1" keeps it disabled, "12"
        ' enables it.
        txtGroup.Text = "1"
        Assert.False(txtNumber.Enabled)
        txtGroup.Text = "12"
        Assert.True(txtNumber.Enabled)
        Assert.False(cmdFind.Enabled)
        txtNumber.Text = "3456"
        Assert.True(cmdFind.Enabled)
        Assert.Same(cmdFind, frmEnquiry.AcceptButton)
        ' Find Now left-pads the number with zeros to six digits, so "3456" becomes "003456".
        cmdFind.PerformClick()
        Assert.Equal("003456", txtNumber.Text)
    End Sub

    <Fact>
    Public Sub Search_ShowsTheVoucherHistory()
        Dim frmEnquiry As Form = OpenEnquiry(OpenMDI())
        Search(frmEnquiry, "12", "3456")
        ' The header row plus three records; dates follow the current culture's short form, so the
        ' expected strings build them with ToShortDateString.
        Assert.Equal({"Account|Account Name|GBP £| |Status| |Type|Date",
                      "1.234567|Société Générale|12,345.00|c|Due 50%||P1|" & CDate("2024-03-15").ToShortDateString(),
                      "2.000100|Reinsurance Premium|2,500.75|||12.345678 " & CDate("2024-02-01").ToShortDateString() & "||",
                      "3.000200|Brokerage & Fees|99.50|c|Fund 25%|| |"}, GridText(frmEnquiry))
        Assert.Equal("Search complete, 3 records found.", Status(frmEnquiry, 0))
        Assert.Equal("Rate of Exchange: 1.234500", Status(frmEnquiry, 1))
        Assert.Equal(CDate("2024-01-15").ToShortDateString(), FindControl(Of Label)(frmEnquiry, "lblTransactionDate").Text)
        Assert.Equal(CDate("2024-01-31").ToShortDateString(), FindControl(Of Label)(frmEnquiry, "lblBookDate").Text)
        ' The label holds "&&" because a Label treats a single ampersand as a mnemonic marker; the
        ' export writes the plain "&".
        Assert.Equal("Premium && Claims", FindControl(Of Label)(frmEnquiry, "lblEntryType").Text)
        Assert.Equal("ABC123456789", FindControl(Of Label)(frmEnquiry, "lblRisk").Text)
        Assert.Equal("Original Insured Co", FindControl(Of Label)(frmEnquiry, "lblOrigReins").Text)
        ' A search with results grows the window to 970 x 520.
        Assert.Equal(New Size(970, 520), frmEnquiry.Size)
    End Sub

    <Fact>
    Public Sub Search_WithoutResultOrCompany()
        Dim frmEnquiry As Form = OpenEnquiry(OpenMDI())
        Dim cboCompany As ComboBox = FindControl(Of ComboBox)(frmEnquiry, "cboCompany")
        FindControl(Of TextBox)(frmEnquiry, "txtTransactionGrp").Text = "99"
        FindControl(Of TextBox)(frmEnquiry, "txtTransactionNo").Text = "999999"
        ' With no company selected, the search stops at a message, so cmdNewSearch stays disabled.
        cboCompany.SelectedIndex = -1
        Using objDialogs As New DialogWatcher
            FindControl(Of Button)(frmEnquiry, "cmdFindNow").PerformClick()
            Pump()
            Assert.Equal({"No company selected."}, objDialogs.Messages.ToArray())
        End Using
        ' Nothing was searched, so no results are shown.
        Assert.False(FindControl(Of Button)(frmEnquiry, "cmdNewSearch").Enabled)

        cboCompany.SelectedIndex = 0
        Search(frmEnquiry, "99", "999999")
        ' With a company, the search runs but finds nothing: the grid gets no columns and export
        ' stays disabled.
        Assert.Equal("No records found.", Status(frmEnquiry, 0))
        Assert.Equal(0, FindControl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frmEnquiry).Cols.Count)
        Assert.False(FindControl(Of Button)(frmEnquiry, "cmdExport").Enabled)
    End Sub

    <Fact>
    Public Sub Sorting_OnlyAccountColumnsSortAndASecondClickReverses()
        Dim frmEnquiry As Form = OpenEnquiry(OpenMDI())
        Search(frmEnquiry, "12", "3456")
        Dim objGrid = FindControl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frmEnquiry)
        Dim fnColumn = Function(c As Integer) Enumerable.Range(1, 3).Select(Function(r) objGrid.GetDataDisplay(r, c)).ToArray()
        ClickHeader(objGrid, 0)
        ' The first click on Account gives descending order, so the rows were ascending before;
        ' the second click restores ascending order.
        Assert.Equal({"3.000200", "2.000100", "1.234567"}, fnColumn(0))
        ClickHeader(objGrid, 0)
        Assert.Equal({"1.234567", "2.000100", "3.000200"}, fnColumn(0))
        ClickHeader(objGrid, 4)
        ' Clicking the Status header leaves the order as it was.
        Assert.Equal({"1.234567", "2.000100", "3.000200"}, fnColumn(0))
        ClickHeader(objGrid, 1)
        Assert.Equal({"Société Générale", "Reinsurance Premium", "Brokerage & Fees"}, fnColumn(1))
        ClickHeader(objGrid, 1)
        Assert.Equal({"Brokerage & Fees", "Reinsurance Premium", "Société Générale"}, fnColumn(1))
        ' The last sort column is kept in the registry value Sort under the current user, here
        ' account_name after the Account Name clicks.
        Assert.Equal("account_name", Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\Valdetia Technical History v2", "Sort", ""))
    End Sub

    <Fact>
    Public Sub ColumnWidth_TheUserSetsIsKeptForTheNextSearch()
        Dim frmEnquiry As Form = OpenEnquiry(OpenMDI())
        Search(frmEnquiry, "12", "3456")
        Dim objGrid = FindControl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frmEnquiry)
        ' A drag on the header divider, as the user resizes a column.
        Dim objDragging As FieldInfo = objGrid.GetType().GetField("mblnUserResizing", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The private flag is raised only around the width change, so the grid takes 333 as the
        ' user's width, which the next search must keep.
        objDragging.SetValue(objGrid, True)
        objGrid.Cols(1).Width = 333
        objDragging.SetValue(objGrid, False)
        ' New Search clears the company, so it is chosen again before the second search.
        FindControl(Of Button)(frmEnquiry, "cmdNewSearch").PerformClick()
        FindControl(Of ComboBox)(frmEnquiry, "cboCompany").SelectedIndex = 0
        Search(frmEnquiry, "12", "3456")
        Assert.Equal(333, objGrid.Cols(1).Width)
        ' The book-type column keeps its stored width under the grid's default.
        Assert.Equal(17, objGrid.Cols(3).Width)
    End Sub

    <Fact>
    Public Sub NewSearch_ClearsTheCriteriaAndShrinksTheWindow()
        Dim frmEnquiry As Form = OpenEnquiry(OpenMDI())
        Search(frmEnquiry, "12", "3456")
        ' New Search empties the criteria, deselects the company, hides the grid panel and shrinks
        ' the form to a height of 135.
        FindControl(Of Button)(frmEnquiry, "cmdNewSearch").PerformClick()
        Pump()
        Assert.Equal("", FindControl(Of TextBox)(frmEnquiry, "txtTransactionGrp").Text)
        Assert.Equal("", FindControl(Of TextBox)(frmEnquiry, "txtTransactionNo").Text)
        Assert.Equal(-1, FindControl(Of ComboBox)(frmEnquiry, "cboCompany").SelectedIndex)
        Assert.False(FindControl(Of Panel)(frmEnquiry, "fraGridContain").Visible)
        Assert.Equal(135, frmEnquiry.Height)
    End Sub

    <Fact>
    Public Sub Export_SendsTheTitleAndTheVisibleGridToExcel()
        Dim frmEnquiry As Form = OpenEnquiry(OpenMDI())
        Search(frmEnquiry, "12", "3456")
        Using objDialogs As New DialogWatcher
            FindControl(Of Button)(frmEnquiry, "cmdExport").PerformClick()
            Pump()
            Assert.Empty(objDialogs.Messages)
        End Using
        ' Single requires exactly one file in the excel folder; TrimEnd drops trailing tabs so
        ' rows compare without empty tail cells.
        Dim strLines() As String = File.ReadAllLines(Directory.GetFiles(Path.Combine(mstrOutput, "excel")).Single())
        Dim strRows() As String = strLines.Select(Function(l) l.TrimEnd(ControlChars.Tab)).ToArray()
        ' The title lines write the group and number joined with a dot, where the grid's status
        ' uses a dash.
        Assert.Equal("Co. 010  Valdetia Insurance Ltd" & vbTab & vbTab & "HISTORY ENQUIRY BY TRANSACTION", strRows(0))
        Assert.Equal("Transaction: 12.003456  " & CDate("2024-01-15").ToShortDateString() & vbTab & vbTab & "Risk number: ABC123456789" & vbTab & vbTab & vbTab & "Rate of Exchange: 1.234500", strRows(1))
        Assert.Equal("Original Insured: Original Insured Co" & vbTab & vbTab & "Book Date: " & CDate("2024-01-31").ToShortDateString() & vbTab & vbTab & vbTab & "Entry Type: Premium & Claims", strRows(2))
        Assert.Equal(String.Join(vbTab, "Account", "Account Name", "GBP £", " ", "Status", " ", "Type", "Date"), strRows(3))
        Assert.Equal(String.Join(vbTab, "1.234567", "Société Générale", "12,345.00", "c", "Due 50%", "", "P1", CDate("2024-03-15").ToShortDateString()), strRows(4))
        ' 3 title lines, 1 column header row and 3 record rows make 7 lines; only the first record
        ' row is compared cell by cell.
        Assert.Equal(7, strLines.Length)
    End Sub

    <Fact>
    Public Sub Export_WithoutExcel_SaysSo()
        Dim frmEnquiry As Form = OpenEnquiry(OpenMDI())
        Search(frmEnquiry, "12", "3456")
        ' ExcelStub.dll beside the RENLETO assembly is renamed so it cannot be found, and Finally
        ' renames it back so later tests can still export.
        Dim strExcel As String = Path.Combine(Path.GetDirectoryName(GetType(RENLETO.clsPublic).Assembly.Location), "ExcelStub.dll")
        File.Move(strExcel, strExcel & ".off")
        Try
            Using objDialogs As New DialogWatcher
                FindControl(Of Button)(frmEnquiry, "cmdExport").PerformClick()
                Pump()
                Assert.Equal({"Unable to open Excel."}, objDialogs.Messages.ToArray())
            End Using
        Finally
            File.Move(strExcel & ".off", strExcel)
        End Try
        ' The failed export writes nothing, so the excel subfolder is never created.
        Assert.False(Directory.Exists(Path.Combine(mstrOutput, "excel")))
    End Sub

    <Fact>
    Public Sub Print_PrintsTheReport24LinesAPage()
        ' 25 extra history rows share one voucher key and one account key, with amounts 100, 200 …
        ' 2500.
        Dim strValues As String = String.Join(",", Enumerable.Range(1, 25).Select(Function(i) String.Format(
            "('010130000010','0101234567001','010ABC123456789','GBP',{0},{0},1,'20240131','20240115','1','0',' ','0','00000000','Line {0}',' ','R',NULL,NULL)", i * 100)))
        ' Finally below deletes rows by the same voucher key, so other tests see the data as
        ' before.
        Scalar("INSERT INTO ENKHIS.ENK_HISTORY_D (HIS_DBKEY_VOU, HIS_DBKEY_ACC, HIS_DBKEY_RISK, CURRENCY_CODE, CURRENCY_AMOUNT, AMOUNT, CURRENCY_RATE, BOOK_DATE, VOUCHER_DATE, BOOK_TYPE, PERCENTAGE, DUE_FUND, MATCH_NO, MATCH_DATE, TEXT, ORIG_REINS, CLIENT_REFERENCE, PPW_TYPE, PPW_DATE) VALUES " & strValues)
        Try
            Dim frmMain As Form = OpenMDI()
            Dim frmEnquiry As Form = OpenEnquiry(frmMain)
            Using objDialogs As New DialogWatcher
                ' Printing before any search shows no message.
                ClickMenu(frmMain, "&File", "&Print")
                Assert.Empty(objDialogs.Messages)
                Search(frmEnquiry, "13", "1")
                ClickMenu(frmMain, "&File", "&Print")
                Assert.Equal({"Your report has been printed."}, objDialogs.Messages.ToArray())
            End Using
            Dim strPages() As String = Directory.GetFiles(Path.Combine(mstrOutput, "printer"))
            ' 25 lines at 24 a page need two pages, so exactly two PNG files are written.
            Assert.Equal(2, strPages.Length)
            Using objPage As New Bitmap(strPages.First(Function(p) p.EndsWith("page1.png")))
                ' The report is printed on landscape A4: the stub's 827 x 1169 page is swapped to
                ' 1169 x 827 for orientation 2.
                Assert.Equal(New Size(1169, 827), objPage.Size)
            End Using
        Finally
            Scalar("DELETE FROM ENKHIS.ENK_HISTORY_D WHERE HIS_DBKEY_VOU = '010130000010'")
        End Try
    End Sub

    <Fact>
    Public Sub About_ShowsTheProductAndClosesWithOK()
        Dim frmMain As Form = OpenMDI()
        Dim frmAbout As Form = Nothing
        Dim strTexts As New List(Of String)
        Using objDialogs As New DialogWatcher(Function(f)
                                                  If f.Name <> "frmAbout2004" Then Return False
                                                  frmAbout = f
                                                  ' The labels are read inside the callback while the
                                                  ' About form is at hand; the callback answers False
                                                  ' for every other form.
                                                  strTexts.AddRange({"lblProductNameVersion", "lblCopyright", "lblComments", "_lblContactInfo_0", "_lblContactInfo_1", "_lblContactInfo_2"}.Select(Function(n) FindControl(Of Label)(f, n).Text))
                                                  Return True
                                              End Function)
            ClickMenu(frmMain, "&Help", "&About ")
            Assert.Equal({"frmAbout2004"}, objDialogs.Closed.ToArray())
        End Using
        Assert.Equal({"Valdetia Technical History Enquiry, Version 2.0.0.0", "Copyright (c) DralaDor Systems Limited 1999-2022", "Valdetia Technical History Enquiry",
                      "+44 (0) 1234 567 890", "info@supplier.example", "www.supplier.example"}, strTexts.ToArray())
        ' One button is both AcceptButton and CancelButton, so Enter and Esc each close the box
        ' through OK.
        Assert.Same(frmAbout.AcceptButton, frmAbout.CancelButton)
        Assert.NotNull(FindControl(Of PictureBox)(frmAbout, "imgThreePines").Image)
    End Sub

    <Fact>
    Public Sub WindowMenu_ArrangesTheEnquiries()
        Dim frmMain As Form = OpenMDI()
        Dim frmFirst As Form = OpenEnquiry(frmMain)
        Dim frmSecond As Form = OpenEnquiry(frmMain)
        ClickMenu(frmMain, "&Window", "Tile &Vertical")
        ' Tile Vertical puts the two children side by side (same Top), and Tile Horizontal stacks
        ' them (same Left).
        Assert.Equal(frmFirst.Top, frmSecond.Top)
        Assert.NotEqual(frmFirst.Left, frmSecond.Left)
        ClickMenu(frmMain, "&Window", "Tile &Horizontal")
        Assert.Equal(frmFirst.Left, frmSecond.Left)
        Assert.NotEqual(frmFirst.Top, frmSecond.Top)
    End Sub

    <Fact>
    Public Sub Exit_SavesTheWindowsForTheNextStart()
        Dim frmMain As Form = OpenMDI()
        ' The MDI bounds and the enquiry size are changed before Exit, so both must come back from
        ' what Exit stores.
        frmMain.SetBounds(20, 30, 1000, 640)
        Dim frmEnquiry As Form = OpenEnquiry(frmMain)
        Search(frmEnquiry, "12", "3456")
        frmEnquiry.Size = New Size(900, 500)
        Pump()
        ClickMenu(frmMain, "&File", "E&xit")
        Assert.Null(OpenForm("frmMDI"))
        ' The second start below must find what Exit saved, so CloseAll is told to keep the
        ' settings.
        CloseAll(KeepSettings:=True)

        frmMain = OpenMDI()
        Assert.Equal(New Rectangle(20, 30, 1000, 640), frmMain.Bounds)
        frmEnquiry = OpenEnquiry(frmMain)
        Search(frmEnquiry, "12", "3456")
        ' After the search, the stored 900 x 500 is used instead of the 970 x 520 that a search
        ' otherwise gives.
        Assert.Equal(New Size(900, 500), frmEnquiry.Size)
    End Sub

End Class
