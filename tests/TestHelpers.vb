Imports System.Data.Odbc
Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the host object, the local database, the program's windows and its
''' message boxes. Each test leaves the program closed.
''' </summary>
Friend Module TestHelpers

    Public Const HostDB As String = "Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=55432;Database=renleto;UID=ordat"
    Public Const OtherDB As String = "Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=55432;Database=renleto020;UID=ordat"

    Public Function NewHost(Optional ByVal Company As String = "010") As Host.HostApp
        Return New Host.HostApp("TESTUSER", Company, "Company " & Company, "000123", HostDB)
    End Function

    Public Function Scalar(ByVal SQL As String, Optional ByVal ConStr As String = HostDB) As Object
        Using Con As New OdbcConnection(ConStr)
            Con.Open()
            Return New OdbcCommand(SQL, Con).ExecuteScalar()
        End Using
    End Function

    Public Function FindControl(Of T As Control)(ByVal Root As Control, Optional ByVal Name As String = Nothing) As T
        For Each objChild As Control In Root.Controls
            If TypeOf objChild Is T AndAlso (Name Is Nothing OrElse objChild.Name = Name) Then Return objChild
            Dim objFound As T = FindControl(Of T)(objChild, Name)
            If objFound IsNot Nothing Then Return objFound
        Next
        Return Nothing
    End Function

    Public Function OpenForm(ByVal Name As String) As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = Name)
    End Function

    Public Sub Pump(Optional ByVal Times As Integer = 5)
        For i As Integer = 1 To Times
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    ''' <summary>
    ''' Clicks an item of a menu in the window's menu strip, as the user does.
    ''' </summary>
    Public Sub ClickMenu(ByVal Window As Form, ByVal Menu As String, ByVal Item As String)
        Dim objMenu As ToolStripMenuItem = FindControl(Of MenuStrip)(Window).Items.Cast(Of ToolStripMenuItem).Single(Function(m) m.Text = Menu)
        objMenu.DropDownItems.Cast(Of ToolStripItem).Single(Function(m) m.Text = Item).PerformClick()
        Pump()
    End Sub

    ''' <summary>
    ''' Closes every window and the program, as the host does when it ends, and forgets the saved
    ''' window settings unless KeepSettings.
    ''' </summary>
    Public Sub CloseAll(Optional ByVal KeepSettings As Boolean = False)
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
            objForm.Close()
        Next
        Pump()
        Dim objClient As New RENLETO.FMAClient_Interface
        objClient.Quit()
        ' A new process would start with none of the program's globals.
        gFMACApp = Nothing
        User = Nothing
        garrConnections = Nothing
        gliCompanies = New List(Of Company)
        If KeepSettings Then Exit Sub
        For Each strKey As String In {"SOFTWARE\VELMENEX Systems", "SOFTWARE\ElteFen"}
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(strKey, False)
        Next
    End Sub

    ''' <summary>
    ''' Runs Action with DBConnections.cfg holding Lines, then puts the shipped file back.
    ''' </summary>
    Public Sub WithConnections(ByVal Lines() As String, ByVal Action As Action)
        Dim strFile As String = Path.Combine(Path.GetDirectoryName(GetType(RENLETO.clsPublic).Assembly.Location), "DBConnections.cfg")
        Dim strShipped As String = File.ReadAllText(strFile)
        Try
            File.WriteAllLines(strFile, Lines)
            Action()
        Finally
            File.WriteAllText(strFile, strShipped)
        End Try
    End Sub

    ''' <summary>
    ''' Simulates a mouse click on a column header of the grid.
    ''' </summary>
    Public Sub ClickHeader(ByVal Grid As DataGridView, ByVal Col As Integer)
        Dim objArgs As New DataGridViewCellMouseEventArgs(Col, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {objArgs})
    End Sub

End Module

''' <summary>
''' Answers the program's message boxes as a user would, keeping their texts, and closes the
''' windows that CloseWhen picks once they show, so that no test waits on a modal window.
''' </summary>
Friend Class DialogWatcher
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Closed As New List(Of String)
    Private ReadOnly mobjTimer As New Timer With {.Interval = 50}
    Private ReadOnly mfnCloseWhen As Func(Of Form, Boolean)

    Public Sub New(Optional ByVal CloseWhen As Func(Of Form, Boolean) = Nothing)
        mfnCloseWhen = CloseWhen
        AddHandler mobjTimer.Tick, AddressOf Tick
        mobjTimer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If objForm.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objForm)))
                objForm.Close()
            ElseIf mfnCloseWhen IsNot Nothing AndAlso objForm.Visible AndAlso mfnCloseWhen(objForm) Then
                Closed.Add(objForm.Name)
                objForm.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjTimer.Dispose()
    End Sub
End Class
