Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports TJCharacterTranslation
Imports System.Collections

Module modAppPublic

#Region "Enum"
#Region "Enums Currently in Use"
    Public Enum BorderStyle
        bsRaized
        bsFlat
    End Enum

    Public Enum SortOrders
        soAscending = 1
        soDescending = 2
    End Enum
#End Region
#End Region

#Region "Public Types"
    Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128)> _
        Dim szCSDVersion() As Char
    End Structure

    ' Structure for Companies
    ' populated with companies from CompanyCollection
    Public Structure Company
        Public Number As String
        Public Name As String
        Public Database As String
        Public CompanyConKey As String

        Public ConnectionIndex As Short

        ''' <summary>
        ''' CompanyConKey joins number and database name with no separator. "01" and "FIN" give
        ''' "01FIN", and so do "01F" and "IN".
        ''' </summary>
        Public Sub New(ByVal strNumber As String, _
                       ByVal strName As String, _
                       ByVal strDBName As String, _
                       ByVal shIndex As Short)

            Number = strNumber
            Name = strName
            Database = strDBName
            ConnectionIndex = shIndex
            CompanyConKey = strNumber & strDBName

        End Sub

    End Structure

    ''' <summary>
    '''     Operating system enumeration
    ''' </summary>
    Public Enum HostTypes
        HOST_UNSPECIFIED = -1
        HOST_MPEIX = 0
        HOST_HPUX = 1
        HOST_WINDOWS = 2
    End Enum
#End Region

#Region "Public Declarations"

    Public Const WS_DLGFRAME As Integer = &H400000

    Public Const WS_EX_CLIENTEDGE As Integer = &H200
    Public Const WS_EX_MDICHILD As Integer = &H40
    Public Const WS_CHILD As Integer = &H40000000

    ''' <summary>
    ''' These are the GetWindowLong and SetWindowLong indexes for the normal and the extended window
    ''' style.
    ''' </summary>
    Public Const GWL_STYLE As Short = (-16)
    Public Const GWL_EXSTYLE As Short = (-20)

    Private Const VER_PLATFORM_WIN32_WINDOWS As Short = 1
    Private Const VER_PLATFORM_WIN32_NT As Short = 2

    Public Enum BorderStyles
        BDRSTYLE_RaisedLikeAButton = 1
        BDRSTYLE_SunkLikeAPictureBox = 1001
    End Enum

   Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
   Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
   Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    Public Const HWND_NOTOPMOST As Short = (-2)
    Public Const HWND_TOP As Short = (0)
    Public Const HWND_TOPMOST As Short = (-1)

    'constants used with above SetWindowPos API
    Public Const SWP_FRAMECHANGED = &H20 ' The frame changed: send WM_NCCALCSIZE
    Public Const SWP_DRAWFRAME = SWP_FRAMECHANGED
    Public Const SWP_HIDEWINDOW = &H80 ' Hides the window.
    Public Const SWP_NOACTIVATE = &H10 '  Does not activate the window.  If this flag is not set, the window is activated And moved to the top of either the Then topmost Or non-topmost group (depending on the appearance of the window).
    Public Const SWP_NOCOPYBITS = &H100 ' Discards the entire contents of the client area.  If this flag Is Not specified, the valid contents of the client area are saved And copied back into the client area after the window Is sized Or positioned.
    Public Const SWP_NOMOVE = &H2 '  Retains the current position (ignores the x And y parameters).
    Public Const SWP_NOOWNERZORDER = &H200 ' Does Not change the owner window's position in the Z order.
    Public Const SWP_NOREDRAW = &H8 ' Does Not redraw changes.  If this flag Is set, no repainting Of any Type will occur.  This applies to the client area, the nonclient area (including the title bar And scroll bars), And any part of the parent window uncovered as a result Of the window being moved.  When this flag Is set, the application must explicitly invalidate Or redraw any parts of the window And parent window that need redrawing.
    Public Const SWP_NOREPOSITION = SWP_NOOWNERZORDER
    Public Const SWP_NOSIZE = &H1 ' Retains the current size (ignores the cx And cy parameters).
    Public Const SWP_NOZORDER = &H4 '  Retains the current Z order (ignores the hWndInsertAfter parameter).
    Public Const SWP_SHOWWINDOW = &H40 ' Displays the window.

    Public gTJ As New clsTJ

#End Region

    Public Const regKey As String = "HKEY_CURRENT_USER\SOFTWARE\TJ Systems\Valdetia Technical History v2"

    ' Current User Details Object
    Public User As clsNKUser

    '-------------------------------
    'Global Application INI File Paths
    Public gstrINILocation As String

    ' Global Database Connection
    '  -- DO NOT USE THIS
    ''' <summary>
    ''' This is set to Nothing by every InitializeCompanyAndConns call, so check it before use.
    ''' </summary>
    Public garrConnections As New Generic.Dictionary(Of String, OleDbAsyncConnection)

    ' Collection containing companies currently being used
    Public gliCompanies As New Generic.List(Of Company)

    ' Number of companies available to the user
    Public giNumAvailCompanies As Short

    ' Global event log name
    Public Const gstrEventLogProgName As String = "RENLETO"

    ' Variable to allow enquiry to display in MDI form
    ' modified by VB.NET to conform with standards
    ''' <summary>
    ''' True only when the client arguments were empty.
    ''' </summary>
    Public gblnShowMDI As Boolean

    Public gstrFMAClientArgs As String

    Public frmMainMDI As frmMDI
    Public frmSplash As TJSplash2008
    Public EnquiryOnlyMode As Boolean

    ' Variable to allow enquiry for Transaction Documents
    Public EnqEmbedded As ucEmbeddedEnquiry
    Public Enq As frmTransEnqMDI
    Public objEnq As ctlEnquiry

    ' Test FMA Object
    Public gFMACApp As Object

    'This function checks the Enquiry Only mode against the open MDI form
    Sub CheckEnquiryMode()

        'check if form is open
        If Not (Application.OpenForms("frmMDI")) Is Nothing And EnquiryOnlyMode Then
            ' An open MDI form takes over. The enquiry then shows inside it and enquiry-only mode
            ' is cleared.
            gblnShowMDI = True
            EnquiryOnlyMode = False
        End If


    End Sub
    ' This sub draws a border around the panel
    Public Sub SetPanelBorder(ByVal Panel As Panel, _
            Optional ByVal Style As BorderStyle = BorderStyle.bsRaized)

        ' The border is drawn once on a Graphics from CreateGraphics, so it is lost whenever the
        ' panel repaints and has to be drawn again after that.
        Dim PanelGraph As System.Drawing.Graphics = Panel.CreateGraphics()

        Dim PanelRect As Rectangle = Panel.ClientRectangle

        ' Set Border Linepoints
        Dim pTLO As Point = New Point(PanelRect.Left, PanelRect.Top) ' LO = Left Outer
        Dim pTLI As Point = New Point(PanelRect.Left + 1, PanelRect.Top + 1) ' LI = Left Inner
        ' ClientRectangle.Right and Bottom lie one pixel past the last column and row. This is why
        ' outer lines use -1 and inner lines use -2.
        Dim pTRO As Point = New Point(PanelRect.Right - 1, PanelRect.Top)
        Dim pTRI As Point = New Point(PanelRect.Right - 2, PanelRect.Top + 1)
        Dim pBLO As Point = New Point(PanelRect.Left, PanelRect.Bottom - 1)
        Dim pBLI As Point = New Point(PanelRect.Left + 1, PanelRect.Bottom - 2)
        Dim pBRO As Point = New Point(PanelRect.Right - 1, PanelRect.Bottom - 1)
        Dim pBRI As Point = New Point(PanelRect.Right - 2, PanelRect.Bottom - 2)

        'Set Drawing Pens in Desired Style
        Dim penW As Pen = New Pen(Color.LightGray)
        Dim penD As Pen = New Pen(Color.White)

        Dim penO As Pen
        Dim penI As Pen

        ' Raised style gives the right and bottom edges gray and black against light top and left
        ' edges. Flat style uses white and light gray instead.
        Select Case Style
            Case BorderStyle.bsRaized
                penO = New Pen(Color.Gray)
                penI = New Pen(Color.Black)
            Case BorderStyle.bsFlat
                penO = New Pen(Color.White)
                penI = New Pen(Color.LightGray)
        End Select

        'Set Pens Width
        penW.Width = 1
        penO.Width = 1
        penD.Width = 1
        penI.Width = 1

        'Top
        PanelGraph.DrawLine(penW, pTLO, pTRO)
        PanelGraph.DrawLine(penD, pTLI, pTRI)

        'Left
        PanelGraph.DrawLine(penW, pTLO, pBLO)
        PanelGraph.DrawLine(penD, pTLI, pBLI)

        'Right
        PanelGraph.DrawLine(penI, pTRO, pBRO)
        PanelGraph.DrawLine(penO, pTRI, pBRI)

        'Bottom
        PanelGraph.DrawLine(penI, pBLO, pBRO)
        PanelGraph.DrawLine(penO, pBLI, pBRI)

        PanelGraph.Dispose()
        penW.Dispose()
        penD.Dispose()
        penO.Dispose()
        penI.Dispose()
    End Sub

    Public Sub MDIChildPosition(ByRef MDIChild As Form)

        Dim intCount As Short
        Dim frmNewLeft, frmNewTop As Integer
        Dim blnFormHere As Boolean

        ' If the only forms showing are the MDI form
        ' and the MDI child
        If System.Windows.Forms.Application.OpenForms.Count = 2 Then
            ' A count of 2 means only the MDI form and this child are open, so the child goes to
            ' the top left.
            MDIChild.SetBounds(0, 0, 0, 0, System.Windows.Forms.BoundsSpecified.Location)
            Exit Sub
        End If

        ' Walks back from the second-to-last open form down to index 1, skipping index 0 and the
        ' last form. The first visible form in normal state sets the cascade position.
        For intCount = System.Windows.Forms.Application.OpenForms.Count - 2 To 1 Step -1

            If System.Windows.Forms.Application.OpenForms(intCount).Visible And _
               System.Windows.Forms.Application.OpenForms(intCount).WindowState = System.Windows.Forms.FormWindowState.Normal Then
                ' If any form(s) are maximised then make Enquiry top left
                frmNewLeft = System.Windows.Forms.Application.OpenForms(intCount).Left + _
                        System.Windows.Forms.Application.OpenForms(intCount).Height - _
                        System.Windows.Forms.Application.OpenForms(intCount).ClientRectangle.Height
                ' The step is that form's outer height minus its client height, i.e. title bar and
                ' borders. It is used for both x and y, so the child steps down diagonally.
                frmNewTop = System.Windows.Forms.Application.OpenForms(intCount).Top + _
                        System.Windows.Forms.Application.OpenForms(intCount).Height - _
                        System.Windows.Forms.Application.OpenForms(intCount).ClientRectangle.Height

                ' Needs an open form named frmMDI. A position that would push the child past its
                ' client area falls back to 0 on that axis.
                If (frmNewLeft + MDIChild.Width) > System.Windows.Forms.Application.OpenForms("frmMDI").ClientRectangle.Width Then
                    frmNewLeft = 0
                End If
                If (frmNewTop + MDIChild.Height) > System.Windows.Forms.Application.OpenForms("frmMDI").ClientRectangle.Height Then
                    frmNewTop = 0
                End If
                MDIChild.SetBounds(frmNewLeft, frmNewTop, 0, 0, System.Windows.Forms.BoundsSpecified.Location)
                blnFormHere = True
                Exit For
            End If
        Next

        If Not blnFormHere Then
            MDIChild.SetBounds(0, 0, 0, 0, System.Windows.Forms.BoundsSpecified.Location)
        End If

    End Sub

    ''' <summary>
    ''' Accept Date as string CCYYMMDD
    ''' Output locale based short date
    ''' </summary>
    ''' <param name="InDate">CCYYMMDD string</param>
    ''' <returns>Locale date</returns>
    ''' <remarks></remarks>
    Public Function ConvertDate(ByVal InDate As String) As Object

        Dim datDate As Date

        ' Characters 1-4 are the year, 5-6 the month and 7-8 the day. Non-digits or a short string
        ' make CInt throw. DateSerial rolls an out-of-range month or day forward, e.g. month 13
        ' becomes January of the next year.
        datDate = DateSerial(CInt(Mid(InDate, 1, 4)), _
                            CInt(Mid(InDate, 5, 2)), _
                            CInt(Mid(InDate, 7, 2)))

        ' "ddddd" is the VB6 short-date format, so the text follows the user's regional settings.
        ConvertDate = VB6.Format(datDate, "ddddd")

    End Function

   Public Sub AddAvailableCompany(ByRef Number As String, ByRef Name As String, ByVal Database As String, ByVal Index As Short)
      ' Subroutine will add an item to the company collection using the company number and the company name as parameters
      Try
         ' The company is listed before the host check, so every available company is kept in
         ' gliCompanies whether or not it opens the enquiry.
         gliCompanies.Add(New Company(Number, Name, Database, Index))

         ' Only the company whose number the host passed in opens an enquiry. In enquiry-only mode
         ' this is the embedded control, otherwise the MDI enquiry form.
         If GetFMAInfo(FMAInfoTypeEnum.FMAInfo_CompanyNumber) = Number Then
            If (EnquiryOnlyMode) Then
               EnqEmbedded = New ucEmbeddedEnquiry
               objEnq = EnqEmbedded.CtlEnquiry
            Else
               Enq = New frmTransEnqMDI
               objEnq = Enq.CtlEnquiry
            End If

            With objEnq

               'Call the subroutine that loads the enquiry UI
               .Load_Enquiry()

               'populate Company Combo
               .cboCompany.SelectedValue = New Company(Number, Name, Database, Index)

               'disable it
               EnableControl(.cboCompany, False, True)


               ' if launched from FMA, check if document type is supplied
               Dim VoucherGroup As String = GetFMAInfo(FMAInfoTypeEnum.FMAInfo_VoucherGroup)


               ' A non-zero length counts as True. The voucher number is only used when a voucher
               ' group was supplied. With both present, the search runs at once and the search
               ' controls are locked.
               If Len(VoucherGroup) Then
                  'check if transaction type has value
                  .txtTransactionGrp.Text = VoucherGroup

                  'disable it
                  EnableControl(.txtTransactionGrp, False, True)

                  'check if transaction number is supplied
                  Dim VoucherNumber As String = GetFMAInfo(FMAInfoTypeEnum.FMAInfo_VoucherNumber)

                  'search if there is value in the txtSupplier
                  If Len(VoucherNumber) Then

                     .txtTransactionNo.Text = VoucherNumber

                     ' open in EnquiryOnlyMode
                     .SetEnquiryOnlyMode = True

                     'search and display transaction details
                     .SearchNow()

                     ' disable finding button etc...
                     .cmdFindNow.Enabled = False
                     .cmdNewSearch.Enabled = False
                     .fgSearchResults.Focus()

                     'disable it
                     EnableControl(.txtTransactionNo, False, True)

                  End If

               End If

            End With

         Else
            ' For every other company, "number - name" is added to cboCompany2 on each open
            ' frmTransEnqMDI. That form must hold a control named ctlEnquiry containing
            ' cboCompany2, otherwise the error is caught below.
            For iLoop As Short = 0 To (System.Windows.Forms.Application.OpenForms.Count - 1)
               If System.Windows.Forms.Application.OpenForms(iLoop).Name = "frmTransEnqMDI" Then
                  CType(System.Windows.Forms.Application.OpenForms(iLoop).Controls("ctlEnquiry").Controls("cboCompany2"), System.Windows.Forms.ComboBox).Items.Add(Number + " - " + Name)
               End If
            Next
         End If

      Catch ex As Exception
         ' {0} is a line feed, so each pair gives a blank line. {2} is only added when an inner
         ' exception exists.
         Dim strMsg As String = "Failed to add the company because: {0}{0}{1}"
         If ex.InnerException IsNot Nothing Then
            strMsg += "{0}{0}The inner exception is: {0}{0}{2}"
         End If

         MsgBox(String.Format(strMsg, vbLf, ex.Message, ex.InnerException))
      End Try

   End Sub

    ''' <summary>
    ''' Adds each company of an opened connection to the company collection. Returns True when
    ''' at least one company was added.
    ''' </summary>
    Public Function AddAvailableCompany(ByVal Connection As OleDbAsyncConnection) As Boolean
        Dim intAdded As Integer
        ' Connections open on their own threads, so one company is added at a time.
        SyncLock gliCompanies
            For Each strNumber As String In Connection.AssociatedCompanies
                AddAvailableCompany(strNumber, Connection.Name, Connection.CompanyDatabase, Connection.Index)
                giNumAvailCompanies += 1
                intAdded += 1
            Next
        End SyncLock
        Return intAdded > 0
    End Function

    ''' <summary>
    ''' "" for Nothing and DBNull, the text of the value otherwise.
    ''' </summary>
    Public Function CNullStr(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        Return CStr(Value)
    End Function

    ''' <summary>
    ''' The symbol of an ISO currency code, e.g. "£" for "GBP"; "" for a code no region uses,
    ''' such as "0" for the home currency.
    ''' </summary>
    Public Function CurrSymbol(ByVal CurrencyCode As String, ByVal CompanyKey As String, ByVal Company As Company) As String
        For Each objCulture As Globalization.CultureInfo In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures)
            Try
                Dim objRegion As New Globalization.RegionInfo(objCulture.Name)
                If objRegion.ISOCurrencySymbol = CurrencyCode Then Return objRegion.CurrencySymbol
            Catch ex As ArgumentException
                ' A culture with no region of its own has no currency.
            End Try
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The copyright line of the About box, with the years in gTJ.
    ''' </summary>
    Public Function TJ_Copyright() As String
        If Len(gTJ.CopyrightDuration) = 0 Then Return My.Application.Info.Copyright
        Return "Copyright (c) " & My.Application.Info.CompanyName & " " & gTJ.CopyrightDuration
    End Function

    Public Sub ChangeBorder(ByVal hwnd As Integer, ByVal Style As BorderStyles)

      Dim StyleBits As Integer
      ' &H3E8 is 1000. Styles above it (SunkLikeAPictureBox, 1001) change the extended style and
      ' the others the normal style, so the bits read here match the set written back below.
      If Style > &H3E8 Then
         StyleBits = GetWindowLong(hwnd, GWL_EXSTYLE)
      Else
         StyleBits = GetWindowLong(hwnd, GWL_STYLE)
      End If

      Select Case Style
         Case BorderStyles.BDRSTYLE_RaisedLikeAButton
            SetWindowLong(hwnd, GWL_STYLE, StyleBits Or WS_DLGFRAME)
         Case BorderStyles.BDRSTYLE_SunkLikeAPictureBox
            SetWindowLong(hwnd, GWL_EXSTYLE, StyleBits Or WS_EX_CLIENTEDGE)
      End Select

      ' SWP_FRAMECHANGED makes Windows recalculate and redraw the frame for the new style. NOSIZE,
      ' NOMOVE and NOACTIVATE leave size, position and focus as they are. The flags are distinct
      ' bits, so adding them equals Or-ing them.
      SetWindowPos(hwnd, HWND_TOP, 0, 0, 0, 0, SWP_DRAWFRAME + SWP_NOSIZE + SWP_NOMOVE + SWP_NOACTIVATE)

   End Sub

    Public Sub EnableControl(ByRef Control As Windows.Forms.Control, _
                        ByVal EnableState As Boolean, _
                        Optional ByRef ForceDisable As Boolean = False)

        'when EnableState set to true, set to Textbox to Normal Props
        Dim BackColor As Integer
        Dim ForeColor As Integer
        ' A disabled control gets the Control back colour. ForceDisable also greys its text.
        If EnableState = False Then
            BackColor = ColorTranslator.ToOle(SystemColors.Control)
            If ForceDisable = False Then
                ForeColor = ColorTranslator.ToOle(SystemColors.ControlText)
            Else
                ForeColor = ColorTranslator.ToOle(SystemColors.GrayText)
            End If
        Else
            BackColor = ColorTranslator.ToOle(SystemColors.Window)
            ForeColor = ColorTranslator.ToOle(SystemColors.WindowText)
        End If

        With Control
            If TypeOf Control Is TextBox Then
                .BackColor = ColorTranslator.FromOle(BackColor)
                .ForeColor = ColorTranslator.FromOle(ForeColor)

                .Enabled = EnableState

            ElseIf TypeOf Control Is ComboBox Or TypeOf Control Is ListView Then
                ' ComboBox and ListView take both the colours and the enable state. Other controls
                ' only take the enable state.
                .BackColor = ColorTranslator.FromOle(BackColor)
                .ForeColor = ColorTranslator.FromOle(ForeColor)
                .Enabled = EnableState

            Else
                .Enabled = EnableState

            End If
        End With
    End Sub

    Public Function ValidChar(ByVal CharAscii As Short, _
                        Optional ByRef AllowLetter As Boolean = True, _
                        Optional ByRef AllowNumber As Boolean = True, _
                        Optional ByVal AllowSpace As Boolean = True, _
                        Optional ByVal AllowBackspace As Boolean = True, _
                        Optional ByVal UpshiftLetters As Boolean = False, _
                        Optional ByVal ErrorBeep As Boolean = True) As Short

        ' Check Backspace
        Select Case CharAscii
            ' Each case value is And-ed with its flag. True (-1) leaves the code unchanged. False
            ' (0) turns a single code into 0 and a range into an empty one, so that character
            ' falls to Case Else.
            Case 8 And AllowBackspace ' Backspace
                ' Allowed
            Case &H20 And AllowSpace ' Space
                ' Allowed
            Case &H30 To &H39 And AllowNumber ' 0 to 9 and number allowed
                ' Allowed
            Case &H41 To &H5A And AllowLetter ' Uppercase Letter and Letters allowed
                ' Allowed
            Case &H61 To &H7A And AllowLetter ' Lowercase Letter and Letters allowed
                If UpshiftLetters Then
                    ' Lowercase and uppercase ASCII letters differ by 32, e.g. 97 ("a") becomes 65
                    ' ("A").
                    CharAscii -= 32 '&H20 'Upshift the letter
                End If
            Case Else
                ' A return value of 0 marks the character as rejected.
                CharAscii = 0 ' Character not allowed; reject
                If ErrorBeep Then
                    Beep()
                End If
        End Select

        Return CharAscii

    End Function

End Module
