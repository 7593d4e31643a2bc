' Builds sales reports for the stores ticked in the store grid and shows each one in a frmView
' window. The monthly report sums ordersum rows per item over whole calendar months. It lays out
' one column per month, followed by row and column totals. The three YNK reports read po_h and
' po_I for picked-up orders that are not of type 'P' and whose ship date falls within the typed
' date range. Every handler turns the store selection into a comma-joined list of quoted store IDs
' for an SQL IN clause and stops with a message when that list would be empty. On an error or an
' empty selection, each handler jumps to a shared exit label that restores the cursor and the
' clicked button.
Imports C1.Win.C1FlexGrid


Partial Public Class frmMain


    ''' <summary>
    ''' Monthly item report. One query ranks items over the whole month range, then one query per
    ''' item per month fills the month cells, so a run issues one plus items times months queries.
    ''' </summary>
    Private Sub cmdPrint_P_Click(sender As Object, e As System.EventArgs) Handles cmdPrint_P.Click
        On Error GoTo L1

        Dim mdDate As Date
        Dim mdDate2 As Date
        Dim mdDate3 As Date
        Dim mmValue As Decimal

        Dim fForm As frmView
        Dim ir As Integer, iC As Integer
        Dim mrsData As FitsRS
        Dim mrsMonth As FitsRS
        Dim mProductName As String
        Dim mProductIdName As String
        Dim mStoreList As String
        Dim msStoreID As String = ""

        Dim mColumn As Integer
        Dim mRow As Integer
        Dim mColAdd As Integer

        '檢查必要欄位
        If Not CheckForm(False) Then Exit Sub

        ' mColAdd here only counts the selected stores so an empty selection can be caught. With
        ' select-all it takes every grid row after row 0 (Rows - 1). The same variable is reused
        ' at the end as the row-total column index.
        mColAdd = 0
        mStoreList = ""
        If chkSelectALL.Checked Then
            mColAdd = mfgStore.Rows - 1
        Else
            For mRow = 1 To mfgStore.LastRow
                If mfgStore.RowData(mRow) = "S" Then
                    mColAdd = mColAdd + 1
                End If
            Next
        End If

        ' This jump happens before the button is hidden, so the restore steps at L0 change nothing
        ' visible.
        If mColAdd = 0 Then
            frmMsg.ShowMsg(_T("請選擇要查詢的分店", ""), "", False)
            GoTo L0
        End If

        '-- 將選取到的資料放到串列中。
        For mRow = 1 To mfgStore.LastRow
            ' Select-all takes every row whatever its "S" mark, matching the count above.
            If chkSelectALL.Checked OrElse mfgStore.RowData(mRow) = "S" Then
                If mStoreList <> "" Then
                    mStoreList = mStoreList & ","
                End If
                mStoreList = mStoreList & QuotStr(mfgStore.Item(mRow, 0), False)
            End If
        Next

        Cursor = Cursors.WaitCursor
        ' Hiding the button blocks a second click while the report runs. DoEvents lets the wait
        ' cursor and the hidden button repaint before the queries start.
        sender.Visible = False
        DoEvents()

        fForm = New frmView
        fForm.InitForm(100, sender.Text)
        ' Both ends are moved to the first day of their month, so the month loops depend only on
        ' year and month. For example, a begin in month 3 and an end in month 5 give three month
        ' columns for months 3, 4 and 5.
        mdDate = New Date(mdDateB.Year, mdDateB.Month, 1)
        mdDate2 = New Date(mdDateE.Year, mdDateE.Month, 1)
        ' Replacing "#" with tabs makes AddItem spread the header across the item, amount and
        ' quantity columns.
        mProductIdName = _T("品名#銷售金額#數量#", "")

        '表頭
        fForm.lblTitle.Text = sender.Text
        With fForm.fgRpt
            ' The grid width is fixed at 100 columns. Store IDs take one column each from column
            ' 2, and months take one column each from column 3.
            .Cols = 100
            .AddItem(vbTab & sender.Text)
            If optAmt.Checked Then
                .AddItem(_T("統計類型:", "") & vbTab & _T("[金額]", ""))
            Else
                .AddItem(_T("統計類型:", "") & vbTab & _T("[數量]", ""))
            End If
            .AddItem(_T("店代號:", ""))

            mColumn = 0
            For mRow = 1 To mfgStore.LastRow
                If chkSelectALL.Checked OrElse mfgStore.RowData(mRow) = "S" Then
                    .Item(.Rows - 1, 2 + mColumn) = mfgStore.Item(mRow, 0)
                    mColumn = mColumn + 1
                End If
            Next

            .AddItem(mProductIdName.Replace("#", vbTab))
            ' Month labels go into row 2 from column 3 onward. The data and total loops below
            ' start at the same column and step the same way, so all of these loops must stay
            ' aligned.
            mdDate3 = mdDate
            iC = 3
            While mdDate3 <= mdDate2
                .Item(2, iC) = FormatFS(mdDate3, "MM月")
                mdDate3 = mdDate3.AddMonths(1)
                iC = iC + 1
            End While

            vSQL = "select ItemName, "
            vSQL = vSQL & " Sum(Qty) AS SumQty, Sum(Amt) AS SumAmt "
            vSQL = vSQL & " from ordersum  "
            vSQL = vSQL & " Where opdate >= " & goFC.QuotDate(mdDate)
            ' Adding a month and then subtracting a day gives the last day of the end month, so
            ' the range covers whole months.
            vSQL = vSQL & " And opdate <= " & goFC.QuotDate(mdDate2.AddMonths(1).AddDays(-1))
            ' The monthly queries below take the same price filter.
            If chkNoCalcByZero.Checked Then
                ' When the box is ticked, zero-price lines are left out of every sum. Otherwise
                ' they are counted. Negative prices are excluded either way.
                vSQL = vSQL & " And Price > 0 "
            Else
                vSQL = vSQL & " And Price >= 0 "
            End If

            vSQL = vSQL & "  and storeid in ( " & mStoreList & ")"
            vSQL = vSQL & " GROUP BY ItemName "

            ' The sort key follows the chosen statistic, so rows come out largest first by that
            ' measure.
            If optAmt.Checked Then
                '依銷售金額遞減
                vSQL = vSQL & " Order By SumAmt Desc "
            Else
                '依熱銷程度, 銷售數量
                vSQL = vSQL & " Order By SumQty Desc "
            End If

            mrsData = goFC.Execute(vSQL, 0)

            While Not mrsData.EOF
                mProductName = mrsData("ItemName")
                ' One row stands for one distinct ItemName.
                .AddItem(mProductName)
                ' Columns 1 and 2 always hold the range-wide amount and quantity. Only the month
                ' columns follow the amount/quantity option.
                .Item(.Rows - 1, 1) = RoundFS(mrsData("SumAmt"))
                .Item(.Rows - 1, 2) = Math.Round(ValFS(mrsData("SumQty") & ""), 1)
                ' Each item restarts at the first month and column 3.
                iC = 3
                mdDate3 = mdDate
                While mdDate3 <= mdDate2
                    vSQL = "Select "
                    vSQL = vSQL & " Sum(Qty) AS SumQty, Sum(Amt) AS SumAmt "
                    vSQL = vSQL & " from ordersum  "
                    vSQL = vSQL & " Where opDate >= " & goFC.QuotDate(mdDate3)
                    vSQL = vSQL & "   And opDate <= " & goFC.QuotDate(mdDate3.AddMonths(1).AddDays(-1))
                    If chkNoCalcByZero.Checked Then vSQL = vSQL & " And Price > 0 " Else vSQL = vSQL & " And Price >= 0 "
                    ' Each monthly query narrows to this one item by name and keeps the same store
                    ' list and price filter. The month cells therefore split the item's range
                    ' totals.
                    vSQL = vSQL & " And ItemName = " & QuotStr(mProductName, False)

                    vSQL = vSQL & "  and storeid in ( " & mStoreList & ")"
                    mrsMonth = goFC.Execute(vSQL, 0)
                    ' A result with no row counts as zero for that month.
                    If mrsMonth.EOF Then
                        mmValue = 0
                    Else
                        If optAmt.Checked Then
                            mmValue = mrsMonth("SumAmt")
                        Else
                            mmValue = mrsMonth("SumQty")
                        End If
                    End If
                    ' Amounts are rounded with RoundFS and quantities to one decimal place, the
                    ' same treatment as columns 1 and 2.
                    If optAmt.Checked Then
                        .Item(.Rows - 1, iC) = RoundFS(mmValue)
                    Else
                        .Item(.Rows - 1, iC) = Math.Round(mmValue, 1)
                    End If
                    mdDate3 = mdDate3.AddMonths(1)
                    iC = iC + 1
                End While
                mrsData.MoveNext()
            End While
            .AddItem(_T("合計", ""))
            ' The column totals sum from row 3 down to the new totals row.
            .Item(.Rows - 1, 1) = .Aggregate(AggregateEnum.Sum, 3, 1, .Rows - 1, 1)
            .Item(.Rows - 1, 2) = .Aggregate(AggregateEnum.Sum, 3, 2, .Rows - 1, 2)
            mdDate3 = mdDate
            iC = 3
            While mdDate3 <= mdDate2
                .Item(.Rows - 1, iC) = .Aggregate(AggregateEnum.Sum, 3, iC, .Rows - 1, iC)
                mdDate3 = mdDate3.AddMonths(1)
                iC = iC + 1
            End While

            ' After the loop, iC is one past the last month column, and that column becomes the
            ' row-total column.
            mColAdd = iC
            .Item(2, mColAdd) = _T("合計", "")
            For iC = 3 To .Rows - 1
                ' Each row from 3 down, including the totals row, sums its month columns 3 to
                ' mColAdd - 1. The bottom-right cell is therefore the sum of all month totals.
                .Item(iC, mColAdd) = .Aggregate(AggregateEnum.Sum, iC, 3, iC, mColAdd - 1)
            Next
        End With

        Cursor = Cursors.Arrow
        ' The dialog is modal, so the button is restored only after the report window closes.
        fForm.ShowDialog()

