Imports System.IO

''' <summary>
''' The enquiry as a panel embedded in the host: its start, menus and Back.
''' </summary>
Public Class EmbeddedTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a folder of its own, named by a new GUID, because xUnit builds a fresh
    ''' instance for every test.
    ''' </summary>
    Private ReadOnly mstrOutput As String = Path.Combine(Path.GetTempPath(), "renleto-tests-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' The stub Printer saves its PNG pages under RENLETO_PRINTER_DIR on EndDoc, so the print
        ' test can count pages in this folder alone.
        Environment.SetEnvironmentVariable("RENLETO_PRINTER_DIR", mstrOutput)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the instance after each test, so CloseAll runs once per test.
        CloseAll()
    End Sub

    ''' <summary>
    ''' Starts the embedded enquiry as the host does and answers the host window holding it.
    ''' </summary>
    Private Function StartEmbedded(ByVal Parameters As String) As Form
        Dim objClient As New RENLETO.FMAClient_Interface
        objClient.Initialise(NewHost())
        ' Communicate answers "1" when the start is accepted; Pump lets the panel's window appear
        ' before the search for it.
        Assert.Equal("1", objClient.Communicate(True, Parameters))
        Pump()
        ' Single fails the test unless exactly one open form holds the embedded panel.
        Return Application.OpenForms.Cast(Of Form).Single(Function(f) FindControl(Of RENLETO.ucEmbeddedEnquiry)(f) IsNot Nothing)
    End Function

    <Fact>
    Public Sub Embedded_WithGroupAndNumber_SearchesAtOnce()
        ' By the host's layout 010AAAAAAAGGNNNNNN, the trailing digits carry group 12 and number
        ' 003456. The criteria are therefore hidden and the search runs at once: the 4 grid rows
        ' are the header plus 3 records.
        Dim frmHost As Form = StartEmbedded("010123456712003456")
        Dim objHeader = FindControl(Of RENLETO.ucTJContlsFormHeader)(frmHost)
        Assert.Equal("Valdetia Technical History", objHeader.lblHeaderLeft.Text)
        Assert.Equal("Transaction: 12-003456", objHeader.lblHeaderRight.Text)
        Assert.False(FindControl(Of Panel)(frmHost, "fraCriteria").Visible)
        Assert.True(FindControl(Of Button)(frmHost, "btn_Close").Visible)
        Assert.True(FindControl(Of Button)(frmHost, "cmdExport").Visible)
        Assert.Equal(4, FindControl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frmHost).Rows.Count)
        Assert.Equal("Search complete, 3 records found.", FindControl(Of StatusStrip)(frmHost, "staInfo").Items(0).Text)
        Dim cboCompany As ComboBox = FindControl(Of ComboBox)(frmHost, "cboCompany")
        Assert.Equal("010 - Valdetia Insurance Ltd", cboCompany.Text)
        Assert.False(cboCompany.Enabled)
        Assert.Equal(1, garrConnections.Count)
    End Sub

    <Fact>
    Public Sub Embedded_WithGroupOnly_FillsAndLocksTheGroup()
        ' The parameters end after the group, so only the group box is filled and locked, while
        ' the number box stays open.
        Dim frmHost As Form = StartEmbedded("010123456712")
        Assert.True(FindControl(Of Panel)(frmHost, "fraCriteria").Visible)
        Dim txtGroup As TextBox = FindControl(Of TextBox)(frmHost, "txtTransactionGrp")
        Assert.Equal("12", txtGroup.Text)
        Assert.False(txtGroup.Enabled)
        Assert.True(FindControl(Of TextBox)(frmHost, "txtTransactionNo").Enabled)
        Assert.False(FindControl(Of RENLETO.ucEmbeddedEnquiry)(frmHost).Size.IsEmpty)
    End Sub

    <Fact>
    Public Sub Embedded_PrintAndAbout()
        Dim frmHost As Form = StartEmbedded("010123456712003456")
        Using objDialogs As New DialogWatcher(Function(f) f.Name = "frmAbout2004")
            ClickMenu(frmHost, "File", "Print")
            Assert.Equal({"Your report has been printed."}, objDialogs.Messages.ToArray())
            ClickMenu(frmHost, "Help", "About")
            Assert.Equal({"frmAbout2004"}, objDialogs.Closed.ToArray())
        End Using
        ' One PNG in this test's own folder shows that the print produced a single page.
        Assert.Single(Directory.GetFiles(mstrOutput, "*.png"))
    End Sub

    <Fact>
    Public Sub Embedded_BackAndClose_RemoveThePanelFromTheHost()
        Dim frmHost As Form = StartEmbedded("010123456712003456")
        ' Back and the File Close menu both take the panel out, and after each of them OpenForms
        ' must be empty.
        FindControl(Of Button)(frmHost, "btn_Close").PerformClick()
        Pump()
        Assert.False(frmHost.Visible)
        Assert.Empty(Application.OpenForms)

        frmHost = StartEmbedded("010123456712003456")
        ClickMenu(frmHost, "File", "Close")
        Assert.Empty(Application.OpenForms)
    End Sub

End Class
