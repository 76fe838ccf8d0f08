''' <summary>
''' The host's starts: Initialise, Communicate, IsRunning/IsActive, Quit, and clsPublic.
''' </summary>
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' Runs after each test so that windows, connections and globals from one start don't carry
    ''' into the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub Initialise_LogsTheHostUserOnAndLogsAnEvent()
        ' Counting before and after keeps the check independent of rows left by earlier runs.
        Dim intBefore As Integer = CInt(Scalar("SELECT COUNT(*) FROM LOGS.EVENTS WHERE REC_TYPE = 712"))
        Dim objClient As New RENLETO.FMAClient_Interface
        objClient.Initialise(NewHost("010"))
        Assert.True(objClient.IsRunning)
        Assert.Equal("010", User.Company)
        Assert.Equal(intBefore + 1, CInt(Scalar("SELECT COUNT(*) FROM LOGS.EVENTS WHERE REC_TYPE = 712")))
        ' The row with the highest CTID carries the session and user that NewHost passes in, with
        ' the program's version as its data.
        Assert.Equal("000123|TESTUSER|RENLETO|" & LogVersion(), Scalar("SELECT SESSION_NO || '|' || USER_ID || '|' || PROGNAME || '|' || DATA FROM LOGS.EVENTS WHERE REC_TYPE = 712 ORDER BY CTID DESC LIMIT 1"))

        ' The same company keeps the user; another one logs on again.
        Dim objUser = User
        objClient.Initialise(NewHost("010"))
        Assert.Same(objUser, User)
        objClient.Initialise(NewHost("020"))
        Assert.NotSame(objUser, User)
        Assert.Equal("020", User.Company)
    End Sub

    <Fact>
    Public Sub Initialise_WithoutAHost_ShowsTheError()
        Using objDialogs As New DialogWatcher
            Dim objClient As New RENLETO.FMAClient_Interface
            ' Without a host the start shows one error box, which the watcher captures and closes.
            objClient.Initialise(Nothing)
            Assert.StartsWith("An error occured while Initializing Valdetia Technical History Enquiry.", objDialogs.Messages.Single())
            ' The MDI start then fails when it logs the opened window: it says so, closes what it
            ' opened and answers "0".
            Assert.Equal("0", objClient.Communicate(True, ""))
            Assert.StartsWith("Unable to start Valdetia Technical History Enquiry.", objDialogs.Messages.Last())
            Assert.Empty(Application.OpenForms)
        End Using
    End Sub

    <Fact>
    Public Sub Communicate_Empty_ConnectsEveryCompanyAndOpensTheMDIWindow()
        Dim objClient As New RENLETO.FMAClient_Interface
        objClient.Initialise(NewHost())
        ' Old OpenMDI rows are removed so the count below reflects only this start, which logs one
        ' 711 row.
        Scalar("DELETE FROM LOGS.EVENTS WHERE DATA = 'OpenMDI'")
        ' With an empty parameter the call returns "1" and opens frmMDI; Pump then lets queued
        ' window messages run so the status strip is filled before it is read.
        Assert.Equal("1", objClient.Communicate(True, ""))
        Pump()
        Dim frmMain As Form = OpenForm("frmMDI")
        Assert.True(frmMain.Visible)
        Dim objStatus As StatusStrip = FindControl(Of StatusStrip)(frmMain, "staConnections")
        ' There is one status item per connected company, in order.
        Assert.Equal({"Connected to 'Valdetia Insurance Ltd'.", "Connected to 'Valdetia Re'."}, objStatus.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray())
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM LOGS.EVENTS WHERE DATA = 'OpenMDI' AND REC_TYPE = 711")))
        Assert.True(objClient.IsActive)
    End Sub

    <Fact>
    Public Sub Communicate_ReportsFailedAndStoppedCompanies()
        ' Setting the flag in the second company's database makes its status read STOPFMA; the
        ' Finally block puts the blank flag back so later tests connect normally.
        Scalar("UPDATE FMAVIEW.T90_VIEW_000_CO SET T90_STOPFMA = 'S'", OtherDB)
        Try
            ' The second connection string holds a drive letter.
            WithConnections({"010;Valdetia Insurance Ltd;HIST:" & HostDB, "020;Valdetia Re;HIST:Driver={PostgreSQL Unicode};Description=C:\Valdetia\020;Server=127.0.0.1;Port=55432;Database=renleto020;UID=ordat",
                             "030;Missing Co;HIST:Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=55432;Database=renleto_missing;UID=ordat"},
                Sub()
                    ' Inside this lambda DBConnections.cfg holds exactly the three lines above,
                    ' each as code;name;HIST:connection string, and the shipped file returns
                    ' afterwards.
                    Dim objClient As New RENLETO.FMAClient_Interface
                    objClient.Initialise(NewHost())
                    Assert.Equal("1", objClient.Communicate(True, ""))
                    Pump()
                    Dim objStatus As StatusStrip = FindControl(Of StatusStrip)(OpenForm("frmMDI"), "staConnections")
                    ' Each cfg line yields one status item in order: connected, stopped by the
                    ' flag, or failed because the database does not exist.
                    Assert.Equal({"Connected to 'Valdetia Insurance Ltd'.", "STOPFMA in force for 'Valdetia Re'.", "Failed to connect to 'Missing Co'."},
                                 objStatus.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray())
                End Sub)
        Finally
            Scalar("UPDATE FMAVIEW.T90_VIEW_000_CO SET T90_STOPFMA = ' '", OtherDB)
        End Try
    End Sub

    <Fact>
    Public Sub Communicate_WithNoConnection_SaysWhyEachFailed()
        ' With only an unreachable company configured, no connection is available at all.
        WithConnections({"030;Missing Co;HIST:Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=55432;Database=renleto_missing;UID=ordat"},
            Sub()
                Using objDialogs As New DialogWatcher
                    Dim objClient As New RENLETO.FMAClient_Interface
                    objClient.Initialise(NewHost())
                    ' Earlier failure rows are removed so exactly one new one can be counted.
                    Scalar("DELETE FROM LOGS.EVENTS WHERE DATA LIKE 'Failed to connect%'")
                    objClient.Communicate(True, "")
                    Dim strMessage As String = objDialogs.Messages.Single()
                    ' The dialog joins its heading and each company's reason with vbLf, while the
                    ' events log records a different text starting "Failed to connect to
                    ' database."
                    Assert.StartsWith("No database connections are available: " & vbLf & "Failed to connect to 'Missing Co' because:", strMessage)
                    Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM LOGS.EVENTS WHERE DATA LIKE 'Failed to connect to database.%'")))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Communicate_OtherParameters()
        Dim objClient As New RENLETO.FMAClient_Interface
        objClient.Initialise(NewHost())
        ' A non-empty parameter opens no window: the call returns "0" with True and Nothing with
        ' False.
        Assert.Equal("0", objClient.Communicate(True, "X10"))
        Assert.Null(objClient.Communicate(False, "X10"))
        Assert.Empty(Application.OpenForms)
        Assert.False(objClient.IsActive)
        Assert.True(objClient.ProcessId > 0)
    End Sub

    <Fact>
    Public Sub Quit_ClosesTheProgramsWindowsAndConnections()
        Dim objClient As New RENLETO.FMAClient_Interface
        objClient.Initialise(NewHost())
        objClient.Communicate(True, "")
        Pump()
        Assert.NotEmpty(Application.OpenForms)
        ' Quit closes every window and connection but keeps the connection dictionary, so its
        ' values can still be checked as Closed.
        objClient.Quit()
        Assert.Empty(Application.OpenForms)
        Assert.False(objClient.IsActive)
        Assert.All(garrConnections.Values, Sub(c) Assert.Equal(ConnectionState.Closed, c.Connection.State))
    End Sub

    <Fact>
    Public Sub ClsPublic_Initialise_ShowsTheMDIWindowModally()
        Dim objPublic As New RENLETO.clsPublic
        ' clsPublic.Initialise shows frmMDI modally and would block; the watcher closes it once
        ' visible and records its name, so one entry means one window was shown.
        Using objDialogs As New DialogWatcher(Function(f) f.Name = "frmMDI")
            objPublic.Initialise(RENLETO.clsPublic.FMA_LANGUAGES.LANG_English, "010", HostDB)
            Assert.Equal({"frmMDI"}, objDialogs.Closed.ToArray())
            Assert.Empty(objDialogs.Messages)
        End Using
        ' After the modal window closes, the connections stay available and both companies are
        ' listed.
        Assert.True(objPublic.AvaliableConnection())
        Assert.Equal(2, gliCompanies.Count)
        Assert.Equal("1999-2022", gTJ.CopyrightDuration)

        ' A second start of the same object connects again.
        Using objDialogs As New DialogWatcher(Function(f) f.Name = "frmMDI")
            objPublic.Initialise(RENLETO.clsPublic.FMA_LANGUAGES.LANG_English, "010", HostDB)
            Assert.Equal({"frmMDI"}, objDialogs.Closed.ToArray())
            Assert.Empty(objDialogs.Messages)
        End Using
        ' Reconnecting does not add the companies a second time; the list still holds two.
        Assert.Equal(2, gliCompanies.Count)

        ' With the MDI window already open, the start leaves it open.
        Dim objClient As New RENLETO.FMAClient_Interface
        objClient.Initialise(NewHost())
        objClient.Communicate(True, "")
        ' No watcher runs here, so this call can only return because it does not show the
        ' already-open window modally again.
        objPublic.Initialise(RENLETO.clsPublic.FMA_LANGUAGES.LANG_English, "010", HostDB)
        Assert.True(OpenForm("frmMDI").Visible)
    End Sub

    <Fact>
    Public Sub ClsPublic_Initialise_WithNoConnection()
        ' With only the missing database configured, clsPublic shows the same no-connection
        ' message and reports no available connection.
        WithConnections({"030;Missing Co;HIST:Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=55432;Database=renleto_missing;UID=ordat"},
            Sub()
                Using objDialogs As New DialogWatcher
                    Dim objPublic As New RENLETO.clsPublic
                    objPublic.Initialise(RENLETO.clsPublic.FMA_LANGUAGES.LANG_English, "010", HostDB)
                    Assert.StartsWith("No database connections are available: " & vbLf & "Failed to connect to 'Missing Co'", objDialogs.Messages.Single())
                    Assert.False(objPublic.AvaliableConnection())
                End Using
            End Sub)
    End Sub

End Class
