''' <summary>
''' The rules the jobs rest on: the host's parameters, dates, currency symbols, the character
''' translation, the events log and the data layer.
''' </summary>
Public Class RuleTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit disposes each test's class instance after that test runs, so CloseAll closes the
    ''' windows and resets the globals before the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub GetFMAInfo_ReadsTheFixedWidthFields()
        ' The argument string is fixed-width: characters 1–3 are the company, 4–10 the account,
        ' 11–12 the voucher group and 13–18 the voucher number.
        gstrFMAClientArgs = "0011234567AB123456"
        Assert.Equal("001", GetFMAInfo(FMAInfoTypeEnum.FMAInfo_CompanyNumber))
        Assert.Equal("1234567", GetFMAInfo(FMAInfoTypeEnum.FMAInfo_AccountNumber))
        Assert.Equal("AB", GetFMAInfo(FMAInfoTypeEnum.FMAInfo_VoucherGroup))
        Assert.Equal("123456", GetFMAInfo(FMAInfoTypeEnum.FMAInfo_VoucherNumber))
        ' Six characters end before the voucher group starts, so that field comes back empty
        ' instead of failing; a null string does the same.
        gstrFMAClientArgs = "001123"
        Assert.Equal("", GetFMAInfo(FMAInfoTypeEnum.FMAInfo_VoucherGroup))
        gstrFMAClientArgs = Nothing
        Assert.Equal("", GetFMAInfo(FMAInfoTypeEnum.FMAInfo_CompanyNumber))
    End Sub

    <Fact>
    Public Sub ConvertDate_GivesTheShortDateOfTheCulture()
        Assert.Equal(New Date(2024, 3, 15).ToShortDateString(), ConvertDate("20240315"))
        ' Month 13 is not rejected: it rolls over, so 2024 plus 13 months with day 02 gives 2
        ' January 2025; four characters have no month or day and throw.
        Assert.Equal(New Date(2025, 1, 2).ToShortDateString(), ConvertDate("20241302"))
        Assert.Throws(Of InvalidCastException)(Function() ConvertDate("2024"))
    End Sub

    <Fact>
    Public Sub CurrSymbol_ComesFromTheCultureData()
        Dim objCompany As New Company("010", "Valdetia", "HIST", 0)
        Assert.Equal("£", CurrSymbol("GBP", "010", objCompany))
        Assert.Equal("€", CurrSymbol("EUR", "010", objCompany))
        Assert.Equal("", CurrSymbol("0", "010", objCompany))
    End Sub

    <Fact>
    Public Sub CharTranslate_MapsRoman8BothWaysInSystemOneModeOnly()
        Dim objTranslate As New TJCharacterTranslation.clsCharTranslation
        Dim strHost As String = "Soci" & ChrW(&HC5) & "t" & ChrW(&HC5) & " " & ChrW(&HBB) & "5"
        ' Before a mode is set the text passes through unchanged; in SystemOne mode the host codes
        ' become the expected accented letters and pound sign, and the True flag reverses it.
        Assert.Equal(strHost, objTranslate.CharTranslate(strHost, False))
        objTranslate.SetTranslationMode(TJCharacterTranslation.clsCharTranslation.CharTranslationModes.SystemOne)
        Assert.Equal("Société £5", objTranslate.CharTranslate(strHost, False))
        Assert.Equal(strHost, objTranslate.CharTranslate("Société £5", True))
        ' A character with no mapping, and a null string, come back as given.
        Assert.Equal(ChrW(&HFF), objTranslate.CharTranslate(ChrW(&HFF), False))
        Assert.Null(objTranslate.CharTranslate(Nothing, False))
    End Sub

    <Fact>
    Public Sub AddToEventsLog_InsertsOneRowAndNeverStopsAJob()
        Scalar("DELETE FROM LOGS.EVENTS WHERE SESSION_NO = '000777'")
        AddToEventsLog("000777", "O'Brien", "RENLETO", EventsRecType.ertFunctionStartOrEnd, "", HostDB)
        AddToEventsLog("000777", "O'Brien", "RENLETO", EventsRecType.ertLogVersion, "It's done", HostDB)
        ' The apostrophes in the user and the data must survive the insert; the rows are ordered
        ' by REC_TYPE descending, so the 710 row comes first.
        Assert.Equal("O'Brien|710|" & LogVersion() & ";O'Brien|700|It's done",
                     Scalar("SELECT STRING_AGG(USER_ID || '|' || REC_TYPE || '|' || DATA, ';' ORDER BY REC_TYPE DESC) FROM LOGS.EVENTS WHERE SESSION_NO = '000777'"))
        Assert.Equal("RENLETO- 2.0.0", LogVersion())

        Dim strResult As String = ""
        ' A failing statement puts the database's error text into strResult instead of throwing;
        ' PostgreSQL folds the unquoted table name to lower case.
        ExecuteSQL("INSERT INTO LOGS.NO_SUCH_TABLE VALUES (1)", strResult, HostDB)
        Assert.Contains("no_such_table", strResult)
        ' On success strResult holds the affected row count: the two rows inserted above give "2".
        ExecuteSQL("UPDATE LOGS.EVENTS SET REASON = '001' WHERE SESSION_NO = '000777'", strResult, HostDB)
        Assert.Equal("2", strResult)
    End Sub

    <Fact>
    Public Sub FillDataSet_ReplacesTheTableAndSaysWhetherRowsCame()
        garrConnections = New Dictionary(Of String, OleDbAsyncConnection)
        gblnShowMDI = False
        garrConnections.Add("010HIST", New OleDbAsyncConnection(HostDB, "Valdetia", "010", "HIST", 0))
        Dim dsResults As New DataSet
        Assert.True(FillDataSet(dsResults, "SELECT G01_DBKEY, ACCOUNT_NAME FROM EUROBS.ESPG01", "010HIST", "Results"))
        Assert.Equal(3, dsResults.Tables("Results").Rows.Count)
        ' An empty result returns False, yet the table is still replaced: only the new query's
        ' lower-cased column remains, with no rows.
        Assert.False(FillDataSet(dsResults, "SELECT T90_STOPFMA FROM FMAVIEW.T90_VIEW_000_CO WHERE 1 = 0", "010HIST", "Results"))
        Assert.Equal({"t90_stopfma"}, dsResults.Tables("Results").Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
        Assert.Empty(dsResults.Tables("Results").Rows)
    End Sub

End Class
