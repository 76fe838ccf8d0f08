' Provides the COM-visible entry point that a host application uses to start, query and stop this
' program. Initialise stores the host object and the user's company. Communicate resets the shared
' company and connection state, then starts either an embedded enquiry or the full MDI window.
' Quit disposes this product's forms and closes database connections. The methods share
' module-level globals such as gFMACApp, User, garrConnections, gstrFMAClientArgs and
' EnquiryOnlyMode. Initialise must run before Communicate, because StartApp and the event-log
' calls dereference gFMACApp.
Option Strict Off
Option Explicit On
<ComClass(FMAClient_Interface.ClassId, FMAClient_Interface.InterfaceId, FMAClient_Interface.EventsId)> _
Public Class FMAClient_Interface

#Region "COM GUIDs"
    ''' <summary>
    ''' These three GUIDs passed to ComClass are the identity that registered COM clients bind to,
    ''' so changing them breaks those clients.
    ''' </summary>
    Public Const ClassId As String = "34CFEDB3-3BDC-473a-BA28-05054B381C4B"
    Public Const InterfaceId As String = "8C3DBBF7-82B7-4b1c-B5D3-2CC65F92BD56"
    Public Const EventsId As String = "CD33FD1E-F9FA-437f-8EB6-7A2ECE58929B"
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Lets the COM caller identify the process that serves this object.
    ''' </summary>
    Public ReadOnly Property ProcessId() As Long
        Get
            ProcessId = System.Diagnostics.Process.GetCurrentProcess.Id
        End Get
    End Property

    Public ReadOnly Property IsRunning() As Boolean
        Get
            ' Running only means Initialise has stored a host object, and nothing in this class
            ' sets it back to Nothing.
            IsRunning = gFMACApp IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsActive() As Boolean
        Get
            ' The property is True only when some open form has this program's product name and is
            ' visible; with no such form it keeps its default False.
            For f As Integer = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms(f).ProductName = My.Application.Info.ProductName Then
                    If Application.OpenForms(f).Visible Then
                        IsActive = True
                        Exit For
                    End If
                End If
            Next
        End Get
    End Property

    Public Sub Quit()
        ' The loop walks backwards because Dispose removes a form from OpenForms, which would
        ' shift the indexes in a forward loop.
        For f As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            If Application.OpenForms(f).ProductName = My.Application.Info.ProductName Then
                Application.OpenForms(f).Dispose()
            End If
        Next f

        ' Connections are closed only when no form of any kind remains open; otherwise the COM
        ' caller receives an error raised with vbObjectError.
        If Application.OpenForms.Count = 0 Then
            If garrConnections IsNot Nothing Then
                For Each oConn In garrConnections.Values
                    If oConn.Connection IsNot Nothing Then
                        Try
                            ' State is tested as a number, so any non-zero state triggers Close; a
                            ' failing Close is swallowed and the loop goes on to the remaining
                            ' connections.
                            If oConn.Connection.State Then
                                oConn.Connection.Close()
                            End If
                        Catch
                            oConn = Nothing
                        End Try
                    End If
                Next oConn
            End If
        Else
            Err.Raise(vbObjectError, My.Application.Info.Title & ".FMAClient_Interface.Quit", My.Application.Info.Title & " is unable to close at this time.")
        End If
    End Sub

    Public Sub Initialise(ByVal FMACApp As Object)
        Dim blnAlreadyLoggedOn As Boolean
        Dim oFMAUser As Object
        Try
            ' A repeated Initialise for the same company keeps the existing session, while a
            ' different company quits first so that its connections close before the new host is
            ' stored.
            If gFMACApp IsNot Nothing AndAlso User IsNot Nothing Then
                'Nevagation has occured
                If User.Company = FMACApp.CurrentFMAUser.Company.Number Then
                    blnAlreadyLoggedOn = True
                Else
                    Quit()
                End If
            End If
            ' If FMACApp is Nothing on a first call, gFMACApp stays Nothing and the log call below
            ' throws into the Catch, which reports the error and quits.
            If blnAlreadyLoggedOn = False Then
                If FMACApp IsNot Nothing Then
                    gFMACApp = FMACApp
                    User = New clsNKUser
                    With gFMACApp
                        oFMAUser = .CurrentFMAUser
                        User.SetCompany(oFMAUser.Company.Number, oFMAUser.Company.Name)
                    End With
                    oFMAUser = Nothing
                End If
            End If
            AddToEventsLog(gFMACApp.SessionNumber, gFMACApp.CurrentFMAUser.UserID, _
                           "RENLETO", EventsRecType.ProcessFinished)
        Catch
            MsgBox("An error occured while Initializing " & My.Application.Info.Title & "." _
                   & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Exclamation, My.Application.Info.Title)
            Quit()
        End Try
    End Sub

    Public Function Communicate(ByVal ResponseReqd As Boolean, _
                                ByVal Parameters As String) As String
        Dim strResponse As String

        ' Shared company and connection state is reset on every call, before the parameters are
        ' inspected.
        InitializeCompanyAndConns()

        If Len(Parameters) > 0 Then
            ' A leading digit marks a program-context string, whose company number comes first
            ' (see GetFMAInfo), and starts the embedded enquiry; without a host from Initialise
            ' nothing starts and the answer is "0".
            If IsNumeric(Left(Parameters, 1)) Then
                If gFMACApp IsNot Nothing Then
                    'Start FMA External Module
                    On Error Resume Next
                    EnquiryOnlyMode = True
                    StartApp(Parameters)
                    If Err.Number = 0 Then
                        strResponse = "1"
                    End If
                End If
            End If
        Else
            'Start FMA Historical Enquiry if other command lines not active
            On Error Resume Next
            EnquiryOnlyMode = False
            StartApp()
            If Err.Number = 0 Then strResponse = "1"
        End If

        ' With ResponseReqd False the function returns Nothing; otherwise it returns "1" for an
        ' error-free start and "0" for every other case, including parameters that begin with a
        ' non-digit.
        If ResponseReqd Then
            If Len(strResponse) = 0 Then
                strResponse = "0"
            End If
            Communicate = strResponse
        End If
    End Function

    Private Sub StartApp(Optional ByVal Args As String = "")
        Dim frmSplash As TJSplash2008    'Splash Screen
        Dim bus As New clsPublic
        Dim strErrorDesc As String

        Try
            gstrFMAClientArgs = Args

            ' Hierarchy of program
            '   1: Active window needed (Ie Director). Set gblnShowMDI & start MDI form
            '   2: SUBs used by GL to link to programs.

            gblnShowMDI = (Len(GetFMAInfo(FMAInfoTypeEnum.FMAInfo_CompanyNumber)) = 0)

            ' Only an empty Args gives an empty company number (its first three characters), so
            ' this branch serves the parameterless call from Communicate and the else branch
            ' serves the embedded one.
            If gblnShowMDI Then
                'Programme loaded from the DIRECTOR, start NK Program and skip VB Loaded form.
                If Application.OpenForms("frmMDI") Is Nothing Then
                    frmSplash = New TJSplash2008
                    frmSplash.Show()
                    frmMainMDI = New frmMDI
                    Call bus.DBOpenConnection()
                    ' The wait must come before AvaliableConnection is checked, because the
                    ' connections open asynchronously.
                    Call bus.WaitForAsynOperationsToComplete()   ' Loop to allow database connections to open
                    If gblnShowMDI Then
                        frmSplash.Close()
                        frmSplash.Dispose()

                        If bus.AvaliableConnection Then
                            frmMainMDI.Show()
                            AddToEventsLog(gFMACApp.SessionNumber, gFMACApp.CurrentFMAUser.UserId, _
                                            "RENLETO", EventsRecType.ProcessStarted, "OpenMDI")
                        Else
                            strErrorDesc = ""
                            ' Each connection's ErrorMessage goes on its own line, so the user
                            ' sees why every connection failed.
                            For Each oConn In garrConnections.Values
                                strErrorDesc = strErrorDesc & vbLf & oConn.ErrorMessage
                            Next oConn
                            MessageBox.Show("No database connections are available: " & strErrorDesc, _
                                            "All connections failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            AddToEventsLog(gFMACApp.SessionNumber, gFMACApp.CurrentFMAUser.UserId, _
                                            "RENLETO", EventsRecType.ProcessStarted, "Failed to connect to database. Args = " & Args)
                        End If
                    Else
                        frmSplash.Close()
                        frmSplash.Dispose()
                    End If
                Else
                    ' Show MDIform, if minimised
                    If Application.OpenForms("frmMDI").WindowState = FormWindowState.Minimized Then
                        ' A later call while frmMDI is open only restores and raises that window
                        ' instead of building a second one.
                        Application.OpenForms("frmMDI").WindowState = FormWindowState.Normal
                    End If
                    Application.OpenForms("frmMDI").BringToFront()
                End If
            Else
                'Start OLE2 Client
                InitializeCompanyAndConns()
                ' The embedded path opens connections without waiting for them, and only enquiry
                ' mode adds EnqEmbedded to the host's embedded forms.
                Call bus.DBOpenConnection()
                If EnquiryOnlyMode Then
                    gFMACApp.EmbeddedForms_Add(EnqEmbedded)
                End If

                AddToEventsLog(gFMACApp.SessionNumber, gFMACApp.CurrentFMAUser.UserId, _
                                "RENLETO", EventsRecType.ProcessStarted, "Open as embedded form")
            End If

        Catch ex As Exception
            MsgBox("Unable to start " & My.Application.Info.Title & "." & vbCrLf & vbCrLf & ex.Message, _
                MsgBoxStyle.Exclamation, My.Application.Info.Title)
            If gFMACApp IsNot Nothing Then AddToEventsLog(gFMACApp.SessionNumber, gFMACApp.CurrentFMAUser.UserId, _
                            "RENLETO", EventsRecType.ProcessStarted, "Failed to start. Args = " & Args)
            ' The splash is disposed here because an exception between showing and closing it
            ' would otherwise leave it on screen.
            If frmSplash IsNot Nothing Then
                frmSplash.Dispose()
            End If
            ' Quit raises its own error if forms of other products remain open, and that error
            ' then propagates instead of the original exception.
            Quit()
            ' Raised again so that Communicate answers that the start failed.
            Throw
        End Try
    End Sub

    Private Sub InitializeCompanyAndConns()
        ' Initialize shared variables before program start, since changing
        ' FMA files etc can reload variables from another program
        giNumAvailCompanies = 0
        ' Only the reference is cleared, so connections that are still open are not closed here,
        ' and a later Quit finds nothing to close.
        garrConnections = Nothing
        gliCompanies = New List(Of Company)()
    End Sub

End Class
