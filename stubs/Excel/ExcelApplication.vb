' Stand-in for Excel's Application object (ProgId "Excel.Application"), reached by CreateObject.
' Excel is a host program and there is no COM here, so this keeps the workbooks, sheets and cells
' it is given, reads the tab-separated files it is asked to open, and, when made Visible, writes
' the active sheet as tab-separated text (what the user would see) into the folder that the
' setting RENLETO_EXCEL_DIR names (default: renleto-excel under the temporary folder).
Imports System.Runtime.InteropServices

<ProgId("Excel.Application")>
Public Class ExcelApplication

    Public ReadOnly Property Workbooks As New Workbooks(Me)
    Public ReadOnly Property ActiveWindow As New Window
    Public Property ActiveWorkbook As Workbook
    Public Property WindowState As Integer = &HFFFFEFD1
    Public Property UserControl As Boolean

    Public ReadOnly Property Version As String
        Get
            ' A fixed value in this stub; Excel reports the version installed.
            Return "16.0"
        End Get
    End Property

    Private mblnVisible As Boolean
    Public Property Visible As Boolean
        Get
            Return mblnVisible
        End Get
        Set(ByVal value As Boolean)
            mblnVisible = value
            If value AndAlso ActiveWorkbook IsNot Nothing Then ActiveWorkbook.ActiveSheet.Save()
        End Set
    End Property

    Public Sub Quit()
        Workbooks.Items.Clear()
        ActiveWorkbook = Nothing
    End Sub

End Class

Public Class Window
    Public Property DisplayGridlines As Boolean
End Class

''' <summary>
''' A collection numbered from 1, as Excel's are.
''' </summary>
Public Class ExcelCollection(Of T)
    Friend ReadOnly Items As New List(Of T)

    Default Public ReadOnly Property Item(ByVal Index As Integer) As T
        Get
            Return Items(Index - 1)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property
End Class

Public Class Workbooks
    Inherits ExcelCollection(Of Workbook)
    Private ReadOnly mobjExcel As ExcelApplication

    Friend Sub New(ByVal Excel As ExcelApplication)
        mobjExcel = Excel
    End Sub

    Public Function Add() As Workbook
        Dim objBook As New Workbook(mobjExcel)
        objBook.Sheets.Add(New Worksheet(objBook, "Sheet1"))
        Return objBook
    End Function

    ''' <summary>
    ''' Opens a tab-separated text file as a workbook of one sheet.
    ''' </summary>
    Public Function Open(ByVal Filename As String, Optional ByVal AddToMru As Boolean = False) As Workbook
        Dim objBook As New Workbook(mobjExcel)
        Dim objSheet As New Worksheet(objBook, Path.GetFileNameWithoutExtension(Filename))
        Dim strLines() As String = File.ReadAllLines(Filename)
        For intRow As Integer = 0 To strLines.Length - 1
            Dim strFields() As String = strLines(intRow).Split(ControlChars.Tab)
            For intCol As Integer = 0 To strFields.Length - 1
                If strFields(intCol).Length > 0 Then objSheet.Cells(intRow + 1, intCol + 1).Value = strFields(intCol)
            Next
        Next
        objBook.Sheets.Add(objSheet)
        Return objBook
    End Function
End Class

Public Class Workbook
    Private ReadOnly mobjExcel As ExcelApplication
    Public ReadOnly Property Sheets As New Sheets

    Friend Sub New(ByVal Excel As ExcelApplication)
        mobjExcel = Excel
        Excel.Workbooks.Items.Add(Me)
        Excel.ActiveWorkbook = Me
    End Sub

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return Sheets
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As Worksheet
        Get
            Return If(Sheets.ActiveSheet, Sheets(1))
        End Get
    End Property

    Friend ReadOnly Property Application As ExcelApplication
        Get
            Return mobjExcel
        End Get
    End Property

    ''' <summary>
    ''' SaveChanges is ignored and nothing is written; Excel saves the workbook first when it is
    ''' True.
    ''' </summary>
    Public Sub Close(Optional ByVal SaveChanges As Boolean = False)
        mobjExcel.Workbooks.Items.Remove(Me)
        If mobjExcel.ActiveWorkbook Is Me Then mobjExcel.ActiveWorkbook = If(mobjExcel.Workbooks.Count > 0, mobjExcel.Workbooks(mobjExcel.Workbooks.Count), Nothing)
    End Sub
End Class

