' Builds sales reports for frmMain's store list and fills each into the grid of a new frmView
' shown as a modal dialog: a time-slot comparison of one item over five dates at one store, a
' top-five item list per table category for each checked store, and an item-by-day breakdown
' across the checked stores. A store row counts as checked when its RowData is "S" or chkSelectALL
' is ticked. The amount and quantity option buttons decide which figures are kept or sorted by.
' Per-store figures come through connections from BHQ.GetStoreByID, while the cross-store
' breakdown queries FitsDB.goFC once with a list of store ids. The zero-price checkbox state is
' saved on every change.
Partial Public Class frmMain

    ''' <summary>
    ''' Compares one item's quantity and amount per time slot on five dates: the date in txtDateB
    ''' and the dates 1, 2, 7 and 14 days before it, for the store on mfgStore's current row. The
    ''' item is matched in orderi by psItemName only; psItemCode is only shown in the grid. When
    ''' pbCust is True, only checks with a non-empty vipno count. Before trimming, columns 0 and 1
    ''' hold the slot start and end, and each date has a quantity/amount pair at columns 2-3, 4-5,
    ''' 6-7, 8-9 and 10-11.
    ''' </summary>
    Private Sub CalcItemSalesTimeFiveDate(ByVal psPrintTitle As String, ByVal psItemCode As String, ByVal psItemName As String, ByVal pbCust As Boolean)
        Dim RS As FitsRS
        Dim oStore As FitsConnection
        Dim irow As Integer
        Dim ID1 As Integer
        Dim dDay As Date

        Dim sTimeB As String
        Dim sTimeE As String
        Dim rs2 As FitsRS

        Dim ilMode As Integer

        Dim iCol As Integer
        Dim iLastRowB As Integer
        Dim ivQty As Integer
        Dim ivAMT As Integer
        Dim lSum As Long


        If Me.CheckForm(True) = False Then
            Exit Sub
        End If

        Dim oFormView As New frmView

        ' The store comes from the grid's current row, not from the "S" marks the other reports
        ' use, and row 0 is rejected along with anything past LastRow.
        irow = mfgStore.Row
        If irow < 1 OrElse irow > mfgStore.LastRow Then
            lblMsg.Text = _T("請選擇一家分店")
            Exit Sub
        End If

        ' Twelve columns give two for the slot plus five quantity/amount pairs, so the pairs start
        ' at the even columns 2 through 10.
        oFormView.InitForm(12, psPrintTitle)

        Me.Cursor = Cursors.WaitCursor

        With oFormView.RPT

            .AddRow(psPrintTitle)
            .AddRow("")


            Dim sStore As String

            sStore = mfgStore.Item(mfgStore.Row, 0)
            oStore = BHQ.GetStoreByID(sStore)

            ' The wait cursor is already set at this point, so it is reset before abandoning the
            ' report.
            If oStore Is Nothing Then
                frmMsg.ShowMsg(_T("無法連線到分店資料庫:") & sStore)

                bmBase.WriteLog(_T("無法連線到分店資料庫:") & sStore)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            Dim intLastRow As Integer = 0
            Dim strPWeek As String = ""
            Dim dateWk As Date, strDate As String

            .AddRow(_T("分店別") & sStore)

            If optAmt.Checked Then
                .AddRow(_T("統計類型:") & optAmt.Text)
            End If
            If optQty.Checked Then
                .AddRow(_T("統計類型:") & optQty.Text)
            End If

            .AddRow("")

            ' The leading tabs put each day label in an even column (今天 in 2 through 前週 in 10),
            ' the quantity column of its pair. intLastRow keeps this row for the trimming step at
            ' the end.
            strPWeek = vbTab & vbTab & "今天" & vbTab & vbTab & "昨天" & vbTab & vbTab & "前天" & vbTab & vbTab & "上週" & vbTab & vbTab & "前週" & vbTab
            .AddRow(strPWeek)
            intLastRow = .LastRow

            .AddRow("")
            dDay = CVDate(txtDateB.Text)

            ' Each date's label goes on the date row, and its yyyy/MM/dd text goes into ColData of
            ' the quantity column, which the query loop later reads back with CDate. For example,
            ' a Friday base date gives Thursday, Wednesday and two earlier Fridays.
            dateWk = dDay
            strDate = Format(dateWk, "MM/dd") & "(" & CWeekDay(dateWk) & ")"
            .Item(.LastRow, 2) = strDate
            .ColData(2) = Format(dateWk, "yyyy/MM/dd")

            dateWk = dDay.AddDays(-1)
            strDate = Format(dateWk, "MM/dd") & "(" & CWeekDay(dateWk) & ")"
            .Item(.LastRow, 4) = strDate
            .ColData(4) = Format(dateWk, "yyyy/MM/dd")

            dateWk = dDay.AddDays(-2)
            strDate = Format(dateWk, "MM/dd") & "(" & CWeekDay(dateWk) & ")"
            .Item(.LastRow, 6) = strDate
            .ColData(6) = Format(dateWk, "yyyy/MM/dd")

            dateWk = dDay.AddDays(-7)
            strDate = Format(dateWk, "MM/dd") & "(" & CWeekDay(dateWk) & ")"
            .Item(.LastRow, 8) = strDate
            .ColData(8) = Format(dateWk, "yyyy/MM/dd")

            dateWk = dDay.AddDays(-14)
            strDate = Format(dateWk, "MM/dd") & "(" & CWeekDay(dateWk) & ")"
            .Item(.LastRow, 10) = strDate
            .ColData(10) = Format(dateWk, "yyyy/MM/dd")

            .AddRow("")
            .Item(.LastRow, 0) = psItemCode
            .Item(.LastRow, 1) = psItemName
            ' Even columns are labelled quantity and odd columns amount, matching the order in
            ' which the query loop writes each pair.
            For ID1 = 2 To .LastCol

                If ID1 Mod 2 = 0 Then
                    .Item(.LastRow, ID1) = _T("數量")
                Else
                    .Item(.LastRow, ID1) = _T("金額")
                End If
            Next


            ' iLastRowB is the first slot row. Slots come from RPTTIMESET on the HQ connection in
            ' listno order, one row each, with the start in column 0 and the end in column 1.
            iLastRowB = .LastRow + 1
            vSQL = "select * from RPTTIMESET order by listno  "
            RS = BHQ.cnt.Execute(vSQL)
            Do While Not RS.EOF


                sTimeB = RS("TimeB")
                sTimeE = RS("TimeE")

                .AddRow("")
                .Item(.LastRow, 0) = sTimeB
                .Item(.LastRow, 1) = sTimeE
                RS.MoveNext()
            Loop
            ' The subtotal row is added before querying, so .LastRow - 1 marks the last slot row
            ' in the loops below.
            .AddRow(_T("小計"))
            ' Only the even quantity columns drive the loop, and each pass fills both iCol and
            ' iCol + 1 for one date.
            For iCol = 2 To .LastCol - 1
                If iCol Mod 2 <> 1 Then

                    dDay = CDate(.ColData(iCol))

                    For ID1 = iLastRowB To .LastRow - 1
                        sTimeB = .Item(ID1, 0)
                        sTimeE = .Item(ID1, 1)

                        ' Sums orderi lines for the item whose refcheckno is a check of that day
                        ' with BillTime inside the slot. Both bounds are inclusive, so where one
                        ' slot's end equals the next slot's start, a bill at exactly that time
                        ' counts in both.
                        vSQL = "Select sum(qty) as sumQty , sum(amt) as sumAmt from orderi "

                        vSQL = vSQL & " where itemname =  " & QuotStr(psItemName)

                        ' The customer variant differs only in also requiring a non-empty vipno on
                        ' the check.
                        If pbCust = True Then
                            vSQL = vSQL & " and refcheckno in ( "
                            vSQL = vSQL & " select distinct checkno from ocheck "
                            vSQL = vSQL & " where opdate = " & oStore.QuotDate(dDay)
                            vSQL = vSQL & " and BillTime >= " & QuotStr(sTimeB)
                            vSQL = vSQL & " and BillTime <= " & QuotStr(sTimeE)
                            vSQL = vSQL & " and vipno <> '' "
                            vSQL = vSQL & " )"

                        Else

                            vSQL = vSQL & " and refcheckno in ( "
                            vSQL = vSQL & " select distinct checkno from ocheck "
                            vSQL = vSQL & " where opdate = " & oStore.QuotDate(dDay)
                            vSQL = vSQL & " and BillTime >= " & QuotStr(sTimeB)
                            vSQL = vSQL & " and BillTime <= " & QuotStr(sTimeE)
                            vSQL = vSQL & " )"
                        End If


                        rs2 = oStore.Execute(vSQL)
                        ivQty = 0
                        ivAMT = 0

                        If rs2.EOF = False Then
                            ' Math.Round fits the sums into the Integer cells and rounds halves to
                            ' even, so a quantity of 2.5 becomes 2.
                            ivQty = Math.Round(Val(rs2("sumQty")))
                            ivAMT = Math.Round(Val(rs2("sumAmt")))
                        End If


                        .Item(ID1, iCol) = ivQty
                        .Item(ID1, iCol + 1) = ivAMT

                    Next
                    '加總
                    lSum = .SumColumn(iCol, iLastRowB, .LastRow - 1)
                    .Item(.LastRow, iCol) = lSum

                    ' The amount subtotal covers the same rows as the quantity subtotal, from the
                    ' first slot row to the row just before 小計.
                    lSum = .SumColumn(iCol + 1, iLastRowB, .LastRow - 1)
                    .Item(.LastRow, iCol + 1) = lSum
                End If

            Next


            ' ilMode is the column parity to keep: 1 keeps the odd amount columns and 0 keeps the
            ' even quantity columns. With -1, when neither option is checked, both halves and the
            ' label row stay.
            ilMode = -1
            If optAmt.Checked Then
                ilMode = 1
            ElseIf optQty.Checked Then
                ilMode = 0
            End If

            ' With only one figure kept, the quantity/amount label row is redundant. The item code
            ' and name move up into the date row at intLastRow + 1, and the label row is removed.
            If ilMode <> -1 Then
                .Item(intLastRow + 1, 0) = .Item(intLastRow + 2, 0)
                .Item(intLastRow + 1, 1) = .Item(intLastRow + 2, 1)
                .RemoveRow(intLastRow + 2)
            End If

            ' Columns are walked right to left, so removing one never shifts a column still to be
            ' visited. In amount mode each kept odd column first copies the day label and date
            ' from its even partner, which is removed next; for example, column 11 takes 前週 and
            ' its date from column 10.
            For iCol = .LastCol To 2 Step -1
                If ilMode <> -1 Then
                    If iCol Mod 2 = ilMode Then

                        If ilMode = 1 Then
                            .Item(intLastRow, iCol) = .Item(intLastRow, iCol - 1)
                            .Item(intLastRow + 1, iCol) = .Item(intLastRow + 1, iCol - 1)
                        End If

                    Else
                        .RemoveCol(iCol)
                    End If
                End If
            Next

        End With
        oStore.Close()

        Me.Cursor = Cursors.Arrow

        oFormView.ShowDialog()
        oFormView.Close()

    End Sub
    ''' <summary>
    ''' Lists, per checked store, the top five items by quantity in each table category from
    ''' tblinfo, excluding five names, over mdDateB to mdDateE, with a 總計 row per category. Each
    ''' store takes three columns (item, quantity, sales) from column 1, and column 0 holds the
    ''' category labels.
    ''' </summary>
    Private Sub cmdPrint_N_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint_N.Click
        Dim strDateB As String
        Dim strDateE As String
        Dim vSQL As String
        Dim CDT As String

        Dim sItemName As String

        Dim iCheckStore As Integer
        Dim RS As FitsRS
        Dim RSD As FitsRS
        Dim oStore As FitsConnection
        Dim irow As Integer
        Dim sStore As String
        Dim iProdQty As Integer
        Dim iProdSales As Integer
        Dim icol As Integer
        Dim sType As String
        Dim iProdCount As Integer
        Dim sProdName As String
        Dim iSubTotalQty As Integer
        Dim iSubTotalSales As Integer
        Dim i1 As Integer


        Dim sPrintTitle As String


        If Me.CheckForm(False) = False Then Exit Sub
        sPrintTitle = Microsoft.VisualBasic.Left(cmdPrint_N.Text, cmdPrint_N.Text.Length - 3)
        Dim oFormView As New frmView


        ' With chkSelectALL, the count is mfgStore.Rows - 1; otherwise only rows marked "S" count.
        ' The grid then gets three columns per store plus column 0, so two stores give 7 columns.
        iCheckStore = 0
        If chkSelectALL.Checked Then
            iCheckStore = mfgStore.Rows - 1
        Else
            For irow = 1 To mfgStore.LastRow
                If mfgStore.RowData(irow) = "S" Then
                    iCheckStore = iCheckStore + 1
                End If
            Next
        End If

        If iCheckStore = 0 Then
            lblMsg.Text = _T("請至少選擇一家分店")
            Exit Sub
        End If
        oFormView.InitForm((iCheckStore * 3 + 1), sPrintTitle)
        Me.Cursor = Cursors.WaitCursor


        strDateB = Format(mdDateB, "yyyy/MM/dd")
        strDateE = Format(mdDateE, "yyyy/MM/dd")


        ' CDT is quoted through the HQ connection's QuotDate but is appended to the queries run on
        ' each store connection.
        CDT = " where opdate >= " & _
                BHQ.cnt.QuotDate(strDateB) & _
                " and opdate <= " & _
                    BHQ.cnt.QuotDate(strDateE)
        With oFormView.RPT
            .AddRow(sPrintTitle)
            .AddRow("")
            .AddRow(_T("統計日期:") & strDateB & "-" & strDateE)
            .AddRow("")

            ' Each chosen store's id goes on the last header row, and ColumnName of its first
            ' column records the id for the next loop. The two columns after it are right-aligned
            ' for numbers.
            icol = 1
            For irow = 1 To mfgStore.LastRow
                If mfgStore.RowData(irow) = "S" OrElse chkSelectALL.Checked Then

                    .Item(.LastRow, icol) = mfgStore.Item(irow, 0)
                    .ColumnName(icol) = mfgStore.Item(irow, 0)
                    .ColAlign(icol) = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    .ColAlign(icol + 1) = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    .ColAlign(icol + 2) = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    icol = icol + 3

                End If
            Next

            ' Only columns 1, 4, 7 and so on carry a ColumnName, so the body runs once per store.
            ' A store that fails to connect is logged, and its columns stay empty.
            For icol = 1 To .LastCol
                sStore = .ColumnName(icol)
                If sStore = "" Then GoTo NEXT_STORE
                oStore = BHQ.GetStoreByID(sStore)

                If oStore Is Nothing Then
                    bmBase.WriteLog(_T("無法連線到分店資料庫:") & sStore)
                    GoTo NEXT_STORE


                End If
                ' Category names from all stores merge into one set of row blocks. A category
                ' FindRow does not locate adds its name row, four blank rows and a SubTotal row,
                ' which gives five item slots and a total.
                vSQL = " select * from tblinfo  " & _
                       " where tblname <>  " & QuotStr(_T("領用")) & _
                       "      and tblname <>  " & QuotStr(_T("試吃")) & _
                       "      and tblname <>  " & QuotStr(_T("收支")) & _
                       "      and tblname <>  " & QuotStr(_T("補帳")) & _
                       "      and tblname <>  " & QuotStr(_T("測試"))

                RS = oStore.Execute(vSQL)
                Do While RS.EOF = False
                    sType = RS("TblName")

                    irow = .FindRow(sType, 3, 0)
                    If irow < 1 Then
                        .AddRow(sType)
                        .RowData(.LastRow) = sType

                        For i1 = 1 To 4
                            .AddRow("")
                        Next
                        .AddRow(_T("總計"))
                        .RowData(.LastRow) = "SubTotal"
                    End If
                    RS.MoveNext()
                Loop

                ' Rows are walked top-down, so a category's five item rows are filled before its
                ' SubTotal row sums them in this store's quantity and sales columns. Blank filler
                ' rows have empty RowData and are skipped.
                For irow = 4 To .LastRow
                    sProdName = .RowData(irow)
                    If sProdName = "SubTotal" Then
                        iSubTotalSales = 0
                        iSubTotalQty = 0
                        For i1 = 1 To 5
                            iSubTotalQty = iSubTotalQty + Val(.Item(irow - i1, icol + 1))
                            iSubTotalSales = iSubTotalSales + Val(.Item(irow - i1, icol + 2))
                        Next

                        .Item(irow, icol + 1) = iSubTotalQty
                        .Item(irow, icol + 2) = iSubTotalSales
                    Else
                        If sProdName = "" Then
                            GoTo NEXT_ROW
                        End If

                        ' Items priced above zero are grouped and ranked by total quantity. Only
                        ' the first five are written, starting at the category row, so a category
                        ' with fewer items leaves the remaining slots empty.
                        vSQL = " select itemname , sum(qty) as sumQty  , sum(amt) as sumAmt from orderi " & _
                               CDT & _
                               "  and tblname = " & QuotStr(sProdName) & _
                               "  and price > 0 " _
                             & " group by itemname  order by sum(qty)  desc "

                        RSD = oStore.Execute(vSQL)
                        iProdCount = 0
                        Do While RSD.EOF = False
                            If iProdCount > 4 Then Exit Do

                            sItemName = RSD("ItemName")
                            iProdQty = Val(RSD("SumQty"))
                            iProdSales = Val(RSD("SumAmt"))


                            .Item(irow + iProdCount, icol) = sItemName
                            .Item(irow + iProdCount, icol + 1) = iProdQty
                            .Item(irow + iProdCount, icol + 2) = iProdSales

                            iProdCount = iProdCount + 1

                            RSD.MoveNext()
                        Loop


                        RSD.Close()
                    End If

