' Stand-in for the host application, which loads RENLETO through COM and is not to be had here.
' It does the host's part and no more: it hands RENLETO a host app object (user, company, session,
' database and the embedded-panel calls), starts it through FMAClient_Interface (or clsPublic with
' --public), prints Communicate's answer, runs until RENLETO's windows are closed, then quits it.
'   Host.exe                      Initialise, then Communicate(True, "")  - the MDI window
'   Host.exe 010AAAAAAAGGNNNNNN   Initialise, then Communicate(True, arg) - the embedded panel
'   Host.exe --public             clsPublic.Initialise                    - the standalone start
Imports System.Configuration

Public Class FMACompany
    Public Number As String
    Public Name As String
End Class

Public Class FMAUser
    Public UserID As String
    Public Company As New FMACompany
End Class

''' <summary>
''' The host app object that RENLETO keeps as gFMACApp.
''' </summary>
Public Class HostApp
    Public CurrentFMAUser As New FMAUser
    Public SessionNumber As String
    Public DBconnectString As String
    Private ReadOnly mdicWindows As New Dictionary(Of Control, Form)

    Public Sub New(ByVal UserID As String, ByVal CompanyNumber As String, ByVal CompanyName As String, ByVal Session As String, ByVal ConnectString As String)
        CurrentFMAUser.UserID = UserID
        CurrentFMAUser.Company.Number = CompanyNumber
        CurrentFMAUser.Company.Name = CompanyName
        SessionNumber = Session
        DBconnectString = ConnectString
    End Sub

    ''' <summary>
    ''' Shows the panel in a host window of its own.
    ''' </summary>
    Public Sub EmbeddedForms_Add(ByVal Panel As Control)
        Dim frmWindow As New Form With {.Text = "Host", .ClientSize = New Size(760, 560)}
        Panel.Dock = DockStyle.Fill
        frmWindow.Controls.Add(Panel)
        mdicWindows(Panel) = frmWindow
        frmWindow.Show()
    End Sub

    ''' <summary>
    ''' Closes the host window that holds the panel.
    ''' </summary>
    Public Sub EmbeddedForms_Remove(ByVal Panel As Control)
        If mdicWindows.ContainsKey(Panel) Then
            Dim frmWindow As Form = mdicWindows(Panel)
            mdicWindows.Remove(Panel)
            frmWindow.Close()
        End If
    End Sub
End Class

Public Module HostProgram

    Public Function Main(ByVal Args() As String) As Integer
        ' A COM host is no managed program, so RENLETO runs in a domain of its own with no
        ' managed entry assembly, as it does under COM: My.Application.Info then describes
        ' RENLETO itself.
        Dim objDomain As AppDomain = AppDomain.CreateDomain("RENLETO", Nothing, AppDomain.CurrentDomain.SetupInformation)
        objDomain.SetData("Args", Args)
        objDomain.DoCallBack(AddressOf Run)
        ' Unloading the domain writes the registry values that RENLETO changed to disk.
        AppDomain.Unload(objDomain)
        Return 0
    End Function

    Private Sub Run()
        Dim Args() As String = AppDomain.CurrentDomain.GetData("Args")
        Dim objSettings = ConfigurationManager.AppSettings
        Dim objHost As New HostApp(objSettings("UserID"), objSettings("CompanyNumber"), objSettings("CompanyName"),
                                   objSettings("SessionNumber"), objSettings("DBconnectString"))
        Application.EnableVisualStyles()

        If Args.Length > 0 AndAlso Args(0) = "--public" Then
            Dim objPublic As New RENLETO.clsPublic
            objPublic.Initialise(RENLETO.clsPublic.FMA_LANGUAGES.LANG_English, objHost.CurrentFMAUser.Company.Number, objHost.DBconnectString)
            Exit Sub
        End If

        Dim objClient As New RENLETO.FMAClient_Interface
        objClient.Initialise(objHost)
        Console.WriteLine(objClient.Communicate(True, If(Args.Length > 0, Args(0), "")))
        Do While Application.OpenForms.Count > 0
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        objClient.Quit()
    End Sub

End Module
