''' <summary>
''' Exports data to Excel through late-bound COM automation. SendFlexGridToExcel writes a title
''' block and the grid's displayed text to a temporary tab-separated file, then hands it to
''' SendReportToExcel. That routine opens the file in a fresh Excel instance, copies the first sheet
''' into a new workbook and deletes the file, after which the grid area is aligned and given thin
''' inside borders. Instances come from GetNewExcelObject, which falls back through version-specific
''' ProgIDs. The module field mintExcelAvailable caches the probe result: 0 means not yet probed, -1
''' means unavailable, and a positive value is the major version.
''' </summary>
Module modExcel

  'Constants
  Private mintExcelAvailable As Integer
  ''' <summary>
  ''' Excel enumeration values kept as plain integers, because Excel is reached only through
  ''' late-bound Object calls.
  ''' </summary>
  Private Const xlMaximized As Integer = &HFFFFEFD7
  Private Const xlNormal As Integer = &HFFFFEFD1
  Private Const xlContinuous As Integer = &H1
  Private Const xlThin As Integer = &H2
  Private Const xlHAlignCenter As Integer = &HFFFFEFF4
  Private Const xlHAlignLeft As Integer = &HFFFFEFDD
  Private Const xlHAlignRight As Integer = &HFFFFEFC8
  Private Const xlInsideVertical As Integer = &HB
  Private Const xlInsideHorizontal As Integer = &HC
  Private Const xlDown As Integer = &HFFFFEFE7
  'Subs
  Private Sub ShowExcelWindow(ByRef objExcel As Object)
    ' A maximized window is switched to normal and back before being shown; other window states
    ' are left alone.
    If objExcel.WindowState = xlMaximized Then
      objExcel.WindowState = xlNormal
      objExcel.WindowState = xlMaximized
    End If
    objExcel.Visible = True
    ' UserControl hands the instance to the user instead of leaving it under automation control.
    objExcel.UserControl = True
  End Sub
  'Functions
  Private Function FGAlignToExcelAlign(ByVal FGAlign As C1.Win.C1FlexGrid.TextAlignEnum) As Integer
    Select Case FGAlign
      Case C1.Win.C1FlexGrid.TextAlignEnum.CenterTop, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
        FGAlignToExcelAlign = xlHAlignCenter
      Case C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
        FGAlignToExcelAlign = xlHAlignLeft
      Case C1.Win.C1FlexGrid.TextAlignEnum.RightTop, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        FGAlignToExcelAlign = xlHAlignRight
    End Select
  End Function

  Public Sub SendReportToExcel(ByRef DiskFileName As String, Optional ByVal ShowExcel As Boolean = True, Optional ByRef ExcelApp As Object = Nothing)
    Dim objExcel As Object = New Object
    On Error Resume Next
    ' Under On Error Resume Next, a failed creation leaves objExcel as Nothing, which leads to the
    ' message box.
    objExcel = GetNewExcelObject
    If objExcel Is Nothing Then
      MsgBox("Unable to open Excel.", MsgBoxStyle.Exclamation, My.Application.Info.Title)
    Else
      Dim intSheet As Short
      'Open the file
      Dim objBook = objExcel.Workbooks.Open(Filename:=DiskFileName, AddToMru:=False)
      If intSheet = 0 Then objExcel.ActiveWindow.DisplayGridlines = True
      ' Copy with no destination puts the sheet in a new active workbook, so the source can be
      ' closed unsaved and its file deleted.
      objBook.Worksheets(1).Copy()
      objBook.Close(False)
      If intSheet > 0 Then
        objExcel.ActiveWorkbook.Sheets(1).Move(After:=objExcel.Workbooks(1).Sheets(objExcel.Workbooks(1).Sheets.Count))
        objExcel.Workbooks(1).Sheets(intSheet + 1).Name = "Sheet" & objExcel.Workbooks(1).Sheets.Count
      End If
      objExcel.ActiveWorkbook.Sheets(1).Activate()
      If ShowExcel Then ShowExcelWindow(objExcel)
      ' ExcelApp is set only when Excel started; otherwise it keeps whatever the caller passed in.
      ExcelApp = objExcel
      Kill(DiskFileName)
    End If
  End Sub

  ''' <summary>
  ''' Sends the title block and the grid, its header captions first and then each row as the grid
  ''' shows it, to a new Excel sheet. Hidden columns go only when IncludeHiddenColumns is set.
  ''' </summary>
  Public Sub SendFlexGridToExcel(ByVal Grid As C1.Win.C1FlexGrid.C1FlexGrid, ByRef Title(,) As String, Optional ByVal ShowExcel As Boolean = True, Optional ByVal IncludeHiddenColumns As Boolean = False)
    Dim objExcel As Object = Nothing
    Dim liCols As New List(Of Integer)
    ' Title rows sit above the grid, so a Title sized (1, 3) gives 2 title rows and pushes grid
    ' row 0 down to Excel row 3.
    Dim intTitleRows As Integer = UBound(Title, 1) + 1
    Dim strFile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "RENLETO-" & Guid.NewGuid.ToString & ".txt")

    For intCol As Integer = 0 To Grid.Cols.Count - 1
      ' liCols maps each Excel column position to its grid column, so hidden columns drop out
      ' without leaving gaps.
      If IncludeHiddenColumns OrElse Grid.Cols(intCol).Visible Then liCols.Add(intCol)
    Next
    ' The sheet travels through a tab-separated file, the route SendReportToExcel takes.
    Using objWriter As New System.IO.StreamWriter(strFile)
      For intRow As Integer = 0 To UBound(Title, 1)
        Dim strCells(UBound(Title, 2)) As String
        For intCol As Integer = 0 To UBound(Title, 2)
          strCells(intCol) = Title(intRow, intCol)
        Next
        objWriter.WriteLine(String.Join(vbTab, strCells))
      Next
      For intRow As Integer = 0 To Grid.Rows.Count - 1
        Dim strCells(liCols.Count - 1) As String
        For intCol As Integer = 0 To liCols.Count - 1
          ' GetDataDisplay writes the text as the grid formats it, not the raw cell values.
          strCells(intCol) = Grid.GetDataDisplay(intRow, liCols(intCol))
        Next
        objWriter.WriteLine(String.Join(vbTab, strCells))
      Next
    End Using

    ' ShowExcel is passed as False so formatting is applied before the window appears.
    SendReportToExcel(strFile, False, objExcel)
    If objExcel Is Nothing Then
      ' Without Excel the temporary file is not deleted elsewhere, so it is removed here.
      Kill(strFile)
      Exit Sub
    End If

    With objExcel.ActiveWorkbook.Sheets(1)
      For intCol As Integer = 0 To liCols.Count - 1
        Dim intAlign As Integer = FGAlignToExcelAlign(Grid.Cols(liCols(intCol)).TextAlign)
        ' Columns whose alignment maps to 0 (no matching case) keep Excel's default alignment.
        ' Excel rows are 1-based, so with 2 title rows and 10 grid rows this covers rows 3 to 12.
        If intAlign <> 0 Then .Range(.Cells(intTitleRows + 1, intCol + 1), .Cells(intTitleRows + Grid.Rows.Count, intCol + 1)).HorizontalAlignment = intAlign
      Next
      ' Borders cover only the grid block, not the title rows.
      With .Range(.Cells(intTitleRows + 1, 1), .Cells(intTitleRows + Grid.Rows.Count, liCols.Count))
        .Borders(xlInsideVertical).LineStyle = xlContinuous
        .Borders(xlInsideVertical).Weight = xlThin
        .Borders(xlInsideHorizontal).LineStyle = xlContinuous
        .Borders(xlInsideHorizontal).Weight = xlThin
      End With
    End With
    If ShowExcel Then ShowExcelWindow(objExcel)
  End Sub

  Private Function GetNewExcelObject() As Object
    On Error Resume Next
    Dim objExcel As Object
    ' Requests a specific version only when a probe already found one.
    Dim intVersion As Integer = ExcelVersion(False)
    If intVersion > 0 Then
      objExcel = CreateObject("Excel.Application." & intVersion)
    Else
      objExcel = Nothing
    End If
    ' Falls back to the unversioned ProgID when the versioned one fails or no version is known.
    If objExcel Is Nothing Or Err.Number <> 0 Then
      Err.Clear()
      'Will create the current version if version too high...
      objExcel = CreateObject("Excel.Application")
      If objExcel Is Nothing Or Err.Number <> 0 Then
        Err.Clear()
        'try prior versions...
        For intVersion = 18 To 8 Step -1
          ' Version 13 is skipped in the downward search.
          If intVersion = 13 Then Continue For
          objExcel = CreateObject("Excel.Application." & intVersion)
          If Err.Number <> 0 Then
            Err.Clear()
          Else
            ' The version that succeeds is cached so later probes reuse it.
            mintExcelAvailable = intVersion
            Exit For
          End If
        Next
      Else
        mintExcelAvailable = CInt(Int(objExcel.Version))
      End If
    End If
    Return objExcel
  End Function

  Public Function ExcelVersion(Optional ByVal SetCultureInfo As Boolean = False) As Integer
    Dim objCultureInfo As System.Globalization.CultureInfo
    If SetCultureInfo Then
      objCultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture()
      ' The probe runs under en-US and the caller's culture is restored afterwards; SetCultureInfo
      ' defaults to False.
      System.Threading.Thread.CurrentThread.CurrentCulture() = New System.Globalization.CultureInfo("en-US")
    End If
    If ExcelAvailable() Then
      ExcelVersion = mintExcelAvailable
    Else
      ExcelVersion = 0
    End If
    If SetCultureInfo Then
      System.Threading.Thread.CurrentThread.CurrentCulture() = objCultureInfo
    End If
  End Function

  Public Function ExcelAvailable() As Boolean
    Dim objExcel As Object
    ' Only the first call starts Excel; later calls answer from the cached field.
    If mintExcelAvailable = 0 Then
      Try
        objExcel = CreateObject("Excel.Application")
      Catch ex As Exception
        objExcel = Nothing
      End Try
      If objExcel Is Nothing Then
        ' -1 records a failed probe so Excel is not tried again.
        mintExcelAvailable = -1
        ExcelAvailable = False
      Else
        mintExcelAvailable = CInt(Int(objExcel.Version))
        ExcelAvailable = True
        ' The probe instance is quit and released, because only its version number is needed.
        objExcel.Quit()
        releaseObject(objExcel)
      End If
    ElseIf mintExcelAvailable > 0 Then
      ExcelAvailable = True
    ElseIf mintExcelAvailable = -1 Then
      ExcelAvailable = False
    End If
  End Function

  Public Sub releaseObject(ByRef obj As Object)
    Try
      Runtime.InteropServices.Marshal.ReleaseComObject(obj)
      obj = Nothing
    Catch ex As Exception
      obj = Nothing
    Finally
      ' Forcing collection twice around the finalizer wait lets the runtime drop lingering COM
      ' wrappers for the released object.
      GC.GetTotalMemory(False)
      GC.Collect()
      GC.WaitForPendingFinalizers()
      GC.Collect()
      GC.GetTotalMemory(True)
    End Try
  End Sub

End Module
