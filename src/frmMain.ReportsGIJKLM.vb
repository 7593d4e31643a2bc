' Builds the item-sales and table-type reports behind several print buttons on the main form. Each
' report fills a frmView grid and shows it modally. The grid has code and name in columns 0–1, a
' quantity/amount column pair per store or per date, and TotalQty/TotalAmt pairs at the right end.
' Store figures come from each branch database through BHQ, and the weekday report reads the
' head-office ordersum table through cnt. CheckForm runs first, and the date range mdDateB–mdDateE
' and the weekday miWeekDay set elsewhere on the form drive the queries. Tab from ControlChars
' separates the fields of the table-type report rows.
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class frmMain

    ''' <summary>
    ''' Reports one item's quantity and amount per time slot for each chosen store. Rows are the
    ''' slots listed in RPTTIMESET and column pairs are the stores; a subtotal row closes the grid.
    ''' The item is matched in orderi by name only, so psItemCode is displayed but never queried.
    ''' When pbCust is True, only checks with a non-empty vipno count.
    ''' </summary>
    Private Sub CalcItemSalesTime(ByVal psPrintTitle As String, ByVal psItemCode As String, _
                                  ByVal psItemName As String, ByVal pbCust As Boolean)
        If CheckForm() = False Then Return
        Dim frmV As New frmView, liStoreRow As Integer
        Dim liStoreCnt As Integer = 0
        Dim liRow, iCol As Integer
        Dim rs1, rs3 As FitsRS
        ' The store count sizes the grid. With Select All checked it is every grid row except row
        ' 0; otherwise it is the rows whose RowData is "S".
        If chkSelectALL.Checked = True Then
            liStoreCnt = mfgStore.Rows - 1
        Else
            For liStoreRow = 1 To mfgStore.LastRow
                If mfgStore.RowData(liStoreRow) = "S" Then
                    liStoreCnt = liStoreCnt + 1
                End If
            Next
        End If
        ' \t 數量,金額 	小計
        ' \t C1 , C2 	小計-C1 , 小計-C2
        frmV.InitForm(liStoreCnt * 2 + 4, psPrintTitle)
        Cursor = Cursors.WaitCursor
        ' The grid has two columns per store plus four others (code, name, TotalQty, TotalAmt).
        ' With 3 stores that is 10 columns, LastCol = 9: the stores sit at 2/3, 4/5 and 6/7, and
        ' the totals at 8/9.
        With frmV.RPT
            .AddRow(psPrintTitle)
            .AddRow()
            .AddRow()
            iCol = 2
            ' Store IDs go into the third header row and also become the column names. The query
            ' loop below reads each store ID back from its even column, so this must use the same
            ' selection test as the count above.
            For liStoreRow = 1 To mfgStore.LastRow
                If mfgStore.RowData(liStoreRow) = "S" OrElse chkSelectALL.Checked = True Then
                    .Item(.LastRow, iCol) = mfgStore.Item(liStoreRow, 0)
                    .ColumnName(iCol) = mfgStore.Item(liStoreRow, 0)
                    iCol = iCol + 2
                End If
            Next
            .Item(.LastRow, .LastCol - 1) = bmBase._T("合計")
            .ColumnName(.LastCol - 1) = "TotalQty"
            .ColumnName(.LastCol) = "TotalAmt"
            .AddRow()
            .Item(.LastRow, 0) = psItemCode
            .Item(.LastRow, 1) = psItemName
            ' Even columns get the quantity label and odd ones the amount label. Because the total
            ' pair starts on an even column (8 in the 3-store example), it follows the same
            ' pattern.
            For iCol = 2 To .LastCol
                If iCol Mod 2 = 0 Then
                    .Item(.LastRow, iCol) = bmBase._T("數量")
                Else
                    .Item(.LastRow, iCol) = bmBase._T("金額")
                End If
            Next
            Dim liRow3 As Integer
            ' liRow3 marks the first data row, which is also the lower bound of the subtotal sums.
            liRow3 = .LastRow + 1
            Dim lsTimeB, lsTimeE As String
            ' Each time slot becomes one row holding its begin time in column 0 and its end time
            ' in column 1. The query loop reads these cells back as the BillTime bounds.
            vSQL = "select * from RPTTIMESET order by listno  "
            rs3 = cnt.Execute(vSQL)
            While rs3.EOF = False
                lsTimeB = rs3("TimeB")
                lsTimeE = rs3("TimeE")
                .AddRow()
                .Item(.LastRow, 0) = lsTimeB
                .Item(.LastRow, 1) = lsTimeE
                rs3.movenext()
            End While
            ' The subtotal row is the last row, so the data rows run from liRow3 to LastRow - 1.
            .AddRow(bmBase._T("小計"))
            Dim lsStoreID As String
            Dim cntS As FitsConnection
            ' Only even columns up to LastCol - 2 are visited, so each store is handled once
            ' through its quantity column and the total pair is skipped. In the 3-store example
            ' that is 2, 4 and 6.
            For iCol = 2 To .LastCol - 2
                If iCol Mod 2 <> 1 Then
                    lsStoreID = .ColumnName(iCol)
                    cntS = BHQ.GetStoreByID(lsStoreID)
                    ' A store that cannot be reached is logged and skipped, and its columns stay
                    ' blank.
                    If cntS Is Nothing Then
                        bmBase.WriteLog(bmBase._T("無法連線到分店資料庫:") & lsStoreID)
                        Continue For
                    End If
                    Dim lsTime1, lsTime2 As String
                    Dim liQty, liAmt As Integer
                    Dim liColQ, liColA As Integer
                    ' One query runs per time slot. It covers checks dated in mdDateB–mdDateE
                    ' whose BillTime falls between the slot's bounds, inclusive at both ends and
                    ' compared as quoted strings.
                    For liRow = liRow3 To .LastRow - 1
                        lsTime1 = .Item(liRow, 0)
                        lsTime2 = .Item(liRow, 1)
                        vSQL = "Select sum(qty) as sumQty , sum(amt) as sumAmt from orderi "
                        vSQL = vSQL & " where itemname =  " & QuotStr(psItemName)
                        If pbCust = True Then
                            vSQL = vSQL & " and refcheckno in ( "
                            vSQL = vSQL & " select distinct checkno from ocheck "
                            vSQL = vSQL & " where opdate >= " & cntS.QuotDate(mdDateB)
                            vSQL = vSQL & " and opdate <= " & cntS.QuotDate(mdDateE)
                            vSQL = vSQL & " and BillTime >= " & QuotStr(lsTime1)
                            vSQL = vSQL & " and BillTime <= " & QuotStr(lsTime2)
                            vSQL = vSQL & " and vipno <> '' "
                            vSQL = vSQL & " )"
                        Else
                            vSQL = vSQL & " and refcheckno in ( "
                            vSQL = vSQL & " select distinct checkno from ocheck "
                            vSQL = vSQL & " where opdate >= " & cntS.QuotDate(mdDateB)
                            vSQL = vSQL & " and opdate <= " & cntS.QuotDate(mdDateE)
                            vSQL = vSQL & " and BillTime >= " & QuotStr(lsTime1)
                            vSQL = vSQL & " and BillTime <= " & QuotStr(lsTime2)
                            vSQL = vSQL & " )"
                        End If
                        rs1 = cntS.Execute(vSQL)
                        ' Both values are reset for each slot, so a query returning no row writes
                        ' 0 instead of the previous slot's figures.
                        liQty = 0
                        liAmt = 0
                        If rs1.EOF = False Then
                            liQty = Val(rs1("sumQty"))
                            liAmt = Val(rs1("sumAmt"))
                        End If
                        .Item(liRow, iCol) = liQty
                        .Item(liRow, iCol + 1) = liAmt
                        ' The store's figures are added to what the total columns already hold, so
                        ' totals build up across stores. For example, a qty of 3 at store A and 5
                        ' at store B leaves TotalQty = 8 on that row.
                        liColQ = Val(.Item(liRow, "TotalQty"))
                        liColA = Val(.Item(liRow, "TotalAmt"))
                        .Item(liRow, "TotalQty") = liColQ + liQty
                        .Item(liRow, "TotalAmt") = liColA + liAmt
                    Next
                    ' The store's subtotal sums its quantity and amount columns over the slot rows
                    ' only, leaving out the subtotal row itself.
                    Dim lnA As Long = .SumColumn(iCol, liRow3, .LastRow - 1)
                    .Item(.LastRow, iCol) = lnA
                    lnA = .SumColumn(iCol + 1, liRow3, .LastRow - 1)
                    .Item(.LastRow, iCol + 1) = lnA
                End If
            Next

        End With
        Cursor = Cursors.Arrow
        frmV.ShowDialog()
        frmV.Close()
    End Sub
    ''' <summary>
    ''' Requires an item to be picked first. The item's code comes from txtItemName2.Tag and its
    ''' name from the text, and the report counts member (vipno) checks only.
    ''' </summary>
    Private Sub cmdPrint_I_Click(sender As Object, e As EventArgs) Handles cmdPrint_I.Click

        If txtItemName2.Text = "" Then
            frmMsg.ShowMsg(bmBase._T("請先選擇單品"))
            Exit Sub
        End If
        ' The report title is the button caption with its last three characters removed. The same
        ' rule is used by every print button here.
        Dim lsPrintTitle As String = Strings.Left(cmdPrint_I.Text, cmdPrint_I.Text.Length - 3)
        CalcItemSalesTime(lsPrintTitle, txtItemName2.Tag, txtItemName2.Text, True)

    End Sub

    ''' <summary>
    ''' Logs the run, then builds the all-items report over all checks, not only member checks.
    ''' </summary>
    Private Sub cmdPrint_G_Click(sender As Object, e As EventArgs) Handles cmdPrint_G.Click
        Dim lsPrintTitle As String = Strings.Left(cmdPrint_G.Text, cmdPrint_G.Text.Length - 3)
        WriteLog(bmBase._T("執行作業:") & lsPrintTitle)
        CalcSalesItem(lsPrintTitle, False)
    End Sub

    ''' <summary>
    ''' Reports every menu item's quantity and amount per chosen store over the date range, with
    ''' column totals and a subtotal row. Figures are grouped by item name and placed on the row
    ''' whose name matches. When pbCust is True, only checks with a non-empty vipno count.
    ''' </summary>
    Private Sub CalcSalesItem(ByVal psPrintTitle As String, ByVal pbCust As Boolean)
        ' Any runtime error jumps to L1, which reports it and resumes at the statement after the
        ' one that failed. The rest of the report therefore still builds and shows.
        On Error GoTo L1
        If CheckForm() = False Then Return
        Cursor = Cursors.WaitCursor
        Dim frmV As New frmView, liStoreRow As Integer
        Dim liStoreCnt As Integer = 0
        Dim liRow, iCol As Integer
        Dim cntS As FitsConnection, liRow2 As Integer
        Dim rs1 As FitsRS
        If chkSelectALL.Checked Then
            liStoreCnt = mfgStore.Rows - 1
        Else
            For liStoreRow = 1 To mfgStore.LastRow
                If mfgStore.RowData(liStoreRow) = "S" Then
                    liStoreCnt = liStoreCnt + 1
                End If
            Next
        End If
        ' \t 數量,金額 	小計
        ' \t C1 , C2 	小計-C1 , 小計-C2
        frmV.InitForm(liStoreCnt * 2 + 4, psPrintTitle)
        With frmV.RPT
            .AddRow(psPrintTitle)
            .AddRow()
            .AddRow()
            iCol = 2
            For liStoreRow = 1 To mfgStore.LastRow
                If mfgStore.RowData(liStoreRow) = "S" OrElse chkSelectALL.Checked Then
                    .Item(.LastRow, iCol) = mfgStore.Item(liStoreRow, 0)
                    .ColumnName(iCol) = mfgStore.Item(liStoreRow, 0)
                    iCol = iCol + 2
                End If
            Next
            .Item(.LastRow, .LastCol - 1) = bmBase._T("合計")
            .ColumnName(.LastCol - 1) = "TotalQty"
            .ColumnName(.LastCol) = "TotalAmt"
            .AddRow()
            .Item(.LastRow, 0) = bmBase._T("產品編號 ")
            .Item(.LastRow, 1) = bmBase._T("產品名稱 ")
            For iCol = 2 To .LastCol
                If iCol Mod 2 = 0 Then
                    .Item(.LastRow, iCol) = bmBase._T("數量")
                Else
                    .Item(.LastRow, iCol) = bmBase._T("金額")
                End If
            Next
            ' liRow2 is the first item row and the lower bound of each subtotal sum.
            liRow2 = .LastRow + 1
            ' 先列出所有產品項目
            Dim lsItemCode, lsItemName As String
            ' Lists the menu items with typeno and itemno under 900, in type and item order. These
            ' rows fix the order of the report; the sales queries only fill them in.
            vSQL = "select ItemCode , ItemName , Remark from menuItem where typeno < 900 and itemno < 900 order by typeno , itemNo  "
            rs1 = cnt.Execute(vSQL)
            While rs1.EOF = False
                lsItemCode = rs1("ItemCode")
                lsItemName = rs1("ItemName")
                .AddRow()
                .Item(.LastRow, 0) = lsItemCode
                .Item(.LastRow, 1) = lsItemName
                rs1.movenext()
            End While
            .AddRow(bmBase._T("小計"))
            '再逐一分店統計
            Dim lsStoreID, lsStoreCnt As String
            Dim nRowQ, nRowA As Long
            ' Visits each store's quantity column, as in CalcItemSalesTime. Here each store gets
            ' its own connection, built from BHQ's connection string and closed after use.
            For iCol = 2 To .LastCol - 2
                If iCol Mod 2 <> 1 Then
                    lsStoreID = .ColumnName(iCol)
                    lsStoreCnt = BHQ.GetStoreCntStr(lsStoreID)
                    cntS = New FitsConnection(lsStoreCnt)
                    ' A store whose connection does not open is logged along with its connection
                    ' string and skipped.
                    If cntS.Open <> True Then
                        bmBase.WriteLog(bmBase._T("無法連線到分店資料庫:") & lsStoreID & "-" & lsStoreCnt)
                        Continue For
                    End If
                    Pause(3)
                    vSQL = "Select itemName , sum(qty) as sumQty , sum(amt) as sumAmt from orderi "
                    vSQL = vSQL & " where opdate >= " & cntS.QuotDate(mdDateB)
                    vSQL = vSQL & " and opdate <= " & cntS.QuotDate(mdDateE)
                    ' When the option is checked, order lines with a zero amount are left out of
                    ' the sums.
                    If chkNoCalcByZero.Checked = True Then
                        vSQL = vSQL & " and amt <> 0 "
                    End If
                    If pbCust = True Then
                        vSQL = vSQL & " and refcheckno in ( "
                        vSQL = vSQL & " select distinct checkno from ocheck "
                        vSQL = vSQL & " where opdate >= " & cntS.QuotDate(mdDateB)
                        vSQL = vSQL & " and opdate <= " & cntS.QuotDate(mdDateE)
                        vSQL = vSQL & " and vipno <> '' "
                        vSQL = vSQL & " )"
                    End If
                    ' One grouped query per store returns a row for each item name sold in the
                    ' range.
                    vSQL = vSQL & " group by itemname "
                    rs1 = cntS.Execute(vSQL)
                    Dim liQty, liAmt As Integer
                    Dim liColQ, liColA As Integer
                    Dim lsItemName2 As String
                    While rs1.EOF = False
                        lsItemName2 = rs1("ItemName")
                        liQty = Val(rs1("sumQty"))
                        liAmt = Val(rs1("sumAmt"))
                        ' The sold item is matched to a listed row by name. Names that match no
                        ' listed row (liRow not above 0) are dropped, so their sales count toward
                        ' neither the totals nor the subtotal.
                        liRow = .FindRow(lsItemName2, 1, 1)
                        If liRow > 0 Then
                            .Item(liRow, iCol) = liQty
                            .Item(liRow, iCol + 1) = liAmt
                            liColQ = Val(.Item(liRow, "TotalQty"))
                            liColA = Val(.Item(liRow, "TotalAmt"))
                            .Item(liRow, "TotalQty") = liColQ + liQty
                            .Item(liRow, "TotalAmt") = liColA + liAmt
                        End If
                        rs1.movenext()
                    End While
                    ' The subtotal row sums the item rows only, from liRow2 to the row above it.
                    nRowQ = .SumColumn(iCol, liRow2, .LastRow - 1)
                    .Item(.LastRow, iCol) = nRowQ
                    nRowA = .SumColumn(iCol + 1, liRow2, .LastRow - 1)
                    .Item(.LastRow, iCol + 1) = nRowA
                    cntS.Close()
                End If
            Next

        End With
        Cursor = Cursors.Arrow
        frmV.ShowDialog()
        frmV.Close()
