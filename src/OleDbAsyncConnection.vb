' Opens an ODBC connection for one company to check whether it can connect and whether the STOPFMA
' flag is set, then exposes the results through read-only properties. The constructor runs
' OpenConnection on a pool thread through BeginInvoke when gblnShowMDI is set, and inline
' otherwise. In both cases CallbackMethod then sets OperationComplete, which tells a caller that
' the other properties are filled in. On the background path, progress goes to the main form's
' status strip through UpdateStatus. A usable connection is also registered through
' AddAvailableCompany.
Imports System.Data.Odbc
Imports System.Threading

''' <summary>
''' Class to represent a company.
''' </summary>
''' <remarks>
''' This class is responsible for storing a company database connection.
''' </remarks>
Public Class OleDbAsyncConnection
    ''' <summary>
    ''' Created in OpenConnection and closed there before it returns, so Connection yields a closed
    ''' connection, or Nothing until that step runs.
    ''' </summary>
    Private Con As Odbc.OdbcConnection

    Private blnConAvaliable As Boolean = False
    Private blnConSTOPFMAInForce As Boolean = False
    Private conString As String
    Private companies As New List(Of String)
    Private blnValidCompanyFound As Boolean
    ''' <summary>
    ''' Set only by CallbackMethod, after OpenConnection has returned on either path.
    ''' </summary>
    Private blnOperationComplete As Boolean

    Private ErrMessage As String
    Private CompanyName As String
    Private CompanyDB As String
    Private CompanyIndex As Short
    Private companyNo As String

    Private Delegate Sub dlgUpdateSTA(ByVal text As String, ByVal i As Integer)

    Public Sub New(ByVal ConnectionString As String, ByVal Name As String, ByVal CompanyNumber As String, ByVal CompanyDatabase As String, ByVal index As Short)
        Dim Caller As New AsyncMethodCaller(AddressOf OpenConnection)
        If gblnShowMDI Then
            'async connect
            Caller.BeginInvoke(ConnectionString, Name, CompanyNumber, CompanyDatabase, index, AddressOf CallbackMethod, Nothing)
        Else
            'synchronous connect
            Caller.Invoke(ConnectionString, Name, CompanyNumber, CompanyDatabase, index)
            ' Calling the callback directly here makes OperationComplete true by the time the
            ' constructor returns.
            CallbackMethod(Nothing)
        End If
    End Sub
    Private Delegate Sub AsyncMethodCaller(ByVal ConnectionString As String, ByVal Name As String, ByVal CompanyNumber As String, ByVal CompanyDatabase As String, ByVal index As Short)

    Private Sub OpenConnection(ByVal ConnectionString As String, ByVal Name As String, ByVal CompanyNumber As String, ByVal CompanyDatabase As String, ByVal index As Short)
        ' A pool thread keeps the name it was first given, and naming it again would throw.
        If gblnShowMDI AndAlso Thread.CurrentThread.Name Is Nothing Then
            Thread.CurrentThread.Name = Name
        End If
        ' AssociatedCompanies returns this same list, so a caller that adds to it changes this
        ' object's list.
        companies.Add(CompanyNumber)
        CompanyName = Name
        CompanyIndex = index
        companyNo = CompanyNumber
        CompanyDB = CompanyDatabase
        conString = ConnectionString
        If gblnShowMDI Then
            UpdateStatus("Connecting to '" & Name & "'...", index)
        End If
        Con = New Odbc.OdbcConnection(ConnectionString)
        Try
            Con.Open()
            ' Stays False if Open throws, because it is assigned only after Open returns.
            blnConAvaliable = Con.State = ConnectionState.Open
            blnConSTOPFMAInForce = STOPFMAInEffect(Con)
            If gFMACApp Is Nothing Then
                ' Password and Pwd keys are stripped so the logged connection string carries no
                ' credentials; removing an absent key leaves the string unchanged.
                Dim logBuilder As New OdbcConnectionStringBuilder(ConnectionString)
                logBuilder.Remove("Password")
                logBuilder.Remove("Pwd")
                Dim sLogConnection As String = logBuilder.ConnectionString
                AddToEventsLog(NonFMASessionNumber, "", "RENLETO", EventsRecType.ertFunctionStartOrEnd, "Connected to " & Name, sLogConnection)
            End If
            ' The connection was opened only to test it and read the flag.
            Con.Close()
        Catch ex As Exception
            ' With Name X and message timeout, this gives "Failed to connect to 'X' because:", a
            ' line feed, "timeout" and two line feeds. An exception from the logging step after a
            ' successful Open also lands here, which leaves ConnectionAvaliable True.
            ErrMessage = String.Format("Failed to connect to '{1}' because: {0}{2}{0}{0}", vbLf, Name, ex.Message)
        End Try
        ' Status updates, the STOPFMA message and AddAvailableCompany happen only on the
        ' background path. A synchronous caller must inspect the flags itself.
        If gblnShowMDI Then
            If ConnectionAvaliable Then 'connected
                If Not blnConSTOPFMAInForce Then
                    'have at least one valid company database
                    If AddAvailableCompany(Me) Then
                        UpdateStatus("Connected to '" & Name & "'.", index)
                    Else
                        UpdateStatus("No valid companies available for '" & Name & "'.", index)
                    End If
                Else
                    ErrMessage = String.Format("STOPFMA in force for '{1}'{0}{0}", vbLf, Name)
                    UpdateStatus("STOPFMA in force for '" & Name & "'.", index)
                End If
            Else
                UpdateStatus("Failed to connect to '" & Name & "'.", index)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on the pool thread once OpenConnection returns in the asynchronous case; the
    ''' IAsyncResult is not read.
    ''' </summary>
    Private Sub CallbackMethod(ByVal ar As IAsyncResult)
        blnOperationComplete = True
    End Sub
    Private Sub UpdateStatus(ByVal text As String, ByVal i As Integer)
        ' The status strip belongs to the UI thread, so a call from the pool thread is marshalled
        ' with Invoke, which waits until the update has run.
        If frmMainMDI.staConnections.InvokeRequired Then
            Dim d As New dlgUpdateSTA(AddressOf frmMainMDI.updateStatusStrip)
            frmMainMDI.staConnections.Invoke(d, New Object() {text, i})
        Else
            frmMainMDI.updateStatusStrip(text, i)
        End If
    End Sub

    Private Function STOPFMAInEffect(ByVal con As Odbc.OdbcConnection) As Boolean
        Try
            ' A value of "S" in the view's column means STOPFMA is in force.
            If New OdbcCommand("SELECT T90_STOPFMA FROM FMAVIEW.T90_VIEW_000_CO", con).ExecuteScalar() = "S" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ' Any failure of the query counts as STOPFMA in force, so the company is not offered
            ' as available.
            Return True
        End Try
    End Function

    Public ReadOnly Property Connection() As Odbc.OdbcConnection
        Get
            Return Con
        End Get
    End Property
    Public ReadOnly Property AssociatedCompanies() As List(Of String)
        Get
            Return companies
        End Get
    End Property

    Public ReadOnly Property OperationComplete() As Boolean
        Get
            Return blnOperationComplete
        End Get
    End Property
    Public ReadOnly Property ValidCompanyFound() As Boolean
        Get
            Return blnValidCompanyFound
        End Get
    End Property
    Public ReadOnly Property ConnectionAvaliable() As Boolean
        Get
            Return blnConAvaliable
        End Get
    End Property
    Public ReadOnly Property ConnectionHasSTOPFMAInForce() As Boolean
        Get
            Return blnConSTOPFMAInForce
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return CompanyName
        End Get
    End Property
    Public ReadOnly Property ConnectionString() As String
        Get
            Return conString
        End Get
    End Property

    Public ReadOnly Property CompanyNumber() As String
        Get
            Return companyNo
        End Get
    End Property

    Public ReadOnly Property CompanyDatabase() As String
        Get
            Return CompanyDB
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return ErrMessage
        End Get
    End Property

    Public ReadOnly Property Index() As Short
        Get
            Return CompanyIndex
        End Get
    End Property
End Class