NEXT_ROW:
                Next
                ' Close is reached only for a store that connected, because a failed connection
                ' jumps straight to NEXT_STORE.
                oStore.Close()
NEXT_STORE:
            Next
            Dim iVal As Integer

            ' Sales sit in every third column from 3. Nonzero values get thousands separators, so
            ' 12345 becomes 12,345. This runs after the subtotals because Val would read "12,345"
            ' as 12.
            For irow = 4 To .LastRow
                For icol = 3 To .LastCol Step 3
                    iVal = Val(.Item(irow, icol))
                    If iVal Then
                        .Item(irow, icol) = Format(iVal, "#,##0")
                    End If
                Next
            Next
        End With


        Me.Cursor = Cursors.Arrow
        oFormView.ShowDialog()
        oFormView.Close()

    End Sub

    ''' <summary>
    ''' Builds an item-by-day breakdown over the checked stores from ordersum: one row per item with
    ''' its period amount and quantity, one column per day holding the chosen figure, then a 合計 row
    ''' and a 合計 column. Errors go to L1, which reports them and falls into the cleanup at L0.
    ''' </summary>
    Private Sub cmdPrint_O_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint_O.Click
        On Error GoTo L1
        Dim rs As FitsRS
        Dim OneDate As Date

        Dim ix As Integer
        Dim iy As Integer
        Dim iRows As Integer
        Dim rsDay As FitsRS
        Dim ls As String
        Dim sKey As String
        Dim dValue As Decimal
        Dim oFormView As frmView
        Dim sItemName As String


        If Me.CheckForm(False) = False Then
            Exit Sub
        End If
        iRows = 0
        ls = ""
        If chkSelectALL.Checked Then
            iRows = mfgStore.Rows - 1
        Else
            For ix = 1 To mfgStore.LastRow
                If mfgStore.RowData(ix) = "S" Then
                    iRows = iRows + 1
                End If
            Next
        End If
        If iRows = 0 Then
            frmMsg.ShowMsg(_T("請選擇要查詢的分店"))
            GoTo L0
        End If

        ' ls joins the quoted ids of the checked stores with commas for the storeid IN clauses,
        ' using the same selection rule as the count above.
        For ix = 1 To mfgStore.LastRow
            If chkSelectALL.Checked OrElse mfgStore.RowData(ix) = "S" Then
                If ls <> "" Then
                    ls = ls & ","
                End If
                ls = ls & QuotStr(mfgStore.Item(ix, 0))
            End If
        Next

        Me.Cursor = Cursors.WaitCursor

        ' The clicked button is hidden while the queries run, and DoEvents lets the form repaint
        ' first. L0 shows the button again.
        sender.Visible = False
        bmBase.DoEvents()

        oFormView = New frmView
        oFormView.InitForm(100, sender.Text)
        sKey = _T("品名#銷售金額#數量#")
        oFormView.lblTitle.Text = sender.Text

        With oFormView.fgRpt
            ' The day columns from column 3, plus the total column after them, must fit in these
            ' 100 columns, which allows at most 96 days.
            .Cols = 100
            .AddItem(vbTab & sender.Text)
            If optAmt.Checked Then
                .AddItem(_T("統計類型:") & vbTab & _T("[金額]"))
            Else
                .AddItem(_T("統計類型:") & vbTab & _T("[數量]"))
            End If
            .AddItem(_T("店代號:"))
            iy = 0
            For ix = 1 To mfgStore.LastRow
                If chkSelectALL.Checked OrElse mfgStore.RowData(ix) = "S" Then
                    ' The chosen stores' ids follow one another from column 2.
                    .Item(.Rows - 1, 2 + iy) = mfgStore.Item(ix, 0)
                    iy = iy + 1
                End If
            Next
            .AddItem(sKey.Replace("#", vbTab))

            ' Day labels go on row 2 from column 3, one column per day. A three-day range fills
            ' columns 3 to 5 and puts the total in column 6.
            OneDate = mdDateB
            iy = 3
            Do While OneDate <= mdDateE
                .Item(2, iy) = bmBase.FormatFS(OneDate, "MM-dd") & "(" & CWeekDay(OneDate) & ")"

                OneDate = OneDate.AddDays(1)
                iy = iy + 1
            Loop

            ' The item list and its period totals use txtDateB and txtDateE, while the day columns
            ' walk mdDateB to mdDateE. Price > 0 drops zero-price lines, and >= 0 keeps them.
            vSQL = "select ItemName, "
            vSQL = vSQL & " Sum(Qty) AS SumQty, Sum(Amt) AS SumAmt "

            vSQL = vSQL & " from ordersum  "

            vSQL = vSQL & " Where OrderDate >= " & FitsDB.goFC.QuotDate(txtDateB.Text)
            vSQL = vSQL & " And OrderDate <= " & FitsDB.goFC.QuotDate(txtDateE.Text)

            If chkNoCalcByZero.Checked Then
                vSQL = vSQL & " And Price > 0 "
            Else
                vSQL = vSQL & " And Price >= 0 "
            End If

            vSQL = vSQL & "  and storeid in ( " & ls & ")"
            vSQL = vSQL & " GROUP BY ItemName "

            If optAmt.Checked Then
                vSQL = vSQL & " Order By SumAmt Desc "
            Else
                vSQL = vSQL & " Order By SumQty Desc "
            End If

            rs = FitsDB.goFC.Execute(vSQL)
            Do While rs.EOF = False
                sItemName = rs("ItemName")

                .AddItem(sItemName)


                ' Column 1 gets the period amount through RoundFS and column 2 the quantity
                ' rounded to one decimal, whichever option is checked.
                .Item(.Rows - 1, 1) = RoundFS(rs("SumAmt"))
                .Item(.Rows - 1, 2) = Math.Round(ValFS("" & rs("SumQty")), 1)

                iy = 3
                OneDate = mdDateB
                Do While OneDate <= mdDateE
                    ' One query runs per item per day, with the same store list and price filter,
                    ' so the work grows with items times days.
                    vSQL = "Select "
                    vSQL = vSQL & " Sum(Qty) AS SumQty, Sum(Amt) AS SumAmt "
                    vSQL = vSQL & " from ordersum  "

                    vSQL = vSQL & " Where OrderDate = " & FitsDB.goFC.QuotDate(OneDate)
                    ' Daily cells take the same price filter as columns 1 and 2.
                    If chkNoCalcByZero.Checked Then vSQL = vSQL & " And Price > 0 " Else vSQL = vSQL & " And Price >= 0 "

                    vSQL = vSQL & " And ItemName = " & QuotStr(sItemName)

                    vSQL = vSQL & "  and storeid in ( " & ls & ")"

                    rsDay = FitsDB.goFC.Execute(vSQL)
                    ' An EOF result counts as 0. Amounts pass through RoundFS, and quantities are
                    ' rounded to whole numbers with halves going to even.
                    If rsDay.EOF Then
                        dValue = 0
                    Else
                        If optAmt.Checked Then
                            dValue = rsDay("SumAmt")
                        Else
                            dValue = rsDay("SumQty")
                        End If
                    End If
                    If optAmt.Checked Then
                        .Item(.Rows - 1, iy) = bmBase.RoundFS(dValue)
                    Else
                        .Item(.Rows - 1, iy) = Math.Round(dValue)
                    End If
                    OneDate = OneDate.AddDays(1)
                    iy = iy + 1
                Loop


                rs.MoveNext()
            Loop

            .AddItem(_T("合計"))
            ' Each total sums its column from row 3 down to the total row itself, which is still
            ' empty when the sum is taken.
            .Item(.Rows - 1, 1) = .Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 3, 1, .Rows - 1, 1)
            .Item(.Rows - 1, 2) = .Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 3, 2, .Rows - 1, 2)
            OneDate = mdDateB
            iy = 3
            Do While OneDate <= mdDateE

                .Item(.Rows - 1, iy) = .Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 3, iy, .Rows - 1, iy)
                OneDate = OneDate.AddDays(1)
                iy = iy + 1
            Loop
            ' ix is the first column after the last day. Each row from 3 gets the sum of its day
            ' columns there, including the 合計 row, whose cell becomes the grand total.
            ix = iy
            .Item(2, ix) = _T("合計")
            For iy = 3 To .Rows - 1
                .Item(iy, ix) = .Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, iy, 3, iy, ix - 1)
            Next
        End With 'fgRpt

        Me.Cursor = Cursors.Arrow
        oFormView.ShowDialog()

' L0 is reached after the dialog, after an empty selection and after an error. On Error Resume
' Next keeps this cleanup from failing in turn.
L0:
        On Error Resume Next
        Me.Cursor = Cursors.Arrow
        sender.visible = True
        Exit Sub
L1:
        ErrorProc("cmdPrint_O_Click")
        GoTo L0
        Resume Next
    End Sub
    ''' <summary>
    ''' Saves the state as "Y" or "N" through SaveSetting under BHQ and BI3 on every change, so the
    ''' choice outlasts the session.
    ''' </summary>
    Private Sub chkNoCalcByZero_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNoCalcByZero.CheckedChanged
        If chkNoCalcByZero.Checked Then
            SaveSetting("BHQ", "BI3", "chkNoCalcByZero", "Y")
        Else
            SaveSetting("BHQ", "BI3", "chkNoCalcByZero", "N")
        End If
    End Sub
End Class
