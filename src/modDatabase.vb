Imports System.Data.Odbc

Module modDatabase

    ''' <summary>
    ''' Runs the SELECT on the connection of the company and fills the table of that name in the
    ''' DataSet, replacing its earlier rows and columns. Returns True when any row came back.
    ''' </summary>
    Public Function FillDataSet(ByRef DataSet As DataSet, ByVal SQL As String, ByVal CompanyConKey As String, ByVal TableName As String) As Boolean
        If DataSet.Tables.Contains(TableName) Then DataSet.Tables.Remove(TableName)
        Using Con As New OdbcConnection(garrConnections.Item(CompanyConKey).ConnectionString)
            Using Adapter As New OdbcDataAdapter(SQL, Con)
                Return Adapter.Fill(DataSet, TableName) > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Runs the statement on ConStr, or on the host's connection when ConStr is empty. RetVal gets
    ''' the number of rows affected, or the error's text when the statement fails.
    ''' </summary>
    Public Sub ExecuteSQL(ByVal SQL As String, ByRef RetVal As String, Optional ByRef ConStr As String = "")
        Try
            If Len(ConStr) = 0 Then ConStr = gFMACApp.DBconnectString
            Using Con As New OdbcConnection(ConStr)
                Con.Open()
                Using Cmd As New OdbcCommand(SQL, Con)
                    RetVal = CStr(Cmd.ExecuteNonQuery())
                End Using
            End Using
        Catch ex As Exception
            RetVal = ex.Message
        End Try
    End Sub

End Module
