' Stand-in for the ComponentOne WinForms controls (C1FlexGrid part): a small owner-drawn grid that
' holds cells, column names, row data, hidden columns and outline rows, and saves .xls through NPOI.
Namespace C1.Win.C1FlexGrid
    Public Enum TextAlignEnum
        LeftCenter
        RightCenter
    End Enum
    Public Enum AggregateEnum
        Sum
    End Enum
    Public Enum VisualStyle
        Office2010Blue
    End Enum

    Public Class Column
        Public Property Name As String = ""
        ' Fields the FitsGrid wrapper works through: hidden flag, alignment (Nothing = numbers right),
        ' the column's own data, and the width in pixels.
        Public Hidden As Boolean
        Public Align As TextAlignEnum?
        Public Data As Object
        Public Width As Integer = 80
    End Class

    Public Class ColumnCollection
        Inherits ObjectModel.Collection(Of Column)
    End Class
End Namespace

Namespace C1.Win.C1FlexGrid.Classic
    Public Enum MergeSettings
        flexMergeSpill = 1
    End Enum
    Public Enum OutlineBarSettings
        flexOutlineBarCompleteLeaf = 1
    End Enum

    Public Class C1FlexGridClassic
        Inherits ScrollableControl
        Implements ISupportInitialize

        Private Class GridRow
            Public Cells(-1) As Object, Data As Object, Subtotal, Collapsed As Boolean
            Public Back, Fore As Color
        End Class
        Private mRows As New List(Of GridRow)
        Private mCols As New ColumnCollection
        Private mHit As Boolean

        ' Designer-set settings, kept as given.
        Public Property ColumnInfo As String
        Public Property StyleInfo As String
        Public Property GridColorFixed As Color = SystemColors.ControlDark
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer
        Public Property TreeColor As Color
        Public Property VisualStyle As VisualStyle

        Public Property FixedRows As Integer = 1
        Public Property FixedCols As Integer = 1
        Public Property Row As Integer = -1
        Public Property ExtendLastCol As Boolean
        Public Property MergeCells As MergeSettings
        Public Property OutlineBar As OutlineBarSettings

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.Window
            AutoScroll = True
            Cols = 10 : Rows = 1
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property Rows As Integer
            Get
                Return mRows.Count
            End Get
            Set(value As Integer)
                If value < mRows.Count Then mRows.RemoveRange(value, mRows.Count - value)
                Do While mRows.Count < value : mRows.Add(New GridRow) : Loop
                Invalidate()
            End Set
        End Property
        Public Property Cols As Integer
            Get
                Return mCols.Count
            End Get
            Set(value As Integer)
                Do While mCols.Count > value : mCols.RemoveAt(mCols.Count - 1) : Loop
                Do While mCols.Count < value : mCols.Add(New Column) : Loop
                For Each r As GridRow In mRows
                    If r.Cells.Length > value Then ReDim Preserve r.Cells(value - 1)
                Next
                Invalidate()
            End Set
        End Property
        Public ReadOnly Property ColumnCollection As ColumnCollection
            Get
                Return mCols
            End Get
        End Property

        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Dim c() As Object = mRows(row).Cells
                ' A column at or past Cols gives Nothing here, whereas the real grid throws for an
                ' index out of range.
                If col < c.Length AndAlso col < mCols.Count Then Return c(col)
                Return Nothing
            End Get
            Set(value As Object)
                If mRows(row).Cells.Length <= col Then ReDim Preserve mRows(row).Cells(mCols.Count - 1)
                mRows(row).Cells(col) = value
                Invalidate()
            End Set
        End Property
        Public Property RowData(row As Integer) As Object
            Get
                Return mRows(row).Data
            End Get
            Set(value As Object)
                mRows(row).Data = value
            End Set
        End Property
        Public Property IsSubtotal(row As Integer) As Boolean
            Get
                Return mRows(row).Subtotal
            End Get
            Set(value As Boolean)
                mRows(row).Subtotal = value : Invalidate()
            End Set
        End Property
        Public Property IsCollapsed(row As Integer) As Boolean
            Get
                Return mRows(row).Collapsed
            End Get
            Set(value As Boolean)
                mRows(row).Collapsed = value : Invalidate()
            End Set
        End Property
        Public Property RowBackColor(row As Integer) As Color
            Get
                Return mRows(row).Back
            End Get
            Set(value As Color)
                mRows(row).Back = value : Invalidate()
            End Set
        End Property
        Public Property RowForeColor(row As Integer) As Color
            Get
                Return mRows(row).Fore
            End Get
            Set(value As Color)
                mRows(row).Fore = value : Invalidate()
            End Set
        End Property

        ' Appends a row; tabs in the text move to the next column.
        Public Sub AddItem(item As String)
            mRows.Add(New GridRow)
            Dim a() As String = Split(item, vbTab)
            For c As Integer = 0 To Math.Min(a.Length, mCols.Count) - 1
                Me(mRows.Count - 1, c) = a(c)
            Next
        End Sub
        Public Sub RemoveItem(row As Integer)
            mRows.RemoveAt(row) : Invalidate()
        End Sub
        Public Sub RemoveCol(col As Integer)
            For Each r As GridRow In mRows
                If col < r.Cells.Length Then
                    Dim l As New List(Of Object)(r.Cells) : l.RemoveAt(col) : r.Cells = l.ToArray()
                End If
            Next
            mCols.RemoveAt(col) : Invalidate()
        End Sub
        ' Exact match of the cell text in column col, from row start on; -1 when absent.
        Public Function FindRow(item As String, start As Integer, col As Integer) As Integer
            For r As Integer = Math.Max(start, 0) To mRows.Count - 1
                If CellText(Me(r, col)) = item Then Return r
            Next
            Return -1
        End Function
        ' Sum over rows r1..r2 and columns c1..c2; blanks and text count 0.
        Public Function Aggregate(func As AggregateEnum, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As Double
            ' func is not read, so every call sums, whereas the real grid computes the aggregate
            ' that the argument names.
            Dim d As Double
            For r As Integer = Math.Max(r1, 0) To Math.Min(r2, mRows.Count - 1)
                For c As Integer = Math.Max(c1, 0) To Math.Min(c2, mCols.Count - 1)
                    Dim v As Object = Me(r, c)
                    If v IsNot Nothing AndAlso IsNumeric(v) Then d += CDbl(v)
                Next
            Next
            Return d
        End Function
        ' Writes every cell to an .xls sheet; numbers as numbers, anything else as text.
        Public Sub SaveToExcel(file As String, sheet As String)
            Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook
            Dim sh As NPOI.SS.UserModel.ISheet = wb.CreateSheet(If(sheet = "", "Sheet1", sheet))
            For r As Integer = 0 To mRows.Count - 1
                Dim xr As NPOI.SS.UserModel.IRow = sh.CreateRow(r)
                For c As Integer = 0 To mCols.Count - 1
                    Dim v As Object = Me(r, c)
                    If IsNumber(v) Then
                        xr.CreateCell(c).SetCellValue(CDbl(v))
                    ElseIf CellText(v) <> "" Then
                        xr.CreateCell(c).SetCellValue(CellText(v))
                    End If
                Next
            Next
            Using fs As New IO.FileStream(file, IO.FileMode.Create)
                wb.Write(fs)
            End Using
        End Sub

        Private Shared Function CellText(v As Object) As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Return CStr(v)
        End Function
        Private Shared Function IsNumber(v As Object) As Boolean
            Dim t As TypeCode = Convert.GetTypeCode(v)
            Return t >= TypeCode.SByte AndAlso t <= TypeCode.Decimal
        End Function
        ' Rows on screen: those under a collapsed subtotal row are left out until the next subtotal row.
        Private Function ShownRows() As List(Of Integer)
            ' No outline levels are kept, so every subtotal row is a node of one level, whereas
            ' the real grid nests nodes by level.
            Dim l As New List(Of Integer), hide As Boolean
            For r As Integer = 0 To mRows.Count - 1
                If mRows(r).Subtotal Then hide = mRows(r).Collapsed
                If mRows(r).Subtotal OrElse Not hide Then l.Add(r)
            Next
            Return l
        End Function
        Private ReadOnly Property RowHeight As Integer
            Get
                Return Font.Height + 6
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics, h As Integer = RowHeight, n As Integer = mCols.Count
            Dim w(n - 1) As Integer, x(n) As Integer, last As Integer = -1
            For c As Integer = 0 To n - 1
                If Not mCols(c).Hidden Then w(c) = mCols(c).Width : last = c
            Next
            If ExtendLastCol AndAlso last >= 0 Then w(last) = Math.Max(w(last), ClientSize.Width - (w.Sum() - w(last)))
            x(0) = AutoScrollPosition.X
            For c As Integer = 0 To n - 1 : x(c + 1) = x(c) + w(c) : Next
            Dim shown As List(Of Integer) = ShownRows(), y As Integer = AutoScrollPosition.Y
            Using sf As New StringFormat(StringFormatFlags.NoWrap), gp As New Pen(Color.LightGray), fp As New Pen(GridColorFixed)
                sf.LineAlignment = StringAlignment.Center
                For Each r As Integer In shown
                    If y + h >= 0 AndAlso y < ClientSize.Height Then
                        Dim gr As GridRow = mRows(r)
                        For c As Integer = 0 To n - 1
                            If w(c) = 0 Then Continue For
                            Dim fixd As Boolean = r < FixedRows OrElse c < FixedCols
                            Dim bk As Color = If(Not gr.Back.IsEmpty, gr.Back, If(fixd, SystemColors.Control, If(gr.Subtotal, Color.FromArgb(220, 230, 241), If(r = Row, Color.FromArgb(255, 240, 190), BackColor))))
                            Using br As New SolidBrush(bk) : g.FillRectangle(br, x(c), y, w(c), h) : End Using
                            g.DrawRectangle(If(fixd, fp, gp), x(c), y, w(c) - 1, h - 1)
                        Next
                        Dim first As Boolean = True
                        For c As Integer = 0 To n - 1
                            If w(c) = 0 Then Continue For
                            Dim v As Object = Me(r, c), s As String = CellText(v)
                            If first AndAlso gr.Subtotal Then s = If(gr.Collapsed, "+ ", "- ") & s
                            first = False
                            If s = "" Then Continue For
                            Dim e2 As Integer = c + 1
                            If MergeCells = MergeSettings.flexMergeSpill Then
                                Do While e2 < n AndAlso CellText(Me(r, e2)) = "" : e2 += 1 : Loop
                            End If
                            Dim al As TextAlignEnum = If(mCols(c).Align, If(IsNumber(v), TextAlignEnum.RightCenter, TextAlignEnum.LeftCenter))
                            sf.Alignment = If(al = TextAlignEnum.RightCenter, StringAlignment.Far, StringAlignment.Near)
                            Using br As New SolidBrush(If(gr.Fore.IsEmpty, ForeColor, gr.Fore))
                                g.DrawString(s, Font, br, New RectangleF(x(c) + 2, y, If(al = TextAlignEnum.RightCenter, w(c), x(e2) - x(c)) - 4, h), sf)
                            End Using
                        Next
                    End If
                    y += h
                Next
            End Using
            Dim sz As New Size(x(n) - x(0), y - AutoScrollPosition.Y)
            If sz <> AutoScrollMinSize Then AutoScrollMinSize = sz
        End Sub

        ' A click on a row that is not fixed makes it the current row and raises Click.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' A press only picks a row here, found by its height alone, and it never opens or
            ' closes an outline node, which the real grid does on a click at the node's sign.
            Dim shown As List(Of Integer) = ShownRows(), i As Integer = (e.Y - AutoScrollPosition.Y) \ RowHeight
            mHit = i >= 0 AndAlso i < shown.Count AndAlso shown(i) >= FixedRows
            If mHit Then Row = shown(i) : Invalidate()
        End Sub
        Protected Overrides Sub OnClick(e As EventArgs)
            ' Click is held back when the press hit no row or a fixed row, whereas a real control
            ' raises Click for any click.
            If mHit Then MyBase.OnClick(e)
        End Sub
    End Class
End Namespace