Public Class Sheets
    Inherits ExcelCollection(Of Worksheet)
    Friend ActiveSheet As Worksheet

    Friend Sub Add(ByVal Sheet As Worksheet)
        Items.Add(Sheet)
    End Sub
End Class

Public Class Worksheet
    Private mobjBook As Workbook
    Private ReadOnly mdicCells As New Dictionary(Of String, Range)
    Public Property Name As String

    Friend Sub New(ByVal Book As Workbook, ByVal SheetName As String)
        mobjBook = Book
        Name = SheetName
    End Sub

    Public Function Cells(ByVal Row As Integer, ByVal Column As Integer) As Range
        Dim strKey As String = Row & "," & Column
        If Not mdicCells.ContainsKey(strKey) Then mdicCells.Add(strKey, New Range(Row, Column, Row, Column))
        Return mdicCells(strKey)
    End Function

    Public Function Range(ByVal Cell1 As Range, ByVal Cell2 As Range) As Range
        ' The new Range is not kept among the sheet's cells, so a Value set on it reaches no cell
        ' and is not saved; in Excel, setting a range's Value writes every cell in it.
        Return New Range(Cell1.Row, Cell1.Column, Cell2.Row, Cell2.Column)
    End Function

    ''' <summary>
    ''' With no destination, the copy goes into a new workbook, which becomes the active one.
    ''' </summary>
    Public Sub Copy()
        Dim objBook As New Workbook(mobjBook.Application)
        Dim objSheet As New Worksheet(objBook, Name)
        For Each objCell As Range In mdicCells.Values
            objSheet.Cells(objCell.Row, objCell.Column).Value = objCell.Value
        Next
        objBook.Sheets.Add(objSheet)
    End Sub

    Public Sub Move(ByVal After As Worksheet)
        mobjBook.Sheets.Items.Remove(Me)
        mobjBook = After.mobjBook
        mobjBook.Sheets.Items.Insert(mobjBook.Sheets.Items.IndexOf(After) + 1, Me)
    End Sub

    Public Sub Activate()
        mobjBook.Sheets.ActiveSheet = Me
    End Sub

    ''' <summary>
    ''' Writes the sheet's cells as tab-separated text, a line a row.
    ''' </summary>
    Friend Sub Save()
        Dim intRows, intCols As Integer
        For Each objCell As Range In mdicCells.Values
            If objCell.Value IsNot Nothing Then
                intRows = Math.Max(intRows, objCell.Row)
                intCols = Math.Max(intCols, objCell.Column)
            End If
        Next
        Dim liLines As New List(Of String)
        For intRow As Integer = 1 To intRows
            Dim strFields(intCols - 1) As String
            For intCol As Integer = 1 To intCols
                Dim strKey As String = intRow & "," & intCol
                If mdicCells.ContainsKey(strKey) Then strFields(intCol - 1) = CStr(mdicCells(strKey).Value)
            Next
            liLines.Add(String.Join(ControlChars.Tab, strFields))
        Next
        Dim strFolder As String = Environment.GetEnvironmentVariable("RENLETO_EXCEL_DIR")
        If String.IsNullOrEmpty(strFolder) Then strFolder = Path.Combine(Path.GetTempPath(), "renleto-excel")
        Directory.CreateDirectory(strFolder)
        File.WriteAllLines(Path.Combine(strFolder, Date.Now.ToString("yyyyMMdd-HHmmss-fff") & ".tsv"), liLines)
    End Sub
End Class

Public Class Range
    Friend ReadOnly Row, Column, Row2, Column2 As Integer
    Public Property Value As Object
    ''' <summary>
    ''' HorizontalAlignment and Borders only keep what is set and are never written out; in Excel
    ''' they format the cells.
    ''' </summary>
    Public Property HorizontalAlignment As Integer
    Private ReadOnly mdicBorders As New Dictionary(Of Integer, Border)

    Friend Sub New(ByVal FirstRow As Integer, ByVal FirstColumn As Integer, ByVal LastRow As Integer, ByVal LastColumn As Integer)
        Row = FirstRow : Column = FirstColumn : Row2 = LastRow : Column2 = LastColumn
    End Sub

    Public ReadOnly Property Borders(ByVal Index As Integer) As Border
        Get
            If Not mdicBorders.ContainsKey(Index) Then mdicBorders.Add(Index, New Border)
            Return mdicBorders(Index)
        End Get
    End Property
End Class

Public Class Border
    Public Property LineStyle As Integer
    Public Property Weight As Integer
End Class