L0:
        ' Resume Next keeps a failure in the restore steps from raising again inside the exit
        ' path.
        On Error Resume Next
        Cursor = Cursors.Arrow
        sender.visible = True
        Exit Sub

L1:
        ' ErrorProc receives the handler name, then control returns to the shared exit.
        ErrorProc("cmdPrint_P_Click")
        GoTo L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Lists picked-up order headers in the ship-date range, one row per order. The shipping term
    ''' and payment type are turned into display text.
    ''' </summary>
    Private Sub cmdYNK01_Click(sender As Object, e As EventArgs) _
    Handles cmdYNK01.Click
        On Error GoTo L1

        Dim m_SQL As String
        Dim mProgName As String

        Cursor = Cursors.WaitCursor

        Dim frm As New frmView

        Dim mStoreID As String = ""
        Dim mstrWhere As String = ""
        Dim mColumnValue As String = ""
        For ir As Integer = 1 To mfgStore.LastRow
            ' Rows count when they are marked "S" or when select-all is on. The quoted IDs are
            ' joined with commas for the IN clause.
            If mfgStore.RowData(ir) = "S" OrElse chkSelectALL.Checked = True Then
                mStoreID = mfgStore.Item(ir, 0)
                If mstrWhere <> "" Then mstrWhere += ","
                mstrWhere += QuotStr(mStoreID, False)
            End If
        Next

        ' An empty list means no store was chosen. The handler stops before any query runs.
        If mstrWhere = "" Then
            frmMsg.ShowMsg(_T("請選擇要查詢的分店", ""), "", False)
            GoTo L0
        End If

        mProgName = cmdYNK01.Text
        ' The 8 passed here must match the eight ColNames entries and the 0 to 7 column loop.
        ' Change all three together.
        frm.InitForm(8, mProgName)

        '表頭
        With frm.RPT
            '表頭
            .AddRow(mProgName)
            .AddRow(_T("統計日期:", "") & vbTab & txtDateB.Text & "-" & txtDateE.Text)
            .AddRow("")
            ' Quotes are stripped so the store list reads plainly in the report header.
            .AddRow(_T("店代號:", "") & vbTab & Replace(mstrWhere, "'", "", 1, -1, CompareMethod.Binary))

            '欄位名稱
            .ColNames = "StoreID|shipdate|orderdate|orderno|amt|shipterm|paytype|invmark"
            ' The second blank row receives the column captions. Data rows are appended after it.
            .AddRow("")
            .AddRow("")
            .Item(.LastRow, 0) = "店代號"
            .Item(.LastRow, 1) = "提領日"
            .Item(.LastRow, 2) = "訂貨日"
            .Item(.LastRow, 3) = "訂單號碼"
            .Item(.LastRow, 4) = "金額"
            .Item(.LastRow, 5) = "領貨方式"
            .Item(.LastRow, 6) = "代款方式"
            .Item(.LastRow, 7) = "匯款帳號"

            m_SQL = "select storeid , shipdate , orderdate , orderno , amt ,shipterm, paytype , invmark "
            m_SQL = m_SQL & " from po_H where shipdate >= " + cnt.QuotDate(txtDateB.Text)
            m_SQL = m_SQL & "   and shipdate <= " + cnt.QuotDate(txtDateE.Text)
            m_SQL = m_SQL & "   and storeid in ( " & mstrWhere & ")"
            ' Only headers with this fixed status and an order type other than 'P' are listed. The
            ' 'P' exclusion is shared by all three YNK reports.
            m_SQL = m_SQL & "   and status = '已取貨'   and ordertype <> 'P' "
            m_SQL = m_SQL & " order by shipdate , orderno "

            Dim mdrs As FitsRS = cnt.Execute(m_SQL, 0)


            Do While mdrs.EOF = False
                .AddRow("")

                For iCol As Integer = 0 To 7
                    Dim mField As String

                    ' ColNames doubles as the recordset field list. Each column's name picks the
                    ' field that fills it, so the ColNames order sets the layout.
                    mField = .ColumnName(iCol)
                    mColumnValue = mdrs(mField)


                    If mField.ToLower() = "shipterm" Then
                        ' The shipping-term code is replaced by its description through CodeDscp.
                        mColumnValue = cnt.CodeDscp("shipterm", mColumnValue)
                    End If

                    If mField.ToLower() = "amt" Then
                        ' The amount goes through ValFS before it is written, so the amount column
                        ' shows a numeric value.
                        mColumnValue = ValFS(mColumnValue)
                    End If

                    If mField.ToLower() = "paytype" Then
                        ' Payment codes listed here are replaced by fixed labels. Any other code
                        ' is shown as stored.
                        Select Case mColumnValue
                            Case "A004"
                                mColumnValue = "現金"
                            Case "A005"
                                mColumnValue = "未付款"
                            Case "A003"
                                mColumnValue = "信用卡"
                            Case "A002"
                                mColumnValue = "匯款"
                            Case "S003"
                                mColumnValue = "門市已收"
                            Case "A001"
                                mColumnValue = "隨享卡"
                            Case "A006"
                                mColumnValue = "複式付款"
                            Case "A055"
                                mColumnValue = "簽帳"
                            Case "A007"
                                mColumnValue = "貨到付款"
                            Case "A008"
                                mColumnValue = "街口支付"
                            Case "A009"
                                mColumnValue = "LinePay"
                        End Select
                    End If

                    .Item(.LastRow, iCol) = mColumnValue
                Next

                mdrs.MoveNext()
            Loop

        End With

        Cursor = Cursors.Arrow
        ' Unlike the monthly report, these reports open through ShowForm rather than ShowDialog.
        frm.ShowForm("")

