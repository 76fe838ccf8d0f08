Option Strict Off
Option Explicit On
Module modAppPublic
    Public Structure Company

        Dim Name As String
        Dim Number As String

    End Structure


    Public gFMACApp As Object

    Public gstrFMAClientArgs As String
    Public frmMainMDI As RENLETO.frmMDI

    '-------------------------------
    'Global Application INI File Paths
    Public gstrINILocation As String

    'Global Database Connection Info
    Public gliCompanies As New List(Of Company)()

    ''' <summary>
    ''' This is set to Nothing by every InitializeCompanyAndConns call, so check it before use.
    ''' </summary>
    Public garrConnections As Dictionary(Of String, OleDbAsyncConnection)
    Public giNumAvailCompanies As Integer

    ''' <summary>
    ''' True only when the client arguments were empty.
    ''' </summary>
    Public gblnShowMDI As Boolean

    'Enquiry Only Functionality
    Public EnquiryOnlyMode As Boolean
    Public EnqEmbedded As NKEmbeddedForm.ucEmbeddedEnquiry
End Module
