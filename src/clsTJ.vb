''' <summary>
''' The legal details shown in the About box.
''' </summary>
Public Class clsTJ

    ''' <summary>
    ''' The copyright years, for example "1999-2022".
    ''' </summary>
    Public CopyrightDuration As String = ""
    Public DevelopedForClient As String = ""

End Class