L0:
        On Error Resume Next
        Cursor = Cursors.Arrow
        ' The YNK handlers never hide the button, so this line only re-asserts that it is visible.
        sender.visible = True
        Exit Sub
L1:
        ErrorProc("cmdYNK01_Click")
        GoTo L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Totals quantity and amount per item name, sorted by item name, for picked-up orders shipped
    ''' within the range.
    ''' </summary>
    Private Sub cmdYNK02_Click(sender As Object, e As EventArgs) _
    Handles cmdYNK02.Click
        On Error GoTo L1

        Dim m_SQL As String
        Dim mProgName As String

        Cursor = Cursors.WaitCursor

        Dim frm As New frmView

        Dim mStoreID As String = ""
        Dim mstrWhere As String = ""
        Dim mColumnValue As String = ""
        For ir As Integer = 1 To mfgStore.LastRow
            If mfgStore.RowData(ir) = "S" OrElse chkSelectALL.Checked = True Then
                mStoreID = mfgStore.Item(ir, 0)
                If mstrWhere <> "" Then mstrWhere += ","
                mstrWhere += QuotStr(mStoreID, False)
            End If
        Next

        If mstrWhere = "" Then
            frmMsg.ShowMsg(_T("請選擇要查詢的分店", ""), "", False)
            GoTo L0
        End If

        mProgName = cmdYNK02.Text
        ' Three columns, matching the three ColNames entries and the 0 to 2 loop.
        frm.InitForm(3, mProgName)

        '表頭
        With frm.RPT
            '表頭
            .AddRow(mProgName)
            .AddRow(_T("統計日期:", "") & vbTab & txtDateB.Text & "-" & txtDateE.Text)
            .AddRow("")
            .AddRow(_T("店代號:", "") & vbTab & Replace(mstrWhere, "'", "", 1, -1, CompareMethod.Binary))

            '欄位名稱
            .ColNames = "ItemName|sumqty|sumamt"
            .AddRow("")
            .AddRow("")
            .Item(.LastRow, 0) = "品名"
            .Item(.LastRow, 1) = "數量"
            .Item(.LastRow, 2) = "金額"

            ' Store and order-type filters apply to the line table. Status and ship date come from
            ' the headers through the order-number subquery.
            m_SQL = "select itemname , sum(qty) as sumQty , sum(amt) as sumAmt from po_I  "
            m_SQL = m_SQL & " where storeid in ( " & mstrWhere & ")"
            m_SQL = m_SQL & "   and ordertype <> 'P' "
            m_SQL = m_SQL & "   and orderno in ( select orderno from po_h where status = '已取貨' "
            m_SQL = m_SQL & " and shipdate >= " + cnt.QuotDate(txtDateB.Text)
            m_SQL = m_SQL & "   and shipdate <= " + cnt.QuotDate(txtDateE.Text)
            m_SQL = m_SQL & ") "
            m_SQL = m_SQL & "  group by itemName order by itemname "

            Dim mdrs As FitsRS = cnt.Execute(m_SQL, 0)


            Do While mdrs.EOF = False
                .AddRow("")

                For iCol As Integer = 0 To 2
                    Dim mField As String

                    mField = .ColumnName(iCol)
                    mColumnValue = mdrs(mField)


                    If mField.ToLower() = "sumamt" Then
                        ' Only the amount passes through ValFS. The quantity is written as read.
                        mColumnValue = ValFS(mColumnValue)
                    End If


                    .Item(.LastRow, iCol) = mColumnValue
                Next

                mdrs.MoveNext()
            Loop

        End With

        Cursor = Cursors.Arrow
        frm.ShowForm("")

