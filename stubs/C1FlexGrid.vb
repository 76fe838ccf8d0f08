' Stand-in for ComponentOne's C1.Win.C1FlexGrid grid, which no registry here serves: only the
' members that RENLETO calls, built on the WinForms DataGridView. Row 0 is the fixed header row
' (the column captions); data rows follow from row 1. Columns are addressed by their current
' position (Move changes it) or, ignoring case, by their field name.
Namespace C1.Win.C1FlexGrid

    Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Enum TextAlignEnum
        LeftTop
        LeftCenter
        LeftBottom
        CenterTop
        CenterCenter
        CenterBottom
        RightTop
        RightCenter
        RightBottom
        GeneralTop
        GeneralCenter
        GeneralBottom
    End Enum

    Public Enum AllowDraggingEnum
        None
        Columns
        Rows
        Both
    End Enum

    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum

    Public Enum HighLightEnum
        Never
        Always
        WithFocus
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Cell
        CellRange
        Row
        Column
        ListBox
    End Enum

    Public Class SortColEventArgs
        Inherits EventArgs
        Public Property Col As Integer
        Public Property Order As SortFlags
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public Property Col As Integer
    End Class

    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        Public Property Text As String
    End Class

    Public Class C1FlexGrid
        Inherits DataGridView

        Private mblnUserResizing As Boolean

        Public Event BeforeSort(ByVal sender As Object, ByVal e As SortColEventArgs)
        Public Event OwnerDrawCell(ByVal sender As Object, ByVal e As OwnerDrawCellEventArgs)
        Public Event AfterResizeColumn(ByVal sender As Object, ByVal e As RowColEventArgs)

        Public Sub New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            ' With no row headers and no fixed column, Cols(0) is the first field, whereas a
            ' C1FlexGrid by default keeps column 0 as a fixed column.
            RowHeadersVisible = False
            AutoGenerateColumns = False
            Cols = New ColumnCollection(Me)
            Rows = New RowCollection(Me)
        End Sub

        ''' <summary>
        ''' A DataTable: one column for each of its fields, named by the field.
        ''' </summary>
        Public Shadows Property DataSource As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(ByVal value As Object)
                MyBase.DataSource = Nothing
                Columns.Clear()
                If TypeOf value Is DataTable Then
                    For Each objField As DataColumn In DirectCast(value, DataTable).Columns
                        ' Header clicks go through BeforeSort, which decides whether and how to sort.
                        Columns.Add(New DataGridViewTextBoxColumn With {.Name = objField.ColumnName, .HeaderText = objField.ColumnName,
                                    .DataPropertyName = objField.ColumnName, .SortMode = DataGridViewColumnSortMode.Programmatic})
                    Next
                End If
                MyBase.DataSource = value
            End Set
        End Property

        ''' <summary>
        ''' ColumnInfo, StyleInfo and HighLight only keep what is set on them in this stub; in
        ''' C1FlexGrid, setting them changes the column layout, the cell styles and how the
        ''' selection is highlighted.
        ''' </summary>
        Public Property ColumnInfo As String
        Public Property StyleInfo As String
        Public Property DrawMode As DrawModeEnum
        Public Property HighLight As HighLightEnum
        Public Shadows ReadOnly Property Cols As ColumnCollection
        Public Shadows ReadOnly Property Rows As RowCollection

        Public Property AllowEditing As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(ByVal value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        Public Property AllowDragging As AllowDraggingEnum
            Get
                Return If(AllowUserToOrderColumns, AllowDraggingEnum.Columns, AllowDraggingEnum.None)
            End Get
            Set(ByVal value As AllowDraggingEnum)
                ' Rows gives no dragging, Both drags only columns, and the getter reports Both as
                ' Columns; C1FlexGrid lets the user drag rows for Rows and Both.
                AllowUserToOrderColumns = (value = AllowDraggingEnum.Columns Or value = AllowDraggingEnum.Both)
            End Set
        End Property

        Public Shadows Property SelectionMode As SelectionModeEnum
            Get
                Return If(MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect, SelectionModeEnum.Row, SelectionModeEnum.Cell)
            End Get
            Set(ByVal value As SelectionModeEnum)
                ' Every mode but Row becomes single-cell selection, and the getter then reads
                ' Cell; C1FlexGrid also selects ranges, whole columns or separate rows list-box
                ' style for CellRange, Column and ListBox.
                MyBase.SelectionMode = If(value = SelectionModeEnum.Row, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property

        Public Sub BeginUpdate()
            ' SuspendLayout stops only layout, so the grid still repaints between these calls;
            ' C1FlexGrid's BeginUpdate suspends repainting until EndUpdate.
            SuspendLayout()
        End Sub

        Public Sub EndUpdate()
            ResumeLayout()
            Invalidate()
        End Sub

        ''' <summary>
        ''' Leaves the grid empty: no data, no columns.
        ''' </summary>
        Public Sub Clear()
            DataSource = Nothing
            Columns.Clear()
        End Sub

        Public Function GetCellRange(ByVal Row As Integer, ByVal Col As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer) As CellRange
            ' Row and Row2 are ignored here, and the range's Data sets column captions, unlike
            ' C1FlexGrid, where the range covers the given rows and Data writes into each of its
            ' cells.
            Return New CellRange(Me, Col, Col2)
        End Function

        ''' <summary>
        ''' The text of a cell as the grid shows it.
        ''' </summary>
        Public Function GetDataDisplay(ByVal Row As Integer, ByVal Col As Integer) As String
            If Row = 0 Then Return Cols(Col).Caption
            Return CStr(MyBase.Rows(Row - 1).Cells(Cols(Col).Column.Index).FormattedValue)
        End Function

        Public Shadows Sub Sort(ByVal Flags As SortFlags, ByVal Col As Integer)
            If Flags = SortFlags.None OrElse Col < 0 OrElse Col >= Columns.Count Then Exit Sub
            MyBase.Sort(Cols(Col).Column, If(Flags = SortFlags.Descending, ListSortDirection.Descending, ListSortDirection.Ascending))
        End Sub

        Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim objColumn As DataGridViewColumn = Columns(e.ColumnIndex)
            Dim objArgs As New SortColEventArgs With {.Col = e.ColumnIndex,
                .Order = If(SortedColumn Is objColumn AndAlso SortOrder = SortOrder.Ascending, SortFlags.Descending, SortFlags.Ascending)}
            RaiseEvent BeforeSort(Me, objArgs)
            Sort(objArgs.Order, objArgs.Col)
        End Sub

        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If DrawMode <> DrawModeEnum.OwnerDraw OrElse e.RowIndex < 0 Then Exit Sub
            Dim strText As String
            If TypeOf e.Value Is IFormattable AndAlso Not String.IsNullOrEmpty(e.CellStyle.Format) Then
                strText = DirectCast(e.Value, IFormattable).ToString(e.CellStyle.Format, e.CellStyle.FormatProvider)
            ElseIf e.Value Is Nothing OrElse IsDBNull(e.Value) Then
                strText = ""
            Else
                strText = e.Value.ToString()
            End If
            Dim objArgs As New OwnerDrawCellEventArgs With {.Text = strText}
            RaiseEvent OwnerDrawCell(Me, objArgs)
            e.Value = objArgs.Text
            e.FormattingApplied = True
        End Sub

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If DrawMode <> DrawModeEnum.OwnerDraw OrElse e.RowIndex < 0 OrElse e.Handled Then Exit Sub
            ' The text that OwnerDrawCell left is drawn as it stands: an "&" in it is no mnemonic.
            e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.ContentForeground)
            Dim intFlags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
            Select Case e.CellStyle.Alignment
                Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                    intFlags = intFlags Or TextFormatFlags.Right
                Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                    intFlags = intFlags Or TextFormatFlags.HorizontalCenter
            End Select
            Dim blnSelected As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0
            TextRenderer.DrawText(e.Graphics, CStr(e.FormattedValue), e.CellStyle.Font, e.CellBounds,
                                  If(blnSelected, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor), intFlags)
            e.Handled = True
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            mblnUserResizing = True
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            mblnUserResizing = False
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(ByVal e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            ' Only a width the user drags is reported, not one that the code sets.
            If mblnUserResizing Then RaiseEvent AfterResizeColumn(Me, New RowColEventArgs With {.Col = e.Column.Index})
        End Sub

    End Class

    Public Class Row
        ''' <summary>
        ''' AllowMerging is only stored in this stub; in C1FlexGrid, with merging switched on for
        ''' the grid, it lets equal adjacent cells of the row merge.
        ''' </summary>
        Public Property AllowMerging As Boolean
    End Class

    Public Class RowCollection
        Private ReadOnly mobjGrid As C1FlexGrid
        Private ReadOnly mliRows As New List(Of Row)

        Friend Sub New(ByVal Grid As C1FlexGrid)
            mobjGrid = Grid
        End Sub

        ''' <summary>
        ''' The fixed header row and the data rows. Only the data sets the count; setting it is
        ''' accepted for the designer.
        ''' </summary>
        Public Property Count As Integer
            Get
                Return DirectCast(mobjGrid, DataGridView).Rows.Count + 1
            End Get
            Set(ByVal value As Integer)
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return mobjGrid.RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                ' Never lower than the grid's font needs: a row too low for its text shows none.
                mobjGrid.RowTemplate.Height = Math.Max(value, mobjGrid.Font.Height + 6)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Row
            Get
                Do While mliRows.Count <= Index
                    mliRows.Add(New Row)
                Loop
                Return mliRows(Index)
            End Get
        End Property
    End Class

    Public Class Column
        Friend ReadOnly Column As DataGridViewColumn
        Private mintSort As SortFlags
        Private mblnWidthSet As Boolean
        Private mintTextAlign As TextAlignEnum = TextAlignEnum.GeneralCenter
        Private mintTextAlignFixed As TextAlignEnum = TextAlignEnum.GeneralCenter

        Friend Sub New(ByVal GridColumn As DataGridViewColumn)
            Column = GridColumn
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Column.Name
            End Get
        End Property

        ''' <summary>
        ''' The column's position now.
        ''' </summary>
        Public ReadOnly Property Index As Integer
            Get
                Return Column.Index
            End Get
        End Property

        Public Sub Move(ByVal NewIndex As Integer)
            Dim objGrid As DataGridView = Column.DataGridView
            objGrid.Columns.Remove(Column)
            objGrid.Columns.Insert(NewIndex, Column)
            ' The grid draws the columns in display order, which must follow the new positions.
            For Each objColumn As DataGridViewColumn In objGrid.Columns
                objColumn.DisplayIndex = objColumn.Index
            Next
        End Sub

        Public Property Caption As String
            Get
                Return Column.HeaderText
            End Get
            Set(ByVal value As String)
                Column.HeaderText = value
            End Set
        End Property

        Public Property Format As String
            Get
                Return Column.DefaultCellStyle.Format
            End Get
            Set(ByVal value As String)
                Column.DefaultCellStyle.Format = value
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return mintTextAlign
            End Get
            Set(ByVal value As TextAlignEnum)
                mintTextAlign = value
                Column.DefaultCellStyle.Alignment = ToAlignment(value)
            End Set
        End Property

        Public Property TextAlignFixed As TextAlignEnum
            Get
                Return mintTextAlignFixed
            End Get
            Set(ByVal value As TextAlignEnum)
                mintTextAlignFixed = value
                Column.HeaderCell.Style.Alignment = ToAlignment(value)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Column.Visible
            End Get
            Set(ByVal value As Boolean)
                Column.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' -1 while the column has the grid's default width, the width set on it after that.
        ''' </summary>
        Public Property Width As Integer
            Get
                If Not mblnWidthSet Then Return -1
                Return Column.Width
            End Get
            Set(ByVal value As Integer)
                Column.Width = value
                mblnWidthSet = True
            End Set
        End Property

        ''' <summary>
        ''' The order this column sorts in; the grid applies it when it sorts the column.
        ''' </summary>
        Public Property Sort As SortFlags
            Get
                Return mintSort
            End Get
            Set(ByVal value As SortFlags)
                mintSort = value
            End Set
        End Property

        Private Shared Function ToAlignment(ByVal Align As TextAlignEnum) As DataGridViewContentAlignment
            Select Case Align
                Case TextAlignEnum.LeftTop : Return DataGridViewContentAlignment.TopLeft
                Case TextAlignEnum.LeftBottom : Return DataGridViewContentAlignment.BottomLeft
                Case TextAlignEnum.CenterTop : Return DataGridViewContentAlignment.TopCenter
                Case TextAlignEnum.CenterCenter : Return DataGridViewContentAlignment.MiddleCenter
                Case TextAlignEnum.CenterBottom : Return DataGridViewContentAlignment.BottomCenter
                Case TextAlignEnum.RightTop : Return DataGridViewContentAlignment.TopRight
                Case TextAlignEnum.RightCenter : Return DataGridViewContentAlignment.MiddleRight
                Case TextAlignEnum.RightBottom : Return DataGridViewContentAlignment.BottomRight
                ' Every General value ends here and is drawn middle-left, whatever its vertical
                ' part; C1FlexGrid's General puts text to the left and numbers to the right.
                Case Else : Return DataGridViewContentAlignment.MiddleLeft
            End Select
        End Function
    End Class

    Public Class ColumnCollection
        Implements IEnumerable(Of Column)

        Private ReadOnly mobjGrid As C1FlexGrid
        Private ReadOnly mdicColumns As New Dictionary(Of DataGridViewColumn, Column)

        Friend Sub New(ByVal Grid As C1FlexGrid)
            mobjGrid = Grid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mobjGrid.Columns.Count
            End Get
        End Property

        ''' <summary>
        ''' The column now standing at this position.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As Column
            Get
                Return Wrap(mobjGrid.Columns(Index))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Name As String) As Column
            Get
                For Each objColumn As DataGridViewColumn In mobjGrid.Columns
                    If String.Equals(objColumn.Name, Name, StringComparison.OrdinalIgnoreCase) Then Return Wrap(objColumn)
                Next
                Throw New ArgumentException("No column named '" & Name & "'.", "Name")
            End Get
        End Property

        Private Function Wrap(ByVal GridColumn As DataGridViewColumn) As Column
            If Not mdicColumns.ContainsKey(GridColumn) Then mdicColumns.Add(GridColumn, New Column(GridColumn))
            Return mdicColumns(GridColumn)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Column) Implements IEnumerable(Of Column).GetEnumerator
            Dim liColumns As New List(Of Column)
            For intIndex As Integer = 0 To Count - 1
                liColumns.Add(Item(intIndex))
            Next
            Return liColumns.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class CellRange
        Private ReadOnly mobjGrid As C1FlexGrid
        Private ReadOnly mintCol, mintCol2 As Integer

        Friend Sub New(ByVal Grid As C1FlexGrid, ByVal Col As Integer, ByVal Col2 As Integer)
            mobjGrid = Grid
            mintCol = Col : mintCol2 = Col2
        End Sub

        ''' <summary>
        ''' On the fixed row 0: the caption of each column of the range.
        ''' </summary>
        Public WriteOnly Property Data As Object
            Set(ByVal value As Object)
                For intCol As Integer = mintCol To mintCol2
                    mobjGrid.Cols(intCol).Caption = CStr(value)
                Next
            End Set
        End Property
    End Class

End Namespace