' Normal completion reaches L0, which turns off the error trap and leaves the method. This keeps
' execution from falling into the L1 handler.
L0:
        On Error Resume Next
        Exit Sub
L1:
        bmBase.ErrorProc("CalcSalesItem")
        Resume Next
    End Sub

    ''' <summary>
    ''' Same all-items report as the G button, but limited to member (vipno) checks.
    ''' </summary>
    Private Sub cmdPrint_J_Click(sender As Object, e As EventArgs) Handles cmdPrint_J.Click
        Dim lsPrintTitle As String = Strings.Left(cmdPrint_J.Text, cmdPrint_J.Text.Length - 3)
        CalcSalesItem(lsPrintTitle, True)
    End Sub

    ''' <summary>
    ''' Reports item sales for the store on the grid's current row, on each date in the range that
    ''' falls on the chosen weekday. It reads head-office ordersum, so no branch connection is
    ''' needed. The loop runs at most once, and Exit For serves as an early return when no row is
    ''' selected.
    ''' </summary>
    Private Sub cmdPrint_K_Click(sender As Object, e As EventArgs) Handles cmdPrint_K.Click
        If CheckForm() = False Then Return
        Dim lsPrintTitle As String = Strings.Left(cmdPrint_K.Text, cmdPrint_K.Text.Length - 3)
        Dim frmV As New frmView, liStoreRow As Integer
        Dim lsStoreID As String
        For liStoreRow = mfgStore.Row To mfgStore.Row
            If liStoreRow < 1 Then Exit For
            If liStoreRow > mfgStore.Row Then Exit For
            lsStoreID = mfgStore.Item(liStoreRow, "StoreID")
            '先計算日數
            Dim dd As Date = mdDateB, iD As Integer = 0
            ' Counts the dates in the range whose Weekday (Monday = 1) equals miWeekDay. For
            ' Monday 1st to Sunday 14th with miWeekDay = 3, that gives 2 dates and a grid of 2 * 2
            ' + 4 = 8 columns. With none, nothing is shown.
            While dd <= mdDateE
                If Weekday(dd, FirstDayOfWeek.Monday) = miWeekDay Then
                    iD = iD + 1
                End If
                dd = dd.AddDays(1)
            End While
            If iD = 0 Then Exit For

            Dim liRow, iCol As Integer

            Cursor = Cursors.WaitCursor
            ' \t 數量,金額 	小計
            ' \t C1 , C2 	小計-C1 , 小計-C2
            frmV.InitForm(iD * 2 + 4, lsPrintTitle)
            ' The header has a title, a blank row, the date range, the store ID and a date row.
            ' Each matching date shows as MM/dd, while its column name keeps yyyy/MM/dd so the
            ' query below can read the date back from it.
            With frmV.RPT
                .AddRow(lsPrintTitle)
                .AddRow()
                .AddRow(bmBase._T("統計日期:") & Format(mdDateB, "yyyy/MM/dd") & "-" & Format(mdDateE, "yyyy/MM/dd"))
                .AddRow(bmBase._T("分店別:") & lsStoreID)
                .AddRow()
                iCol = 2
                dd = mdDateB
                While dd <= mdDateE
                    If Weekday(dd, FirstDayOfWeek.Monday) = miWeekDay Then
                        .Item(.LastRow, iCol) = Format(dd, "MM/dd")
                        .ColumnName(iCol) = Format(dd, "yyyy/MM/dd")
                        iCol = iCol + 2
                    End If
                    dd = dd.AddDays(1)
                End While
                .Item(.LastRow, .LastCol - 1) = bmBase._T("合計")
                .ColumnName(.LastCol - 1) = "TotalQty"
                .ColumnName(.LastCol) = "TotalAmt"
                .AddRow()
                .Item(.LastRow, 0) = bmBase._T("產品編號 ")
                .Item(.LastRow, 1) = bmBase._T("產品名稱 ")
                For iCol = 2 To .LastCol
                    If iCol Mod 2 = 0 Then
                        .Item(.LastRow, iCol) = bmBase._T("數量")
                    Else
                        .Item(.LastRow, iCol) = bmBase._T("金額")
                    End If
                Next
                Dim liRow2 As Integer
                liRow2 = .LastRow + 1
                ' 先列出所有產品項目
                Dim rs As FitsRS
                Dim lsItemCode, lsItemName As String
                vSQL = "select ItemCode , ItemName , Remark from menuItem where typeno < 900 and itemno < 900 order by typeno , itemNo  "
                rs = cnt.Execute(vSQL)
                While rs.EOF = False
                    lsItemCode = rs("ItemCode")
                    lsItemName = rs("ItemName")
                    .AddRow()
                    .Item(.LastRow, 0) = lsItemCode
                    .Item(.LastRow, 1) = lsItemName
                    rs.movenext()
                End While

                .AddRow(bmBase._T("小計"))
                Dim lsDate As String
                Dim rs2 As FitsRS
                Dim nRowQ, nRowA As Long
                ' Each even column up to LastCol - 2 is one date. Its ordersum rows for this store
                ' are grouped by item name and placed on matching rows the same way as in
                ' CalcSalesItem.
                For iCol = 2 To .LastCol - 2
                    If iCol Mod 2 <> 1 Then
                        lsDate = .ColumnName(iCol)
                        vSQL = "Select itemName , sum(qty) as sumQty , sum(amt) as sumAmt from ordersum "
                        vSQL = vSQL & " where opdate = " & cnt.QuotDate(lsDate)
                        vSQL = vSQL & " and storeid = " & QuotStr(lsStoreID)
                        vSQL = vSQL & " group by itemname "
                        rs2 = cnt.Execute(vSQL)
                        Dim liQty, liAmt As Integer
                        Dim liColQ, liColA As Integer
                        Dim lsItemName2 As String
                        While rs2.EOF = False
                            lsItemName2 = rs2("ItemName")
                            liQty = Val(rs2("sumQty"))
                            liAmt = Val(rs2("sumAmt"))
                            liRow = .FindRow(lsItemName2, 1, 1)
                            If liRow > 0 Then
                                .Item(liRow, iCol) = liQty
                                .Item(liRow, iCol + 1) = liAmt
                                liColQ = Val(.Item(liRow, "TotalQty"))
                                liColA = Val(.Item(liRow, "TotalAmt"))
                                .Item(liRow, "TotalQty") = liColQ + liQty
                                .Item(liRow, "TotalAmt") = liColA + liAmt
                            End If
                            rs2.movenext()
                        End While
                        nRowQ = .SumColumn(iCol, liRow2, .LastRow - 1)
                        .Item(.LastRow, iCol) = nRowQ
                        nRowA = .SumColumn(iCol + 1, liRow2, .LastRow - 1)
                        .Item(.LastRow, iCol + 1) = nRowA
                    End If
                Next
            End With
            Cursor = Cursors.Arrow
            frmV.ShowDialog()
            frmV.Close()
        Next
    End Sub

    Private Sub tabItem_Click(sender As Object, e As EventArgs) Handles tabItem.Click
    End Sub


    ''' <summary>
    ''' Shared click handler for all seven weekday radio buttons. The button's Tag becomes
    ''' miWeekDay, so the tags must follow the Monday = 1 numbering that cmdPrint_K's Weekday test
    ''' uses.
    ''' </summary>
    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton5.Click, RadioButton4.Click, RadioButton3.Click, RadioButton2.Click, RadioButton1.Click, RadioButton7.Click, RadioButton6.Click
        Dim RB As RadioButton = DirectCast(sender, RadioButton)
        msWeekDayName = RB.Text
        miWeekDay = Val(RB.Tag)

    End Sub

    ''' <summary>
    ''' Reports customer count and order amount per table for the store on the current grid row,
    ''' grouped by table type, with a subtotal per type and a grand total. An unreachable store
    ''' shows a message and nothing more.
    ''' </summary>
    Private Sub cmdPrint_L_Click(sender As Object, e As EventArgs) Handles cmdPrint_L.Click
        If CheckForm() = False Then Return
        Dim lsPrintTitle As String = Strings.Left(cmdPrint_L.Text, cmdPrint_L.Text.Length - 3)
        Dim frmV As New frmView, liStoreRow As Integer
        Dim lsStoreID As String
        For liStoreRow = mfgStore.Row To mfgStore.Row
            If liStoreRow < 1 Then Exit For
            If liStoreRow > mfgStore.Row Then Exit For
            Cursor = Cursors.WaitCursor
            lsStoreID = mfgStore.Item(liStoreRow, "StoreID")
            Dim cntS As FitsConnection
            cntS = BHQ.GetStoreByID(lsStoreID)
            If cntS Is Nothing Then
                frmMsg.ShowMsg(bmBase._T("無法連線到分店資料庫"))
                bmBase.WriteLog(bmBase._T("無法連線到分店資料庫:") & lsStoreID)
                Exit For
            End If
            frmV.InitForm(6, lsPrintTitle)
            Dim iRow, iRow2, i As Integer
            With frmV.RPT
                ' The named columns let the per-type sums be written by name. The Tab-joined rows
                ' added below fill the columns in this order.
                .ColumnName(0) = "TblType"
                .ColumnName(1) = "TblName"
                .ColumnName(2) = "Count"
                .ColumnName(3) = "Amt"
                .ColumnName(4) = "TypeCount"
                .ColumnName(5) = "TypeAmt"

                .AddRow(lsPrintTitle)
                .AddRow()
                .AddRow(bmBase._T("統計日期:") & Format(mdDateB, "yyyy/MM/dd") & "-" & Format(mdDateE, "yyyy/MM/dd"))
                .AddRow(bmBase._T("分店別:") & lsStoreID)
                .AddRow()
                Dim s1 As String
                ' Header row whose fields are Tab-separated in the same order as the named
                ' columns.
                s1 = "國籍" & Tab & "客層" & Tab & "合計" & Tab & "金額" & Tab & _
                "各國總人數" & Tab & "各國總金額"
                .AddRow(s1)
                ' iRow tracks the first row of the current table type's group, and iRow2 keeps the
                ' first data row for the grand total.
                iRow = .LastRow + 1
                iRow2 = iRow
                Dim lsTblType, lsTblNo As String
                Dim rs As FitsRS = Nothing
                Dim rs2 As FitsRS = Nothing
                ' Table types come from the head-office code list, while the tables of each type
                ' come from the store's tblinfo. The type text therefore has to match between the
                ' two databases.
                vSQL = "select dscp as TblType from xxcode"
                vSQL = vSQL & " where upper(codetype) = 'TBLTYPE' "
                vSQL = vSQL & " order by code "

                rs = cnt.Execute(vSQL)
                Dim liSumCustCount As Integer, liSumCustOrderAmt As Integer
                Dim rs3 As FitsRS
                While rs.EOF = False
                    lsTblType = rs(0) 'TblType
                    vSQL = "Select tblname from tblinfo "
                    vSQL = vSQL & " where tbltype= " & QuotStr(lsTblType)
                    vSQL = vSQL & " order by tblno "
                    rs2 = cntS.Execute(vSQL)
                    While rs2.EOF = False
                        lsTblNo = rs2(0)
                        ' For each table, counts orderH rows and sums orderamt in the date range.
                        ' Only check numbers whose ocheck delmark is not 'X' are included.
                        vSQL = "Select sum(orderamt) as sumAmt , count(*) as sumCust from orderH "
                        vSQL = vSQL & " where tblname = " & QuotStr(lsTblNo)
                        vSQL = vSQL & "  and opdate >= " & cntS.QuotDate(mdDateB)
                        vSQL = vSQL & "  and opdate <= " & cntS.QuotDate(mdDateE)
                        vSQL = vSQL & " and checkno in ( "
                        vSQL = vSQL & " select distinct checkno from ocheck "
                        vSQL = vSQL & " where  delmark <> 'X' "
                        vSQL = vSQL & "  and opdate >= " & cntS.QuotDate(mdDateB)
                        vSQL = vSQL & "  and opdate <= " & cntS.QuotDate(mdDateE)
                        vSQL = vSQL & "  )"

                        rs3 = cntS.Execute(vSQL)
                        ' The counters are reset for each table, so a query returning no row
                        ' records 0 instead of the previous table's figures.
                        liSumCustCount = 0
                        liSumCustOrderAmt = 0
                        If rs3.EOF = False Then
                            liSumCustCount = Val(rs3("sumCust"))
                            liSumCustOrderAmt = Val(rs3("sumAmt"))
                        End If
                        .AddRow(lsTblType & Tab & lsTblNo & Tab & liSumCustCount & Tab & liSumCustOrderAmt)
                        rs3.Close()

                        rs2.movenext()
                    End While
                    ' Type totals go on the first row of the group, and only if the type added any
                    ' rows. For tables with 4 customers/1200 and 2 customers/500, that row gets
                    ' TypeCount 6 and TypeAmt 1700.
                    If iRow <= .LastRow Then
                        .Item(iRow, "TypeCount") = .SumColumn(2, iRow, .LastRow)
                        .Item(iRow, "TypeAmt") = .SumColumn(3, iRow, .LastRow)
                    End If
                    iRow = .LastRow + 1
                    rs.movenext()
                End While
                ' The grand total sums columns 2–5 over all data rows. Type totals sit on one row
                ' per group, so their sums match the count and amount sums.
                .AddRow(bmBase._T("合計"))
                For i = 2 To .LastCol
                    .Item(.LastRow, i) = .SumColumn(i, iRow2, .LastRow - 1)
                Next

            End With
            Cursor = Cursors.Arrow
            frmV.ShowDialog()
            frmV.Close()
        Next
    End Sub

    Private Sub txtDateB_CursorChanged(sender As Object, e As EventArgs) Handles txtDateB.CursorChanged

    End Sub

    ''' <summary>
    ''' Fills the end date only when the picker reports that a date was chosen.
    ''' </summary>
    Private Sub txtDateE_DoubleClick(sender As Object, e As EventArgs) Handles txtDateE.DoubleClick
        If frmDate.PickDate("", "") Then
            txtDateE.Text = frmDate.DatePicked
        End If
    End Sub

    Private Sub txtDateE_Validated(sender As Object, e As EventArgs) Handles txtDateE.Validated
    End Sub

    ''' <summary>
    ''' A blank end date passes. Text that bmBase.IsDate rejects shows a message and selects the
    ''' text, and e.Cancel keeps focus in the box.
    ''' </summary>
    Private Sub txtDateE_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDateE.Validating
        If txtDateE.Text.Trim = "" Then Exit Sub

        Dim lsDateTime As String = txtDateE.Text.Trim

        If bmBase.IsDate(lsDateTime) = False Then
            lblMsg.Text = bmBase._T("日期格式不正確")
            txtDateE.SelectAll()
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub txtDateB_DoubleClick(sender As Object, e As EventArgs) Handles txtDateB.DoubleClick
        If frmDate.PickDate("", "") Then
            txtDateB.Text = frmDate.DatePicked
        End If
    End Sub

    Private Sub txtDateB_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDateB.Validating
        If txtDateB.Text.Trim = "" Then Exit Sub
        Dim lsDateTime As String = txtDateB.Text.Trim
        If bmBase.IsDate(lsDateTime) = False Then
            lblMsg.Text = bmBase._T("日期格式不正確")
            txtDateB.SelectAll()
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Requires an item to be picked. It passes the item's code from Tag and its name from the text
    ''' to the five-date variant, with the member flag False.
    ''' </summary>
    Private Sub cmdPrint_M_Click(sender As Object, e As EventArgs) Handles cmdPrint_M.Click
        If txtItemName.Text = "" Then
            frmMsg.ShowMsg(bmBase._T("請先選擇單品"))
            Exit Sub
        End If
        Dim lsPrintTitle As String = Strings.Left(cmdPrint_M.Text, cmdPrint_M.Text.Length - 3)
        CalcItemSalesTimeFiveDate(lsPrintTitle, txtItemName.Tag, txtItemName.Text, False)

    End Sub
End Class