L0:
        On Error Resume Next
        Cursor = Cursors.Arrow
        sender.visible = True
        Exit Sub
L1:
        ErrorProc("cmdYNK02_Click")
        GoTo L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Detail report with one row per order line. Orders are taken in ship-date and order-number
    ''' order.
    ''' </summary>
    Private Sub cmdYNK03_Click(sender As Object, e As EventArgs) _
    Handles cmdYNK03.Click
        On Error GoTo L1

        Dim m_SQL As String
        Dim mProgName As String

        Cursor = Cursors.WaitCursor

        Dim frm As New frmView

        Dim mStoreID As String = ""
        Dim mstrWhere As String = ""
        Dim mColumnValue As String = ""
        For ir As Integer = 1 To mfgStore.LastRow
            If mfgStore.RowData(ir) = "S" OrElse chkSelectALL.Checked = True Then
                mStoreID = mfgStore.Item(ir, 0)
                If mstrWhere <> "" Then mstrWhere += ","
                mstrWhere += QuotStr(mStoreID, False)
            End If
        Next

        If mstrWhere = "" Then
            frmMsg.ShowMsg(_T("請選擇要查詢的分店", ""), "", False)
            GoTo L0
        End If

        mProgName = cmdYNK03.Text
        frm.InitForm(7, mProgName)

        '表頭
        With frm.RPT
            '表頭
            .AddRow(mProgName)
            .AddRow(_T("統計日期:", "") & vbTab & txtDateB.Text & "-" & txtDateE.Text)
            .AddRow("")
            .AddRow(_T("店代號:", "") & vbTab & Replace(mstrWhere, "'", "", 1, -1, CompareMethod.Binary))

            '欄位名稱
            .ColNames = "storeid|shipdate|orderdate|orderno|itemname|qty|amt"
            .AddRow("")
            .AddRow("")
            .Item(.LastRow, 0) = "店別"
            .Item(.LastRow, 1) = "提領日"
            .Item(.LastRow, 2) = "訂單日"
            .Item(.LastRow, 3) = "訂單號碼"
            .Item(.LastRow, 4) = "品名"
            .Item(.LastRow, 5) = "數量"
            .Item(.LastRow, 6) = "金額"

            ' Headers are read first. Lines for each order are fetched one order at a time, so
            ' output rows stay grouped by order in header order.
            m_SQL = "select shipterm , orderno , shipdate from po_h where shipdate >= " + cnt.QuotDate(txtDateB.Text)
            m_SQL = m_SQL & "   and shipdate <= " + cnt.QuotDate(txtDateE.Text)
            m_SQL = m_SQL & "   and storeid in ( " & mstrWhere & ")"
            m_SQL = m_SQL & "   and status = '已取貨'   and ordertype <> 'P' "
            m_SQL = m_SQL & " order by shipdate , orderno "

            Dim mdrs As FitsRS = cnt.Execute(m_SQL, 0)
            Dim mrsItem As FitsRS
            Dim mOrderNo As String = ""
            Dim mshipterm As String = ""
            Dim mshipdate As String = ""
            Do While mdrs.EOF = False
                mOrderNo = mdrs("OrderNo") & ""
                mshipterm = mdrs("shipterm") & ""
                ' The ship date is formatted once per header as yyyy/MM/dd and reused for every
                ' line of that order.
                mshipdate = FormatFS(CVDate(mdrs("shipdate") & ""), "yyyy/MM/dd")
                mshipterm = cnt.CodeDscp("shipterm", mshipterm)

                m_SQL = "select storeid,itemname , qty , amt , orderno , orderdate "
                m_SQL = m_SQL & "  from po_I "
                ' Lines are matched to their header only by order number. The store filter is
                ' applied to the headers, not here.
                m_SQL = m_SQL & " where orderno = " & QuotStr(mOrderNo, False)
                m_SQL = m_SQL & " order by shipdate , orderno "
                mrsItem = cnt.Execute(m_SQL, 0)
                Do While mrsItem.EOF = False
                    .AddRow("")

                    ' LastCol covers the seven columns set by InitForm(7), each filled from the
                    ' line field named in ColNames.
                    For ir As Integer = 0 To .LastCol
                        Dim mField As String
                        Dim mValue As String

                        mField = .ColumnName(ir)
                        mValue = ""
                        mValue = mrsItem(mField)

                        If mField.ToLower() = "amt" Then
                            mValue = ValFS(mValue)
                        End If

                        If mField.ToLower() = "shipdate" Then
                            ' The shipdate column always shows the header's formatted ship date.
                            mValue = mshipdate
                        End If

                        .Item(.LastRow, ir) = mValue
                    Next
                    mrsItem.MoveNext()
                Loop

                ' Advancing the header only after all of its lines are written keeps each order's
                ' lines contiguous.
                mdrs.MoveNext()
            Loop
        End With

        Cursor = Cursors.Arrow
        frm.ShowForm("")

L0:
        On Error Resume Next
        Cursor = Cursors.Arrow
        sender.visible = True
        Exit Sub
L1:
        ErrorProc("cmdYNK03_Click")
        GoTo L0
        Resume Next
    End Sub
End Class
