Option Strict Off
Option Explicit On

''' <summary>
''' Entry point exposed through COM. The GUIDs below must stay unchanged or registered clients stop
''' binding.
''' </summary>
<ComClass(clsPublic.ClassId, clsPublic.InterfaceId, clsPublic.EventsId)> Public Class clsPublic

#Region "COM GUIDs"
    Public Const ClassId As String = "FD23BFBF-DC01-47fc-91BE-0DA0A6463609"
    Public Const InterfaceId As String = "06CE9D89-8501-488a-BC78-B6C1D5025EA8"
    Public Const EventsId As String = "A4BF6491-F1D5-4699-AC58-72CB2519B9C2"
#End Region

    Dim strLangFile As String
    Private mliDBConnections As New Generic.List(Of DBCon)

    Public Enum FMA_LANGUAGES
        LANG_English
        LANG_German
        LANG_French
        LANG_American
    End Enum

    Public Sub Initialise(ByVal intLanguage As FMA_LANGUAGES, _
                          ByVal strCompany As String, _
                          ByVal strConnectString As String)

        Dim frmS As TJSplash2008

        frmS = New TJSplash2008
        ' The MDI container is used only when no company number is inherited from a host
        ' application.
        gblnShowMDI = (Len(GetFMAInfo(FMAInfoTypeEnum.FMAInfo_CompanyNumber)) = 0)
        gstrFMAClientArgs = Nothing
        EnquiryOnlyMode = False

        Try
            If gblnShowMDI Then
                'This instance of RENLETO is running within it's own process and must display the MDI container.
                If Application.OpenForms("frmMDI") Is Nothing Then
                    'The MDI container does not yet exist and it must be created.
                    frmS.Show()

                    ' The MDI form must exist before StartApp, since DBOpenConnection adds a
                    ' status label for each company to its status strip.
                    frmMainMDI = New frmMDI

                    StartApp()
                Else
                    'An instance of RENLETO is already running and the MDI container is present.
                    'If it has been minimised then it is restored. A new instance is not created.

                    If Application.OpenForms("frmMDI").WindowState = FormWindowState.Minimized Then
                        Application.OpenForms("frmMDI").WindowState = FormWindowState.Normal
                    End If

                    Application.OpenForms("frmMDI").BringToFront()
                    frmS.Dispose()
                    Return
                End If
            Else
                'This instance of RENLETO is running as a subsystem within another application
                'and not within it's own process.
                'There will be no MDI container form.

                StartApp()
            End If

        Catch ex As Exception
            MsgBox("Unable to start " & My.Application.Info.Title & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
            frmS.Dispose()
            Return
        End Try

        If gblnShowMDI Then
            'Wait for the connections and display the MDI container if any connection is available.

            WaitForAsynOperationsToComplete()

            frmS.Close()
            frmS.Dispose()

            If AvaliableConnection() Then
                ' ShowDialog blocks until the user closes the container, so the Dispose below runs
                ' only after that.
                frmMainMDI.ShowDialog()
            Else
                Dim strMessage As String = ""

                ' Every connection adds a line even when its message is empty, so the colon is
                ' left out only when no connection was created.
                For Each Connection As OleDbAsyncConnection In garrConnections.Values
                    strMessage &= vbLf & Connection.ErrorMessage
                Next

                If strMessage.Length > 0 Then
                    strMessage = ": " & strMessage
                End If

                MessageBox.Show("No database connections are available" & strMessage,
                                "No connections are available",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If

            frmMainMDI.Dispose()
        Else
            frmS.Close()
            frmS.Dispose()
        End If

    End Sub

    Public Sub WaitForAsynOperationsToComplete()
        'Wait for outstanding connections to report status back.
        For Each Connection As OleDbAsyncConnection In garrConnections.Values
            ' There is no timeout. This returns only once every connection reports
            ' OperationComplete, and DoEvents keeps the splash painting while it polls every 100
            ' ms.
            Do While Connection.OperationComplete = False
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            Loop
        Next
    End Sub

    Public Function AvaliableConnection() As Boolean
        For Each Connection As OleDbAsyncConnection In garrConnections.Values
            ' A connection counts only when it is available and not under
            ' ConnectionHasSTOPFMAInForce.
            If Connection.ConnectionAvaliable And Not Connection.ConnectionHasSTOPFMAInForce Then Return True
        Next
        Return False

    End Function

    Public Sub DBOpenConnection()
        ''Create all necessary links to available databases.
        ''These connections should be established to all companies residing on a server in which the instance
        ''of RENLETO is being run.

        Dim strDBPassword As String = ";User Id=ordat;Password=<password>"
        Dim i As Integer = -1
        Dim strCompanyKey As String = ""
        Dim blnSkipItem As Boolean
        Dim strCompanyNumber As String = GetFMAInfo(FMAInfoTypeEnum.FMAInfo_CompanyNumber)

        ' The dictionary is kept across calls, so a repeated call adds only keys not already
        ' present.
        If garrConnections Is Nothing Then garrConnections = New Generic.Dictionary(Of String, OleDbAsyncConnection)

        If ReadDBConnections() Then

            Dim blnOK As Boolean
            For Each DBCon As DBCon In mliDBConnections
                blnSkipItem = False
                strCompanyKey = DBCon.CompanyNumber & DBCon.CompanyDB
                'When the company number has been inherited only the matching company is connected,
                'otherwise connections are added to all companies across every server.
                If (Len(strCompanyNumber) <> 0 AndAlso strCompanyNumber = DBCon.CompanyNumber AndAlso
                    (GetDBConnectionKey(gFMACApp.DBconnectString).ToLower) = GetDBConnectionKey(DBCon.ConnectionString).ToLower) Or
                    Len(strCompanyNumber) = 0 Then
                    If garrConnections.ContainsKey(strCompanyKey) = False Then 'ensure if any connections have other uses that they are not added again
                        ' The zero-based index counts only connections actually added, not skipped
                        ' config lines.
                        i += 1

                        'Add the company details to the MDI status strip so the user is aware of the current connections.
                        If gblnShowMDI Then
                            With frmMainMDI.staConnections
                                With DirectCast(.Items.Add(DBCon.CompanyNumber), ToolStripStatusLabel)
                                    .AutoSize = True
                                    .TextAlign = ContentAlignment.MiddleLeft
                                    .Spring = True
                                End With

                            End With
                        End If

                        garrConnections.Add(strCompanyKey, New OleDbAsyncConnection(DBCon.ConnectionString & strDBPassword,
                                                                                    DBCon.CompanyName,
                                                                                    DBCon.CompanyNumber,
                                                                                    DBCon.CompanyDB,
                                                                                    i))

                        If blnOK = False Then blnOK = True  'at least 1 connection has been established
                    Else
                        ' Reached when the same number and DB pair appears twice in the file or
                        ' was added by an earlier call.
                        MsgBox("Connection '" & strCompanyKey & "' already exists.", MsgBoxStyle.Exclamation)
                        blnSkipItem = True
                    End If
                End If
                ' Only in subsystem mode. Entries skipped as duplicates above are not handed on a
                ' second time.
                If Not blnSkipItem AndAlso Not gblnShowMDI AndAlso garrConnections.ContainsKey(strCompanyKey) Then
                    AddAvailableCompany(garrConnections.Item(strCompanyKey))
                End If
            Next

            If blnOK = False Then
                MsgBox(My.Application.Info.Title & " was unable to connect to the specified company.", MsgBoxStyle.Exclamation)
            End If

        End If

    End Sub

    Private Function GetDBConnectionKey(ByVal DBConnection As String) As String
        Dim strDBItems() As String
        Dim dicDBItems As Dictionary(Of String, String)
        Dim strResults As List(Of String)

        ' Builds a "server;database" key, for example "Provider=P;Data Source=srv1;Initial
        ' Catalog=db1" gives "srv1;db1". Key names match without regard to case.
        strDBItems = DBConnection.Split(";")
        dicDBItems = New Dictionary(Of String, String)
        strResults = New List(Of String)({"", ""})

        ' Empty segments, such as the one after a trailing semicolon, are skipped. A segment
        ' without "=" or a repeated key name throws.
        For Each strLine As String In strDBItems
            If strLine.Length > 0 Then dicDBItems.Add(strLine.Split("=")(0).Trim, strLine.Split("=")(1).Trim)
        Next

        For Each key In dicDBItems.Keys
            If key.ToLower.Equals("data source") OrElse key.ToLower.Equals("server") Then strResults(0) = dicDBItems.Item(key)
            If key.ToLower.Equals("database") OrElse key.ToLower.Equals("initial catalog") Then strResults(1) = dicDBItems.Item(key)
        Next

        Return strResults(0) & ";" & strResults(1)
    End Function

    Private Sub StartApp()

        '
        ' Set the Legalities for the Copyright
        '
        gTJ.CopyrightDuration = "1999-2022"
        gTJ.DevelopedForClient = "Sample Trading Company"

        '
        ' Initialise the Company Array
        '
        giNumAvailCompanies = 0
        ' The company list and the connections are reset before connecting, so each start builds
        ' them afresh.
        gliCompanies = New Generic.List(Of Company)
        garrConnections = Nothing

        DBOpenConnection()

    End Sub

    Public Function ProcessId() As Long
        ProcessId = Process.GetCurrentProcess().Id
    End Function

    Public Function IsRunning() As Boolean
        ' Any open form, not only the MDI container, counts as running.
        IsRunning = (Application.OpenForms.Count > 0)
    End Function

    Private Function ReadDBConnections() As Boolean
        ' The file is read only while the list is empty, so later calls reuse the entries already
        ' loaded.
        If mliDBConnections.Count = 0 Then
            Try
                ' The file is looked for beside this assembly rather than in the working
                ' directory, because under COM the running process may belong to another
                ' application.
                Using objStreamReader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\DBConnections.cfg")
                    Dim strLine As String
                    Dim strDatabase As String
                    Dim strDBType As String
                    Dim strCompany As String
                    Do While Not (objStreamReader.EndOfStream)
                        strLine = objStreamReader.ReadLine
                        If strLine.Length > 0 Then
                            strDatabase = strLine.Split(":")(0)
                            strCompany = strLine.Split(New Char() {":"c}, 2)(1)
                            strDBType = ""
                            If strDatabase.Split(";").Length > 2 Then strDBType = strDatabase.Split(";")(2)
                            ' The text before the first colon is split on semicolons: the first field
                            ' goes in as the company number, the second as the name and the optional
                            ' third as the DB. All the text after the first colon becomes the
                            ' connection string, drive letters and all. A non-empty line with no colon
                            ' or no semicolon throws, and the whole read reports failure.
                            mliDBConnections.Add(New DBCon(strDatabase.Split(";")(0),
                                                           strDatabase.Split(";")(1),
                                                           strDBType,
                                                           strCompany))
                        End If
                    Loop
                End Using
                Return True
            Catch ex As Exception
                MsgBox(My.Application.Info.Title & " was unable to read the configuration file." & vbCrLf & vbCrLf &
                       ex.Message, MsgBoxStyle.Exclamation)
                Return False
            End Try
        End If
        Return True
    End Function

    Private Class DBCon
        Friend CompanyNumber As String
        Friend CompanyDB As String
        Friend CompanyName As String
        Friend ConnectionString As String
        Public Sub New(ByVal ComNumber As String, ByVal ComName As String, ByVal ComDB As String, ConString As String)
            '9000;9000ADtoDB;JET40
            CompanyNumber = ComNumber
            CompanyDB = ComDB
            CompanyName = ComName
            ConnectionString = ConString
        End Sub
    End Class


End Class
