' Fills the about dialog's labels when it loads, using fixed text plus the assembly's version and
' description, and closes it when OK is clicked. All text is set once in the Load handler, so
' nothing else needs to be called first.
Option Strict Off
Option Explicit On
Friend Class frmAbout2004
    Inherits System.Windows.Forms.Form
    ' ** File:      frmAbout2004.frm
    ' **
    ' ** Module:    Valdetia Technical History Enquiry
    ' **
    ' ** Descrip:   Enquiry system


    '===============================================================================
    '=
    '= Name:    frmAbout2004_Load
    '=
    '===============================================================================
    Private Sub frmAbout2004_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Text = "About Valdetia Technical History Enquiry"

        ' Each literal & is doubled because a WinForms label treats a single & as a mnemonic
        ' prefix. The version is the four-part assembly version, such as 1.0.0.0.
        Me.lblProductNameVersion.Text = Replace("Valdetia Technical History Enquiry", "&", "&&") & ", " & "Version " & My.Application.Info.Version.ToString
        Me.lblCopyright.Text = TJ_Copyright
        ' The assembly description is escaped the same way so any ampersand in it shows as typed.
        Me.lblComments.Text = Replace(My.Application.Info.Description, "&", "&&")

        Me.lblAddress.Text = "DralaDor Systems Limited" & vbCrLf & "1 Example House, Sample Road" & vbCrLf & "Sampletown, Exampleshire  AB1 2CD" & vbCrLf & "England"
        ' The contact labels form an indexed array: 0 holds the phone number, 1 the email address
        ' and 2 the web address.
        Me.lblContactInfo(0).Text = "+44 (0) 1234 567 890"
        Me.lblContactInfo(1).Text = "info@supplier.example"
        Me.lblContactInfo(2).Text = "www.supplier.example"
        Me.lblDevelopedWith.Text = "Microsoft Visual Studio 2008 (copyright © Microsoft Corp. 2007)" _
            & vbCrLf & "ComponentOne Studio (copyright © ComponentOne, LLC 2001-2008)"

    End Sub

    '===============================================================================
    '=
    '= Name:    cmdOK_Click
    '=
    '= Purpose: Close the form
    '=
    '===============================================================================
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Closing the form ends the dialog and hands control back to the code that showed it.
        Me.Close()
    End Sub

End Class
