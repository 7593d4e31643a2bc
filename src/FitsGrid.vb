''' <summary>
''' Wraps a C1FlexGridClassic; cells, names and row data stay in the control. A column is given by
''' index or by name (any letter case).
''' </summary>
Public Class FitsGrid
    ''' <summary>
    ''' The wrapped control. Every member reads or writes it directly and FitsGrid keeps no copy, so
    ''' anything else holding the same control sees the same cells, names and row data.
    ''' </summary>
    Private mGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    Public Sub New(ByVal pGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        mGrid = pGrid
    End Sub

    Public Property Rows() As Integer
        Get
            Return mGrid.Rows
        End Get
        Set(ByVal value As Integer)
            mGrid.Rows = value
        End Set
    End Property
    Public Property Cols() As Integer
        Get
            Return mGrid.Cols
        End Get
        Set(ByVal value As Integer)
            mGrid.Cols = value
        End Set
    End Property
    Public WriteOnly Property FixedRows() As Integer
        Set(ByVal value As Integer)
            mGrid.FixedRows = value
        End Set
    End Property
    Public WriteOnly Property FixedCols() As Integer
        Set(ByVal value As Integer)
            mGrid.FixedCols = value
        End Set
    End Property
    Public Property Row() As Integer
        Get
            Return mGrid.Row
        End Get
        Set(ByVal value As Integer)
            ' Setting the current row is followed by Invalidate so the grid repaints at once with
            ' the new current row.
            mGrid.Row = value
            mGrid.Invalidate()
        End Set
    End Property
    Public ReadOnly Property LastRow() As Integer
        Get
            ' With Rows = 5 this gives 4. A grid holding only the header row gives 0, so loops
            ' written For 1 To LastRow run zero times.
            Return mGrid.Rows - 1
        End Get
    End Property
    Public ReadOnly Property LastCol() As Integer
        Get
            Return mGrid.Cols - 1
        End Get
    End Property
    ''' <summary>"a|b": captions of row 0.</summary>
    Public WriteOnly Property FormatString() As String
        Set(ByVal value As String)
            ' Captions go into row 0 from column 0. Entries past Cols are dropped, and a shorter
            ' list leaves the remaining captions as they were; for example "A|B|C" on a two-column
            ' grid sets only columns 0 and 1.
            Dim a() As String = Split(value, "|")
            For i As Integer = 0 To Math.Min(a.Length, mGrid.Cols) - 1
                mGrid(0, i) = a(i)
            Next
        End Set
    End Property
    ''' <summary>"a|b": names of columns 0, 1, ...</summary>
    Public WriteOnly Property ColNames() As String
        Set(ByVal value As String)
            Dim a() As String = Split(value, "|")
            ' Same clipping as FormatString: names are assigned from column 0 up to the smaller of
            ' the entry count and Cols.
            For i As Integer = 0 To Math.Min(a.Length, mGrid.Cols) - 1
                mGrid.ColumnCollection(i).Name = a(i)
            Next
        End Set
    End Property
    Public Property ColumnName(ByVal piCol As Integer) As String
        Get
            Return mGrid.ColumnCollection(piCol).Name
        End Get
        Set(ByVal value As String)
            mGrid.ColumnCollection(piCol).Name = value
        End Set
    End Property
    ''' <summary>Index of a column given by index or name; -1 for an unknown name.</summary>
    Private Function ColIndex(ByVal pCol As Object) As Integer
        ' A name is found by a linear scan, so with duplicate names the lowest index wins. Any
        ' other value is returned converted to Integer without a range check; for example 2 gives
        ' 2 even on a one-column grid.
        If TypeOf pCol Is String Then
            For i As Integer = 0 To mGrid.Cols - 1
                If String.Equals(mGrid.ColumnCollection(i).Name, pCol, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End If
        Return pCol
    End Function
    ''' <summary>An unknown column name reads as Nothing and is ignored when set.</summary>
    Default Public Property Item(ByVal piRow As Integer, ByVal pCol As Object) As Object
        Get
            Dim i As Integer = ColIndex(pCol)
            ' ColIndex gives -1 only for an unknown name, which reads as Nothing instead of
            ' raising an error.
            If i < 0 Then Return Nothing
            Return mGrid(piRow, i)
        End Get
        Set(ByVal value As Object)
            Dim i As Integer = ColIndex(pCol)
            ' Writes to an unknown name are silently dropped, so a misspelt column name leaves the
            ' grid unchanged.
            If i >= 0 Then mGrid(piRow, i) = value
        End Set
    End Property
    Public Property RowData(ByVal piRow As Integer) As Object
        Get
            Return mGrid.RowData(piRow)
        End Get
        Set(ByVal value As Object)
            mGrid.RowData(piRow) = value
        End Set
    End Property
    Public Property ColData(ByVal piCol As Integer) As String
        Get
            Return mGrid.ColumnCollection(piCol).Data
        End Get
        Set(ByVal value As String)
            mGrid.ColumnCollection(piCol).Data = value
        End Set
    End Property
    Public WriteOnly Property ColHidden(ByVal pCol As Object) As Boolean
        Set(ByVal value As Boolean)
            Dim i As Integer = ColIndex(pCol)
            ' Both statements after Then belong to the single-line If, so an unknown name neither
            ' hides a column nor repaints.
            If i >= 0 Then mGrid.ColumnCollection(i).Hidden = value : mGrid.Invalidate()
        End Set
    End Property
    Public WriteOnly Property ColAlign(ByVal piCol As Integer) As C1.Win.C1FlexGrid.TextAlignEnum
        Set(ByVal value As C1.Win.C1FlexGrid.TextAlignEnum)
            mGrid.ColumnCollection(piCol).Align = value
            mGrid.Invalidate()
        End Set
    End Property
    Public WriteOnly Property ExtendLastCol() As Boolean
        Set(ByVal value As Boolean)
            mGrid.ExtendLastCol = value
        End Set
    End Property
    Public WriteOnly Property MergeCells() As C1.Win.C1FlexGrid.Classic.MergeSettings
        Set(ByVal value As C1.Win.C1FlexGrid.Classic.MergeSettings)
            mGrid.MergeCells = value
        End Set
    End Property
    Public WriteOnly Property OutlineBar() As C1.Win.C1FlexGrid.Classic.OutlineBarSettings
        Set(ByVal value As C1.Win.C1FlexGrid.Classic.OutlineBarSettings)
            mGrid.OutlineBar = value
        End Set
    End Property
    ''' <summary>Outline level to show: 0 collapses every subtotal row, any other level opens them.</summary>
    Public WriteOnly Property Outline() As Integer
        Set(ByVal value As Integer)
            ' Only subtotal rows are touched: 0 collapses them, and any other value, such as 1 or
            ' 2, expands all of them; ordinary rows keep their state.
            For i As Integer = 0 To mGrid.Rows - 1
                If mGrid.IsSubtotal(i) Then mGrid.IsCollapsed(i) = (value = 0)
            Next
        End Set
    End Property
    Public Property IsSubtotal(ByVal piRow As Integer) As Boolean
        Get
            Return mGrid.IsSubtotal(piRow)
        End Get
        Set(ByVal value As Boolean)
            mGrid.IsSubtotal(piRow) = value
        End Set
    End Property
    Public Property IsCollapsed(ByVal piRow As Integer) As Boolean
        Get
            Return mGrid.IsCollapsed(piRow)
        End Get
        Set(ByVal value As Boolean)
            mGrid.IsCollapsed(piRow) = value
        End Set
    End Property

    ''' <summary>Appends a row; a tab in the text moves to the next column.</summary>
    Public Sub AddRow(Optional ByVal psText As String = "")
        mGrid.AddItem(psText)
    End Sub
    Public Sub RemoveRow(ByVal piRow As Integer)
        mGrid.RemoveItem(piRow)
    End Sub
    Public Sub RemoveCol(ByVal piCol As Integer)
        mGrid.RemoveCol(piCol)
    End Sub
    ''' <summary>First row from piStartRow whose cell text equals psText exactly; -1 when none.</summary>
    Public Function FindRow(ByVal psText As String, Optional ByVal piStartRow As Integer = 0, Optional ByVal pCol As Object = 0) As Integer
        Dim i As Integer = ColIndex(pCol)
        ' An unknown column name returns -1 before any search, the same result as a search that
        ' finds nothing.
        If i < 0 Then Return -1
        Return mGrid.FindRow(psText, piStartRow, i)
    End Function
    ''' <summary>
    ''' Keeps the fixed rows, then appends one row per record; the columns take the field names.
    ''' pb is not used.
    ''' </summary>
    Public Sub LoadRecordSet(ByVal pRS As ADODB.Recordset, ByVal pb As Boolean)
        ' Cutting Rows back to FixedRows drops every earlier data row. Cols and the column names
        ' are only set inside the loop, so an empty recordset leaves the old columns and names in
        ' place.
        mGrid.Rows = mGrid.FixedRows
        Do While Not pRS.EOF
            mGrid.Cols = pRS.Fields.Count
            mGrid.AddItem("")
            For i As Integer = 0 To pRS.Fields.Count - 1
                mGrid.ColumnCollection(i).Name = pRS.Fields(i).Name
                ' Rows - 1 is the row AddItem just appended. Names are rewritten on every record
                ' with the same field names.
                mGrid(mGrid.Rows - 1, i) = pRS.Fields(i).Value & ""
            Next
            pRS.MoveNext()
        Loop
    End Sub
    Public Sub SetRowBackColor(ByVal piRow As Integer, ByVal pColor As Color)
        mGrid.RowBackColor(piRow) = pColor
    End Sub
    Public Sub SetRowForeColor(ByVal piRow As Integer, ByVal pColor As Color)
        mGrid.RowForeColor(piRow) = pColor
    End Sub
    ''' <summary>Sum of rows piRow1 to piRow2 (both included); blanks count 0.</summary>
    Public Function SumColumn(ByVal piCol As Integer, ByVal piRow1 As Integer, ByVal piRow2 As Integer) As Decimal
        ' The row bounds are passed as given; unlike SumRow, they are not put in order first.
        Return mGrid.Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, piRow1, piCol, piRow2, piCol)
    End Function
    ''' <summary>Sum of columns piCol1 to piCol2 (both included, either order); blanks count 0.</summary>
    Public Function SumRow(ByVal piRow As Integer, ByVal piCol1 As Integer, ByVal piCol2 As Integer) As Decimal
        ' Min and Max put the bounds in order, so SumRow(4, 6, 3) sums columns 3 to 6 of row 4.
        Return mGrid.Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, piRow, Math.Min(piCol1, piCol2), piRow, Math.Max(piCol1, piCol2))
    End Function
    ''' <summary>Widens columns piCol1 to piCol2 (-1: the last column) to fit their text.</summary>
    Public Sub AutoSize(ByVal piCol1 As Integer, ByVal piCol2 As Integer)
        ' Any negative end, not only -1, means the last column.
        If piCol2 < 0 Then piCol2 = mGrid.Cols - 1
        ' The 1x1 bitmap only supplies a Graphics object for MeasureString; nothing is drawn on
        ' it.
        Using g As Graphics = Graphics.FromImage(New Bitmap(1, 1))
            For c As Integer = piCol1 To piCol2
                ' Each column starts at a minimum of 20. Every row, fixed rows included, is
                ' measured and 8 is added for padding, so a widest text of 50 gives a width of 58.
                Dim w As Single = 20
                For r As Integer = 0 To mGrid.Rows - 1
                    ' Appending "" turns an empty (Nothing) cell into text before it is measured.
                    w = Math.Max(w, g.MeasureString(mGrid(r, c) & "", mGrid.Font).Width + 8)
                Next
                mGrid.ColumnCollection(c).Width = w
            Next
        End Using
        ' One repaint after all widths are set, instead of one per column.
        mGrid.Invalidate()
    End Sub
    Public Sub SaveToExcel(ByVal psFile As String, ByVal psSheet As String)
        mGrid.SaveToExcel(psFile, psSheet)
    End Sub
End Class
