' Builds store sales reports in a frmView grid over the date range mdDateB to mdDateE, and manages
' the store list's selection markers and the item picker. Each report handler checks the form with
' CheckForm and writes header rows. It then gives each day a pair of columns whose ColumnName
' embeds the date as yyyy/MM/dd, so FitsRS records can be written straight into cells by name. A
' total row is added last, using SumColumn from a remembered first data row. Store multi-selection
' lives in mfgStore.RowData as "S" and is read by CalcItemSales; the item picker keeps the chosen
' code in each text box's Tag.
Option Strict Off
Option Explicit On


Partial Public Class frmMain

    ''' <summary>
    ''' Time-slot report for the store on the current mfgStore row: one row per rpttimename, with a
    ''' transaction-count and amount column pair per day and a total pair at the end.
    ''' </summary>
    Private Sub cmdPrint_B_Click(sender As Object, e As EventArgs) Handles cmdPrint_B.Click
        If CheckForm(False) = False Then Exit Sub

        Dim sTitle As String
        Dim iCount As Integer
        Dim xFrm As frmView
        Dim poRS As FitsRS
        Dim sSQL As String
        Dim xRPT As FitsGrid
        Dim col As Integer
        Dim iBRow As Integer
        Dim liRow As Integer
        Dim row As Integer
        Dim sStoreID As String
        Dim dDate As Date
        Dim siNo As Integer
        Dim sOpDate As String
        Dim sRptTimeName As String
        Dim iSum As Integer
        Dim sKey As String

        ' Drops the last three characters of the button caption to form the report title.
        sTitle = Strings.Left(cmdPrint_B.Text, cmdPrint_B.Text.Length - 3)
        ' Days are counted inclusively. The grid gets column 0 for labels, two columns per day and
        ' two total columns. For 3 days that is 9 columns, with day pairs in 1–6 and totals in 7
        ' and 8 (LastCol - 1 and LastCol).
        iCount = DateDiff("d", mdDateB, mdDateE) + 1
        xFrm = New frmView
        xFrm.InitForm((iCount * 2) + 3, sTitle)

        row = mfgStore.Row
        ' Uses the grid's current row, not the "S" selection markers, so exactly one store is
        ' reported.
        If row < 1 OrElse row > mfgStore.LastRow Then
            frmMsg.ShowMsg(_T("請選擇一個分店", ""), "", False)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        sStoreID = mfgStore.Item(row, "storeid")

        xRPT = xFrm.RPT

        xRPT.Rows = 0
        xRPT.AddRow(sTitle)
        xRPT.AddRow("")
        xRPT.AddRow(_T("統計日期:", "") & Format(mdDateB, "yyyy/MM/dd") & "-" & Format(mdDateE, "yyyy/MM/dd"))
        xRPT.AddRow(_T("分店別:", "") & sStoreID)

        xRPT.AddRow("")
        col = 1
        xRPT.AddRow("")
        dDate = mdDateB
        ' ColData is set only on each pair's count (odd) column. The later weekday and weather
        ' loops rely on this, because they skip columns whose ColData is empty.
        For siNo = 1 To iCount
            xRPT.Item(xRPT.LastRow, col) = Format(dDate, "MM月dd日")
            xRPT.ColData(col) = Format(dDate, "yyyy/MM/dd")
            ' Naming both columns by date lets the data loop address cells as "Txn" & date and
            ' "Amt" & date, without computing column positions.
            xRPT.ColumnName(col) = "Txn" & xRPT.ColData(col)
            xRPT.ColumnName(col + 1) = "Amt" & xRPT.ColData(col)
            dDate = dDate.AddDays(1)
            col = col + 2
        Next

        xRPT.Item(xRPT.LastRow, xRPT.LastCol - 1) = _T("合計", "")
        xRPT.ColumnName(xRPT.LastCol - 1) = "TxnTotal"
        xRPT.ColumnName(xRPT.LastCol) = "AmtTotal"

        '-------------------------
        xRPT.AddRow("")
        For col = 1 To xRPT.LastCol
            sOpDate = xRPT.ColData(col)
            If sOpDate <> "" Then
                ' Only odd columns carry a date, so each weekday label sits above the count column
                ' of its pair.
                xRPT.Item(xRPT.LastRow, col) = CWeekDay(sOpDate)
            End If
        Next

        '-------------------------
        xRPT.AddRow("天氣")
        For col = 1 To xRPT.LastCol
            ' Weather is looked up once per day. It is the m_check remark up to the first "/"; an
            ' empty or numeric value falls back to "晴天".
            If col Mod 2 <> 0 AndAlso xRPT.ColData(col) <> "" Then
                sOpDate = xRPT.ColData(col)
                ' vSQL is not declared in this method and is also assigned in CalcItemSales.
                vSQL = "Select * from m_check where opdate = " & cnt.QuotDate(sOpDate)
                vSQL = vSQL & " and storeid =  " & QuotStr(sStoreID, False)
                poRS = cnt.Execute(vSQL)
                sKey = ""
                If poRS.EOF = False Then sKey = poRS("remark")
                liRow = InStr(sKey, "/")
                If liRow > 0 Then sKey = Strings.Left(sKey, liRow - 1)
                If (sKey = "") OrElse (IsNumeric(sKey)) Then sKey = "晴天"
                xRPT.Item(xRPT.LastRow, col) = sKey
            End If
        Next

        '-------------------------
        xRPT.AddRow(_T("時段", ""))
        For col = 1 To xRPT.LastCol
            If col Mod 2 = 1 Then
                xRPT.Item(xRPT.LastRow, col) = _T("交易數", "")
            Else
                xRPT.Item(xRPT.LastRow, col) = _T("金額", "")
            End If
        Next

        ' Creates the time-slot rows first, sorted by name, so the data loop below only has to
        ' find existing rows.
        sSQL = "select distinct rpttimename from rpttimesum"
        sSQL = sSQL & " where storeid =  " & QuotStr(sStoreID, False)
        sSQL = sSQL & " and opdate >= " & cnt.QuotDate(mdDateB)
        sSQL = sSQL & " and opdate <= " & cnt.QuotDate(mdDateE)
        sSQL = sSQL & " order by rpttimename "
        poRS = cnt.Execute(sSQL)

        ' The next AddRow lands at index Rows, so iBRow is the first time-slot row. The total row
        ' sums from here.
        iBRow = xRPT.Rows
        Do While poRS.EOF = False
            sRptTimeName = poRS(0)
            xRPT.AddRow(sRptTimeName)
            poRS.MoveNext()
        Loop

        ' Reads every slot record in the range. A record lands in the cell for its day and adds to
        ' the row's total pair.
        sSQL = " select opdate , rpttimename , salesnet , checkcount from rpttimesum "
        sSQL = sSQL & " where storeid =  " & QuotStr(sStoreID, False)
        sSQL = sSQL & " and opdate >= " & cnt.QuotDate(mdDateB)
        sSQL = sSQL & " and opdate <= " & cnt.QuotDate(mdDateE)
        poRS = cnt.Execute(sSQL)
        Do While poRS.EOF = False
            sOpDate = poRS("opdate")
            sRptTimeName = poRS("rpttimename")
            iSum = poRS("salesnet")
            iCount = poRS("checkcount")
            ' Normalizes the database date to yyyy/MM/dd so it matches the date part of the column
            ' names.
            sOpDate = Format(CVDate(sOpDate), "yyyy/MM/dd")
            liRow = xRPT.FindRow(sRptTimeName, 1, 0)
            ' Only a positive FindRow result is filled; any other result drops the record.
            If liRow > 0 Then
                xRPT.Item(liRow, "Txn" & sOpDate) = iCount
                xRPT.Item(liRow, "Amt" & sOpDate) = iSum
                ' Val turns a still-empty total cell into 0, so the first record starts the
                ' running sum.
                xRPT.Item(liRow, "AmtTotal") = Val(xRPT.Item(liRow, "AmtTotal")) + iSum
                xRPT.Item(liRow, "TxnTotal") = Val(xRPT.Item(liRow, "TxnTotal")) + iCount
            End If
            poRS.MoveNext()
        Loop
        '-------------------------
        '每一行計算合計
        xRPT.AddRow(_T("合計", ""))

        ' Every column, total pair included, is summed from iBRow down to the row just above the
        ' new total row.
        For col = 1 To xRPT.LastCol
            '每一行計算合計
            xRPT.Item(xRPT.LastRow, col) = xRPT.SumColumn(col, iBRow, xRPT.LastRow - 1)
        Next

        Me.Cursor = Cursors.Arrow
        xFrm.ShowDialog()
        xFrm.Close()
    End Sub

    ''' <summary>
    ''' Check-amount distribution for the current store. Each row is an amount band; each day has a
    ''' pair of columns holding the number of checks and that band's percentage share of the day.
    ''' </summary>
    Private Sub cmdPrint_C_Click(sender As Object, e As EventArgs) Handles cmdPrint_C.Click
        If CheckForm(False) = False Then Exit Sub

        Dim sTitle As String
        Dim iCount As Integer
        Dim xFrm As frmView
        Dim row As Integer
        Dim col As Integer
        Dim sStoreID As String
        Dim dDate As Date
        Dim siNo As Integer
        Dim sOpDate As String
        Dim dRate As Decimal
        Dim iAGR As Integer
        Dim iCount2 As Integer
        Dim iBRow As Integer
        Dim xRPT As FitsGrid

        iCount = DateDiff("d", mdDateB, mdDateE) + 1
        xFrm = New frmView
        sTitle = Strings.Left(cmdPrint_C.Text, cmdPrint_C.Text.Length - 3)
        xFrm.InitForm((iCount * 2) + 3, sTitle)

        row = mfgStore.Row
        If row < 1 OrElse row > mfgStore.LastRow Then
            frmMsg.ShowMsg(_T("請選擇一個分店", ""), "", False)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        sStoreID = mfgStore.Item(row, "storeid")

        xRPT = xFrm.RPT

        xRPT.Rows = 0
        xRPT.AddRow(sTitle)
        xRPT.AddRow("")
        xRPT.AddRow(_T("統計日期:", "") & Format(mdDateB, "yyyy/MM/dd") & "-" & Format(mdDateE, "yyyy/MM/dd"))
        xRPT.AddRow(_T("分店別:", "") & sStoreID)

        xRPT.AddRow("")
        col = 1
        xRPT.AddRow("")
        dDate = mdDateB
        For siNo = 1 To iCount
            xRPT.Item(xRPT.LastRow, col) = Format(dDate, "MM月dd日")
            xRPT.ColData(col) = Format(dDate, "yyyy/MM/dd")
            xRPT.ColumnName(col) = "Count" & xRPT.ColData(col)
            xRPT.ColumnName(col + 1) = "Rate" & xRPT.ColData(col)
            dDate = dDate.AddDays(1)
            col = col + 2
        Next

        xRPT.Item(xRPT.LastRow, xRPT.LastCol - 1) = _T("小計", "")
        xRPT.ColumnName(xRPT.LastCol - 1) = "CountTotal"
        xRPT.ColumnName(xRPT.LastCol) = "RateTotal"

        '-------------------------
        xRPT.AddRow("")
        For col = 1 To xRPT.LastCol
            sOpDate = xRPT.ColData(col)
            If sOpDate <> "" Then
                xRPT.Item(xRPT.LastRow, col) = CWeekDay(sOpDate)
            End If
        Next

        '-------------------------
        xRPT.AddRow(_T("金額", ""))
        For col = 1 To xRPT.LastCol
            If col Mod 2 = 1 Then
                xRPT.Item(xRPT.LastRow, col) = _T("次數", "")
            Else
                xRPT.Item(xRPT.LastRow, col) = _T("佔比", "")
            End If
        Next
        '-----------------------------
        iBRow = xRPT.Rows

        ' Each call appends one band row, in this fixed order. Both bounds are inclusive, and an
        ' upper bound of -1 makes the last band open-ended.
        CalcPrintC(xFrm.RPT, 0, 50, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 51, 100, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 101, 150, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 151, 200, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 201, 250, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 251, 300, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 301, 350, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 351, 400, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 401, 500, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 501, 600, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 601, 700, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 701, 800, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 801, 900, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 901, 1200, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 1201, 1500, sStoreID, mdDateB, mdDateE)

        CalcPrintC(xFrm.RPT, 1501, -1, sStoreID, mdDateB, mdDateE)

        '-------------------------
        '每一行計算合計
        xRPT.AddRow(_T("合計", ""))

        ' Count columns get the column sum over all band rows, while share columns are simply
        ' labeled "100%".
        For col = 1 To xRPT.LastCol
            If col Mod 2 = 1 Then
                '每一行計算合計
                xRPT.Item(xRPT.LastRow, col) = xRPT.SumColumn(col, iBRow, xRPT.LastRow - 1)
            Else
                xRPT.Item(xRPT.LastRow, col) = "100%"
            End If
        Next

        '-------------------------
        '每一行個別計算百分比
        For col = 1 To xRPT.LastCol
            ' For each share column, the day total comes from the count column to its left on the
            ' total row. A share is Int(count*10000/total + 0.5)/100. For 3 of 8: 30000/8 = 3750,
            ' plus 0.5 gives Int 3750, divided by 100 gives "37.5%". A zero count or zero total
            ' gives "0.00%".
            If col Mod 2 = 0 Then
                iAGR = Val(xRPT.Item(xRPT.LastRow, col - 1))
                For row = iBRow To xRPT.LastRow - 1
                    dRate = 0
                    If iAGR <> 0 Then
                        iCount2 = Val(xRPT.Item(row, col - 1))
                        If iCount2 = 0 Then
                            xRPT.Item(row, col) = "0.00%"
                        Else
                            xRPT.Item(row, col) = Int((iCount2 * 10000) / iAGR + 0.5) / 100 & "%"
                        End If
                    Else
                        xRPT.Item(row, col) = "0.00%"
                    End If
                Next
            End If
        Next

        Me.Cursor = Cursors.Arrow
        xFrm.ShowDialog()
        xFrm.Close()

    End Sub

    ''' <summary>
    ''' Appends one labeled band row and fills its per-day counts and CountTotal from ocheck. Checks
    ''' with delmark 'X' are excluded. The share columns of this row are left for the caller.
    ''' </summary>
    Private Sub CalcPrintC(ByRef rptGrid As FitsGrid, piAmtB As Integer, piAmtE As Integer, psStoreID As String, pdDateB As Date, pdDateE As Date)
        Dim poRS As FitsRS
        Dim sSQL As String
        Dim iCount As Integer
        Dim sOpDate As String

        If piAmtE > -1 Then
            ' The label is "B-E" for a bounded band, or B followed by "以上" when the band is
            ' open-ended.
            rptGrid.AddRow(piAmtB & "-" & piAmtE)
        Else
            rptGrid.AddRow(piAmtB & _T("以上", ""))
        End If

        sSQL = "select opdate, count(*) as recCount from ocheck "
        sSQL = sSQL & " where storeid =  " & QuotStr(psStoreID, False)
        sSQL = sSQL & " and opdate >= " & cnt.QuotDate(pdDateB)
        sSQL = sSQL & " and opdate <= " & cnt.QuotDate(pdDateE)
        sSQL = sSQL & " and checkamt>= " & piAmtB
        ' piAmtE of -1 leaves out the upper limit, so all amounts at or above piAmtB count.
        If piAmtE > -1 Then sSQL = sSQL & " and checkamt <= " & piAmtE
        sSQL = sSQL & " and delmark <> 'X' "
        sSQL = sSQL & " group by opdate "
        poRS = cnt.Execute(sSQL)
        Do While poRS.EOF = False
            sOpDate = poRS("opdate")
            iCount = poRS("recCount")
            sOpDate = Format(CVDate(sOpDate), "yyyy/MM/dd")
            ' The grouped date is reformatted so "Count" & date matches the column names set by
            ' cmdPrint_C_Click. CountTotal accumulates over the days.
            rptGrid.Item(rptGrid.LastRow, "Count" & sOpDate) = iCount
            rptGrid.Item(rptGrid.LastRow, "CountTotal") = Val(rptGrid.Item(rptGrid.LastRow, "CountTotal")) + iCount
            poRS.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' Clears every "S" marker and restores the default colors, leaving no store selected for
    ''' CalcItemSales.
    ''' </summary>
    Private Sub cmdClearStore_Click(sender As Object, e As EventArgs) Handles cmdClearStore.Click
        Dim row As Integer

        For row = 1 To mfgStore.LastRow
            mfgStore.RowData(row) = ""
            mfgStore.SetRowBackColor(row, Color.White)
            mfgStore.SetRowForeColor(row, Color.Black)
        Next
    End Sub

    ''' <summary>
    ''' Toggles the clicked store between selected ("S", blue on yellow) and unselected ("" with
    ''' white and black). The RowData value, not the color, is what CalcItemSales reads.
    ''' </summary>
    Private Sub fgStore_Click(sender As Object, e As EventArgs) Handles fgStore.Click
        Dim sV As String
        Dim row As Integer

        row = mfgStore.Row
        If row < 1 OrElse row > mfgStore.LastRow Then Exit Sub

        sV = mfgStore.RowData(row)

        If sV = "" Then
            mfgStore.RowData(row) = "S"
            mfgStore.SetRowBackColor(row, Color.Blue)
            mfgStore.SetRowForeColor(row, Color.Yellow)
        Else
            mfgStore.RowData(row) = ""
            mfgStore.SetRowBackColor(row, Color.White)
            mfgStore.SetRowForeColor(row, Color.Black)
        End If

    End Sub

    ''' <summary>
    ''' Handles both item-picker buttons and tells them apart by the sender's Name. The chosen name
    ''' goes to the text box and fmMenuItem.ItemCode to its Tag. If showForm returns False, neither
    ''' box changes.
    ''' </summary>
    Private Sub cmdSelectItem_Click(sender As Object, e As EventArgs) Handles cmdSelectItem.Click, cmdSelectItem2.Click
        Dim b As C1.Win.C1Input.C1Button
        Dim sItemName As String
        Dim iTypeNo As Integer

        Me.Cursor = Cursors.WaitCursor

        sItemName = ""
        If fmMenuItem.showForm(cnt, sItemName, iTypeNo) Then
            b = TryCast(sender, C1.Win.C1Input.C1Button)

            If b.Name = "cmdSelectItem" Then
                Me.txtItemName.Text = sItemName
                Me.txtItemName.Tag = fmMenuItem.ItemCode
            Else
                Me.txtItemName2.Text = sItemName
                Me.txtItemName2.Tag = fmMenuItem.ItemCode
            End If
        End If

        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Item sales per store for the item in the first picker, counting all orders (pbCust False).
    ''' </summary>
    Private Sub cmdPrint_E_Click(sender As Object, e As EventArgs) Handles cmdPrint_E.Click
        If txtItemName.Text = "" Then
            frmMsg.ShowMsg(_T("請先選擇單品", ""), "", False)
            Exit Sub
        End If

        Dim sTitle As String

        sTitle = Strings.Left(cmdPrint_E.Text, cmdPrint_E.Text.Length - 3)
        CalcItemSales(sTitle, txtItemName.Tag, txtItemName.Text, False)
    End Sub

    ''' <summary>
    ''' Builds a day-by-store table of quantity and amount for one item. Each selected store's own
    ''' database is queried through BHQ.GetStoreByID. Per-day cells add into the right-hand total
    ''' pair, and a subtotal row holds each store's column sums.
    ''' </summary>
    Private Sub CalcItemSales(psPrintTitle As String, psItemCode As String, psItemName As String, pbCust As Boolean)
        If CheckForm(False) = False Then Exit Sub
        Dim oStore As FitsConnection = Nothing
        Dim xFrm As New frmView
        Dim iCount As Integer
        Dim iRow As Integer
        Dim col As Integer
        Dim xRPT As FitsGrid
        Dim iBRow As Integer
        Dim dDate As Date
        Dim sStoreID As String
        Dim poRS As FitsRS
        Dim sOpDate As String
        Dim lQty As Long
        Dim lAmt As Long
        Dim iFindRow As Integer
        Dim iQty As Integer
        Dim iAmt As Integer
        Dim iSQty As Integer
        Dim iSAmt As Integer
        '---------------------------
        If chkSelectALL.Checked Then
            ' With select-all, every store row is counted. Otherwise only rows marked "S" are
            ' counted, and this must match the header loop below.
            iCount = mfgStore.Rows - 1
        Else
            For iRow = 1 To mfgStore.LastRow
                If mfgStore.RowData(iRow) = "S" Then
                    iCount = iCount + 1
                End If
            Next
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Columns: 0 holds the item code, 1 the name, a qty/amount pair per store from column 2,
        ' then the total pair. For 3 stores that is 10 columns: stores at 2, 4 and 6, totals at 8
        ' and 9.
        xFrm.InitForm((iCount * 2) + 4, psPrintTitle)

        xRPT = xFrm.RPT

        xRPT.AddRow(psPrintTitle)
        xRPT.AddRow("")
        xRPT.AddRow("")

        col = 2
        For iRow = 1 To mfgStore.LastRow
            If mfgStore.RowData(iRow) = "S" OrElse chkSelectALL.Checked = True Then
                xRPT.Item(xRPT.LastRow, col) = mfgStore.Item(iRow, 0)
                ' The store cell from mfgStore column 0 is also the column name. It is read back
                ' later as the store ID for GetStoreByID.
                xRPT.ColumnName(col) = mfgStore.Item(iRow, 0)
                col = col + 2
            End If
        Next

        xRPT.Item(xRPT.LastRow, xRPT.LastCol - 1) = _T("合計", "")
        xRPT.ColumnName(xRPT.LastCol - 1) = "TotalQty"
        xRPT.ColumnName(xRPT.LastCol) = "TotalAmt"

        xRPT.AddRow("")
        xRPT.Item(xRPT.LastRow, 0) = psItemCode
        xRPT.Item(xRPT.LastRow, 1) = psItemName

        For col = 2 To xRPT.LastCol
            If col Mod 2 = 0 Then
                xRPT.Item(xRPT.LastRow, col) = _T("數量", "")
            Else
                xRPT.Item(xRPT.LastRow, col) = _T("金額", "")
            End If
        Next


        dDate = mdDateB
        ' Date rows start after the header row, one per day. RowData keeps the full date because
        ' the MM/dd label alone is ambiguous across years.
        iBRow = xRPT.LastRow + 1
        Do While dDate <= mdDateE
            xRPT.AddRow(Format(dDate, "MM/dd"))
            xRPT.RowData(xRPT.LastRow) = Format(dDate, "yyyy/MM/dd")
            dDate = dDate.AddDays(1)
        Loop

        xRPT.AddRow(_T("小計", ""))
        ' Visits only even columns up to LastCol - 2, which are the per-store quantity columns.
        ' The trailing total pair is skipped.
        For col = 2 To xRPT.LastCol - 2 Step 1
            If col Mod 2 <> 1 Then
                sStoreID = xRPT.ColumnName(col)

                oStore = BHQ.GetStoreByID(sStoreID)
                ' A store that cannot be reached is logged and its columns stay blank, including
                ' its subtotal.
                If oStore Is Nothing Then
                    WriteLog(_T("無法連線到分店資料庫:", "") & sStoreID)
                    Continue For
                End If
                vSQL = "Select opdate , sum(qty) as sumQty , sum(amt) as sumAmt from orderi "
                ' Orders are matched on item name. The item code appears only in the header row.
                vSQL = vSQL & " where itemname =  " & QuotStr(psItemName, False)
                vSQL = vSQL & " and opdate >= " & oStore.QuotDate(mdDateB)
                vSQL = vSQL & " and opdate <= " & oStore.QuotDate(mdDateE)
                ' With pbCust, only order lines whose refcheckno is the checkno of a check in
                ' range with a non-empty vipno are counted.
                If pbCust Then
                    vSQL = vSQL & " and refcheckno in ( "
                    vSQL = vSQL & " select distinct checkno from ocheck "
                    vSQL = vSQL & " where opdate >= " & oStore.QuotDate(mdDateB)
                    vSQL = vSQL & " and opdate <= " & oStore.QuotDate(mdDateE)
                    vSQL = vSQL & " and vipno <> '' "
                    vSQL = vSQL & " )"
                End If
                vSQL = vSQL & " group by opdate  "
                poRS = oStore.Execute(vSQL)

                Do While poRS.EOF = False
                    sOpDate = poRS(0)
                    iQty = Val(poRS("sumQty"))
                    iAmt = Val(poRS("sumAmt"))
                    ' Date rows follow one a day from iBRow (MM/dd labels repeat over a year).
                    iFindRow = iBRow + DateDiff("d", mdDateB, CVDate(sOpDate))
                    ' Only a row index above 0 is written.
                    If iFindRow > 0 Then
                        xRPT.Item(iFindRow, col) = iQty
                        xRPT.Item(iFindRow, col + 1) = iAmt

                        ' Adds this store's figures to the row's cross-store totals; Val treats an
                        ' empty cell as 0.
                        iSQty = Val(xRPT.Item(iFindRow, "TotalQty"))
                        iSAmt = Val(xRPT.Item(iFindRow, "TotalAmt"))
                        xRPT.Item(iFindRow, "TotalQty") = iSQty + iQty
                        xRPT.Item(iFindRow, "TotalAmt") = iSAmt + iAmt

                    End If
                    poRS.MoveNext()
                Loop
                ' The store's subtotal is the sum of its column over the date rows, from iBRow to
                ' the row above the subtotal row.
                lQty = xRPT.SumColumn(col, iBRow, xRPT.LastRow - 1)
                xRPT.Item(xRPT.LastRow, col) = lQty
                lAmt = xRPT.SumColumn(col + 1, iBRow, xRPT.LastRow - 1)
                xRPT.Item(xRPT.LastRow, col + 1) = lAmt

            End If
        Next

        '----------------------------------
        Me.Cursor = Cursors.Arrow

        xFrm.ShowDialog()
        xFrm.Close()
    End Sub
    '個人客銷售分析
    Private Sub cmdPrint_H_Click(sender As Object, e As EventArgs) Handles cmdPrint_H.Click
        ' Same report as cmdPrint_E, but uses the second picker and pbCust True, so only orders on
        ' checks with a vipno count.
        If txtItemName2.Text = "" Then
            frmMsg.ShowMsg(_T("請先選擇單品", ""), "", False)
            Exit Sub
        End If
        Dim sTitle As String

        sTitle = Strings.Left(cmdPrint_H.Text, cmdPrint_H.Text.Length - 3)
        CalcItemSales(sTitle, txtItemName2.Tag, txtItemName2.Text, True)

    End Sub

    ''' <summary>
    ''' Passes the first picker's item to CalcItemSalesTime, counting all orders (pbCust False).
    ''' </summary>
    Private Sub cmdPrint_F_Click(sender As Object, e As EventArgs) Handles cmdPrint_F.Click
        If txtItemName.Text = "" Then
            frmMsg.ShowMsg(_T("請先選擇單品", ""), "", False)
            Exit Sub
        End If
        Dim sTitle As String

        sTitle = Strings.Left(cmdPrint_F.Text, cmdPrint_F.Text.Length - 3)
        CalcItemSalesTime(sTitle, txtItemName.Tag, txtItemName.Text, False)
    End Sub
End Class
