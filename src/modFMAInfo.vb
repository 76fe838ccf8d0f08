Option Strict Off
Option Explicit On
Module modFMAInfo
    'Constants used to decode the Program Context Area on OLE2
    '     see: Developer APIs - Program Context
    Public Enum FMAInfoTypeEnum
        FMAInfo_CompanyNumber = 1
        FMAInfo_AccountNumber = 2
        FMAInfo_VoucherGroup = 3
        FMAInfo_VoucherNumber = 4
    End Enum

    'Helper structure for GetProgInfo function
    'Holds the data used to decode the Program Context
    Private Structure TJR1PROGINFO
        Dim InfoType As FMAInfoTypeEnum
        Dim Length As Integer
        Dim Position As Integer
    End Structure

    Private mstrCacheFMAInfo As String

    Public Function GetFMAInfo(ByVal FMAInfoTypeToGet As FMAInfoTypeEnum) As String

        ' Fixed-width layout: company 3, account 7, voucher group 2, voucher number 6, at
        ' positions 1, 4, 11 and 13. For example, "0011234567AB123456" gives company "001" and
        ' voucher group "AB".
        Dim tjProgInfo(3) As TJR1PROGINFO
        Dim intIndex As Short
        Dim strFMAInfo As String

        tjProgInfo(0).InfoType = FMAInfoTypeEnum.FMAInfo_CompanyNumber
        tjProgInfo(0).Length = 3
        tjProgInfo(1).InfoType = FMAInfoTypeEnum.FMAInfo_AccountNumber
        tjProgInfo(1).Length = 7
        tjProgInfo(2).InfoType = FMAInfoTypeEnum.FMAInfo_VoucherGroup
        tjProgInfo(2).Length = 2
        tjProgInfo(3).InfoType = FMAInfoTypeEnum.FMAInfo_VoucherNumber
        tjProgInfo(3).Length = 6

        If Len(gstrFMAClientArgs) > 0 Then
            strFMAInfo = gstrFMAClientArgs
        Else
            strFMAInfo = ""
        End If

        mstrCacheFMAInfo = strFMAInfo

        For intIndex = LBound(tjProgInfo, 1) To UBound(tjProgInfo, 1)
            With tjProgInfo(intIndex)
                If intIndex <> LBound(tjProgInfo, 1) Then
                    ' Each position is derived from the previous entry, so the entries must stay
                    ' in layout order.
                    .Position = (tjProgInfo(intIndex - 1).Length + tjProgInfo(intIndex - 1).Position)
                Else
                    .Position = 1
                End If

                If .InfoType = FMAInfoTypeToGet Then
                    ' Arguments shorter than the field give a short or empty result.
                    GetFMAInfo = Mid(mstrCacheFMAInfo, .Position, .Length)
                    Exit For
                End If
            End With
        Next intIndex
    End Function

    Public Function GetCommandLineSetting(ByVal Setting As String, _
                            Optional ByVal strDefault As String = "") As String
        Dim lngLocation As Long
        Dim strCommand As String
        Dim strSetting As String

        ' The trailing space means a setting must be followed by a space. Without it, "X" would
        ' match inside "XY", and a setting at the very end of the line is not found.
        strSetting = Trim(Setting) & " "

        ' A blank setting returns Nothing, not the default.
        If Len(strSetting) = 1 Then Exit Function

        ' Value returned if not pre-defined in command line
        GetCommandLineSetting = strDefault

        ' Is the setting present?
        lngLocation = InStr(1, Command(), strSetting, CompareMethod.Text)
        If lngLocation > 0 Then
            ' Setting found on command line

            ' Get the command line into a variable and trim leading string
            strCommand = Trim(Mid(Command(), lngLocation + Len(strSetting)))

            ' Get to end of token
            lngLocation = InStr(strCommand, " ")
            If lngLocation = 0 Then
                lngLocation = Len(strCommand) + 1
            End If
            ' The value is the next space-delimited token.
            GetCommandLineSetting = Left(strCommand, lngLocation - 1)
        End If
    End Function
End Module
