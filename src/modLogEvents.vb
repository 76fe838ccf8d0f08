''' <summary>
''' Writes one row per call into LOGS.EVENTS by building an INSERT statement and passing it to
''' ExecuteSQL with the optional connection string. When no data text is given, the data column
''' takes the version string from LogVersion, so a caller can log just a record type. Single quotes
''' in the session, user, program and data text are doubled before they are embedded in the SQL.
''' </summary>
Module modLogEvents


    Public Enum EventsRecType
        ertLogVersion = 700
        ertFunctionStartOrEnd = 710
        ProcessStarted = 711
        ProcessFinished = 712
        LG_GENERIC_ERROR = 799
    End Enum

    Public Const NonFMASessionNumber As String = "000000"

    Public Sub AddToEventsLog(ByVal SessionNo As String, ByVal UserId As String, _
                              ByVal ProgName As String, ByVal recType As EventsRecType, _
                              Optional ByVal Data As String = "", _
                   Optional ByRef constr As String = "")
        If Len(Data) = 0 Then
            Data = LogVersion()
        End If

        'for return value of execute sql
        Dim RetVAl As String = ""
        'Create the query string
        Dim QueryStr As String
        ' Terminal, menu key, suspend level, start/end and reason always get fixed literals.
        ' recType is concatenated as its number, so ProcessStarted is stored as '711'.
        QueryStr = "INSERT INTO LOGS.EVENTS " & _
                     "( SESSION_NO,                 " & _
                     "USER_ID,                " & _
                     "PROGNAME,               " & _
                     "TERMINAL,   " & _
                     "MENU_KEY,   " & _
                     "SUSP_LEVEL, " & _
                     "START_END,  " & _
                     "REC_TYPE,           " & _
                     "REASON, " & _
                     "DATA) " & _
                     "VALUES" & _
                     "( '" & SessionNo.Trim.Replace("'", "''") & "',   " & _
                     "'" & UserId.Trim.Replace("'", "''") & "',  " & _
                     "'" & ProgName.Trim.Replace("'", "''") & "'," & _
                     "'000',      " & _
                     "'000',      " & _
                     "'0',        " & _
                     "'0',        " & _
                     "'" & recType & "',  " & _
                     "'000',  " & _
                     "'" & Data.Trim.Replace("'", "''") & "')"
        ExecuteSQL(QueryStr, RetVAl, constr)

    End Sub

    Public Function LogVersion(Optional ByRef ProcessName As String = "") As String

        Dim version As System.Version = My.Application.Info.Version
        Return My.Application.Info.AssemblyName & "-" & _
                   ProcessName & " " & _
                   CStr(version.Major) & "." & _
                   CStr(version.Minor) & "." & _
                   CStr(version.Revision)
    End Function


End Module
