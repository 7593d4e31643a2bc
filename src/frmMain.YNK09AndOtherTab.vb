' Report and utility button handlers for the main form's tab. Most report handlers read the date
' range from txtDateB/txtDateE and visit each row of the store grid mfgStore whose RowData is "S",
' or every row when chkSelectALL is checked. They then query the headquarters connection BHQ.cnt,
' or a per-store connection, and fill the RPT grid of a new frmView before showing it. The
' remaining handlers start a program update and switch the headquarters connection, reloading
' mfgStore so later reports see the new store list. Report handlers share one error pattern:
' ErrHandle logs through ErrorProc and resumes at ErrExit, where the cursor is restored.
Option Strict Off
Option Explicit On


Partial Public Class frmMain

    ''' <summary>
    ''' Builds one section per chosen store: title rows, a header row, one row per item and price
    ''' from prodRpt within the date range, then a total row when the store produced any item rows.
    ''' </summary>
    Private Sub cmdYNK09_Click(sender As System.Object, e As System.EventArgs) Handles cmdYNK09.Click
        On Error GoTo ErrHandle
        ' A failed CheckForm leaves before the wait cursor is set, so nothing needs restoring on
        ' this early return.
        If CheckForm(False) = False Then Return

        Me.Cursor = Cursors.WaitCursor

        Dim fm As New frmView
        Dim r, IDRow As Integer
        Dim RptTitle As String = cmdYNK09.Text

        fm.InitForm(10, RptTitle)

        IDRow = 0
        r = -1

        With fm.RPT
            For iStore As Integer = 1 To mfgStore.LastRow
                If mfgStore.RowData(iStore) = "S" OrElse chkSelectALL.Checked Then
                    .AddRow(RptTitle)
                    .AddRow("")
                    .AddRow(_T("店代號", "") & vbTab & mfgStore(iStore, 0))
                    .AddRow(_T("時段區間", "") & vbTab & txtDateB.Text & vbTab & "-" & vbTab & txtDateE.Text)
                    .AddRow("")
                    .AddRow("")
                    ' IDRow takes the index of the row just added, so the five headings land on
                    ' the new header row.
                    IDRow = .LastRow
                    .Item(IDRow, 0) = "品名"
                    .Item(IDRow, 1) = "品號"
                    .Item(IDRow, 2) = "數量"
                    .Item(IDRow, 3) = "單價"
                    .Item(IDRow, 4) = "小計金額"
                    ' r holds the row count right after the header, which is the index the first
                    ' item row of this store will receive. Rows from r onward belong to this
                    ' store's items.
                    r = .Rows

                    Dim StoreID As String = ""
                    Dim Rs As FitsRS
                    Dim Price As String

                    Dim SumAmt, SumQty As Decimal
                    Dim ItemName As String

                    StoreID = mfgStore(iStore, 0)

                    ' Grouping by both item name and price means an item sold at two prices yields
                    ' two report rows. The amount is summed as price times adjusted quantity per
                    ' record.
                    BHQ.cnt.SQL = "select itemname , price , sum(price * adjustqty ) as SumAmt ,  sum(adjustqty) as sumQty from prodRpt " & _
                                  " where prodDate >=" & BHQ.cnt.QuotDate(txtDateB.Text) & _
                                  "   and prodDate <= " & BHQ.cnt.QuotDate(txtDateE.Text) & _
                                  "   and StoreID = " & QuotStr(StoreID, False) & _
                                  " group by itemname , price  order by itemname , price "
                    Rs = BHQ.cnt.Execute("", 0)
                    Do While Not Rs.EOF
                        Dim ItemCode As String = ""
                        Dim RsItemCode As FitsRS

                        ItemName = Rs("ItemName") & ""
                        Price = ValFS(Rs("Price") & "")
                        SumAmt = ValFS(Rs("SumAmt") & "")
                        SumQty = ValFS(Rs("SumQty") & "")

                        ' Groups whose summed amount is zero get no row, including items whose
                        ' adjustments cancel out or whose price is zero.
                        If SumAmt = 0 Then
                            Rs.MoveNext()
                            Continue Do
                        End If

                        ItemCode = ""
                        ' The first non-blank item code found for the name is used. When none
                        ' exists, the code column stays empty.
                        BHQ.cnt.SQL = " select itemcode from menuitem where itemname = " & QuotStr(ItemName, False) & " and itemcode <> '' "
                        RsItemCode = BHQ.cnt.Execute("", 0)
                        If Not RsItemCode.EOF Then
                            ItemCode = RsItemCode("ItemCode") & ""
                        End If


                        .AddRow("")
                        IDRow = .LastRow
                        .Item(IDRow, 0) = ItemName
                        .Item(IDRow, 1) = ItemCode
                        .Item(IDRow, 2) = SumQty
                        .Item(IDRow, 3) = Price
                        .Item(IDRow, 4) = SumAmt

                        Rs.MoveNext()
                    Loop

                    ' True only if at least one item row was added. For example, with r = 7 and
                    ' two items on rows 7 and 8, the total row becomes row 9 and sums rows 7
                    ' through 8, leaving itself out of the sum.
                    If r < .Rows Then
                        Dim SumAmt1, SumQty1 As Decimal

                        .AddRow("總計")
                        IDRow = .LastRow
                        SumQty1 = .SumColumn(2, r, IDRow - 1)
                        SumAmt1 = .SumColumn(4, r, IDRow - 1)

                        .Item(IDRow, 2) = SumQty1
                        .Item(IDRow, 4) = SumAmt1
                    End If
                    ' A blank separator row follows every store section, even one without items.
                    .AddRow("")

                End If
            Next

            .AutoSize(0, -1)
        End With

        Me.Cursor = Cursors.Arrow

        fm.ShowDialog()

' Normal completion also falls through to here, so the cursor reset and the late-bound re-show of
' the sender (Option Strict Off) run on every path. Resume Next keeps this cleanup from raising.
ErrExit:
        On Error Resume Next
        Me.Cursor = Cursors.Arrow

        sender.visible = True
        Exit Sub

ErrHandle:
        ErrorProc("cmdYNK09_Click")
        Resume ErrExit
    End Sub

    Private Sub C1DockingTabPage3_Click(sender As System.Object, e As System.EventArgs) Handles C1DockingTabPage3.Click

    End Sub

    ''' <summary>
    ''' Hides the update button while FTPUpdateProg runs on the executable's own file name, and
    ''' shows it again at ErrExit whether or not the update failed.
    ''' </summary>
    Private Sub cmdUpdateProg_Click(sender As System.Object, e As System.EventArgs) Handles cmdUpdateProg.Click
        On Error GoTo ErrHandle

        cmdUpdateProg.Visible = False
        ' DoEvents lets the hidden button repaint before the update call blocks the UI thread.
        DoEvents()

        Dim EXEName As String = App.EXEName & ".EXE"

        FTPUpdateProg(EXEName, True)

ErrExit:
        On Error Resume Next

        cmdUpdateProg.Visible = True

        Exit Sub

ErrHandle:
        ErrorProc("cmdUpdateProg_Click")
        Resume ErrExit
    End Sub

    ''' <summary>
    ''' Builds a free-goods report for each reason code. There is one row per item and a
    ''' quantity/amount column pair per chosen store. Amounts are recomputed from the item's highest
    ''' menu price rather than read from stored totals.
    ''' </summary>
    Private Sub cmdACCT01_Click(sender As System.Object, e As System.EventArgs) Handles cmdACCT01.Click
        On Error GoTo ErrHandle

        Dim SDate As String = txtDateB.Text.Trim
        Dim EDate As String = txtDateE.Text.Trim

        ' Both dates are required because every query below bounds opdate on both ends.
        If SDate = "" OrElse EDate = "" Then
            frmMsg.ShowMsg("查詢起迄日期一定要輸入", "", False)
            Return
        End If

        Dim StoreID As String = ""
        Dim StoreIDList As String = ""
        Dim StoreInStr As String = ""
        Dim listStoreID As List(Of String) = New List(Of String)
        ' Two forms of the store list are built: StoreIDList is a comma-joined list of QuotStr
        ' values for the SQL IN clauses, while listStoreID keeps the raw IDs for column names.
        For iStore As Integer = 1 To mfgStore.LastRow
            If mfgStore.RowData(iStore) = "S" OrElse chkSelectALL.Checked Then
                StoreID = mfgStore(iStore, 0)
                If StoreIDList <> "" Then StoreIDList &= ","
                StoreIDList &= QuotStr(StoreID, False)
                listStoreID.Add(StoreID)
            End If
        Next
        If StoreIDList = "" Then
            frmMsg.ShowMsg(_T("請選擇要查詢的分店", ""), "", False)
            Return
        End If

        Dim lstCode As New List(Of xxCODE)
        Dim dr As FitsRS
        Dim code As xxCODE

        ' A synthetic reason "T" comes first and stands for every item group starting with T. The
        ' query below excludes codes starting with T, so those groups are not reported twice.
        code = New xxCODE
        code.Code = "T"
        code.Dscp = "試吃"
        lstCode.Add(code)

        BHQ.cnt.SQL = "Select * from xxcode where codetype = 'FreeTypeCode' and not ( code like 'T%' )  order by code "
        dr = BHQ.cnt.Execute("", 0)
        Do While Not dr.EOF
            code = New xxCODE
            code.Code = dr("Code") & ""
            code.Dscp = dr("Dscp") & ""
            lstCode.Add(code)
            dr.MoveNext()
        Loop

        Dim RptTitle As String = cmdACCT01.Text
        Dim fm As New frmView
        ' Two columns per store plus two for item name and code. Three stores, for example, give
        ' (3 + 1) * 2 = 8 columns.
        fm.InitForm((listStoreID.Count + 1) * 2, RptTitle)

        Me.Cursor = Cursors.WaitCursor

        With fm.RPT

            .AddRow(RptTitle)
            .AddRow(_T("統計日期:", "") & vbTab & txtDateB.Text & "-" & txtDateE.Text)
            .AddRow("")
            ' Quote marks are stripped from the SQL list only for display in the header.
            .AddRow(_T("店代號:", "") & vbTab & Replace(StoreIDList, "'", ""))

            ' Columns are named ItemName, ItemCode, then StoreID plus "Qty" and StoreID plus "Amt"
            ' for each store. Cells below are addressed by these names rather than by index.
            Dim colNames As String = "ItemName|ItemCode"
            For Each SaveStoreID As String In listStoreID
                colNames &= "|" & SaveStoreID & "Qty"
                colNames &= "|" & SaveStoreID & "Amt"
            Next
            .ColNames = colNames

            For Each code In lstCode
                .AddRow("")
                .AddRow("")
                .Item(.LastRow, 0) = "招待原因:" & code.Dscp
                .AddRow("")
                .Item(.LastRow, "ItemName") = "品項名稱"
                .Item(.LastRow, "ItemCode") = "品項代碼"
                For Each SaveStoreID As String In listStoreID
                    .Item(.LastRow, SaveStoreID & "Qty") = SaveStoreID & "數量"
                    .Item(.LastRow, SaveStoreID & "Amt") = SaveStoreID & "金額"
                Next

                Dim ItemName As String
                Dim Price As Decimal
                Dim ItemCode As String

                ' Lists each distinct item given away for this reason in the chosen stores and
                ' dates. For reason T, the filter is a prefix match on itemgroup; for any other
                ' reason, an exact match.
                BHQ.cnt.SQL = "select distinct itemname  from othersum " & _
                              " where opdate >= " & BHQ.cnt.QuotDate(SDate) & _
                              "   and opdate <= " & BHQ.cnt.QuotDate(EDate) & _
                              "   and StoreID in  (" & StoreIDList & ")"

                If code.Code = "T" Then
                    BHQ.cnt.SQL &= " and itemgroup like 'T%' "
                Else
                    BHQ.cnt.SQL &= " and itemgroup = " & QuotStr(code.Code, False)
                End If
                BHQ.cnt.SQL &= " order by itemname "

                dr = BHQ.cnt.Execute("", 0)
                Do While Not dr.EOF
                    ItemName = dr("ItemName") & ""

                    Dim Rs As FitsRS

                    BHQ.cnt.SQL = "select itemcode from menuitem where itemname =  " & QuotStr(ItemName, False) & " and itemcode <> '' "
                    Rs = BHQ.cnt.Execute("", 0)

                    ItemCode = ""
                    If Not Rs.EOF Then
                        ItemCode = Rs("ItemCode") & ""
                    End If

                    ' Sorting price1 descending makes the first row the highest menu price for the
                    ' name. Items missing from menuitem get price 0 and so zero amounts.
                    BHQ.cnt.SQL = "select price1 from menuitem where itemname =  " & QuotStr(ItemName, False) & " order by price1 desc  "
                    Rs = BHQ.cnt.Execute("", 0)

                    Price = 0
                    If Not Rs.EOF Then
                        Price = ValFS(Rs("price1") & "")
                    End If

                    .AddRow("")
                    .Item(.LastRow, 0) = ItemName
                    .Item(.LastRow, 1) = ItemCode

                    Dim SumQty, SumAmt As Decimal
                    Dim SumStoreID As String

                    ' Per-store quantity for this item and reason, using the same date, store and
                    ' group filters as the item list. A store with no rows leaves its cells blank
                    ' rather than zero.
                    BHQ.cnt.SQL = "select StoreID , Sum(Qty) as sumQty from othersum " & _
                                  " where opdate >= " & BHQ.cnt.QuotDate(SDate) & _
                                  "   and opdate <= " & BHQ.cnt.QuotDate(EDate) & _
                                  "   and itemname  = " & QuotStr(ItemName, False) & _
                                  "   and StoreID in  (" & StoreIDList & ")"
                    If code.Code = "T" Then
                        BHQ.cnt.SQL &= " and itemgroup like 'T%' "
                    Else
                        BHQ.cnt.SQL &= " and itemgroup = " & QuotStr(code.Code, False)
                    End If
                    BHQ.cnt.SQL &= " group by storeid  "

                    Rs = BHQ.cnt.Execute("", 0)
                    Do While Not Rs.EOF
                        SumStoreID = Rs("StoreID") & ""

                        SumQty = ValFS(Rs("SumQty") & "")

                        ' For example, a price of 50 and a summed quantity of 3 give an amount of
                        ' 150.
                        SumAmt = Price * SumQty

                        .Item(.LastRow, SumStoreID & "qty") = SumQty
                        .Item(.LastRow, SumStoreID & "amt") = SumAmt

                        Rs.MoveNext()
                    Loop
                    dr.MoveNext()
                Loop
            Next

            .AutoSize(0, -1)

        End With

        Me.Cursor = Cursors.Arrow

        fm.ShowForm("")
        ' Returning here skips ErrExit, so the cursor was already reset above.
        Return


ErrExit:
        On Error Resume Next
        Me.Cursor = Cursors.Arrow

        sender.visible = True
        Exit Sub

ErrHandle:
        ErrorProc("cmdACCT01_Click")
        Resume ErrExit
    End Sub

    ''' <summary>
    ''' Does nothing when only one headquarters is configured, or when SelectBHQ returns False.
    ''' </summary>
    Private Sub cmdChangeBHQ_Click(sender As System.Object, e As System.EventArgs) Handles cmdChangeBHQ.Click
        If My.Application.BHQList.Count <= 1 Then Return

        Dim BHQCode As String = ""
        If My.Application.SelectBHQ(BHQCode) = False Then Return

        My.Application.ConnectBHQ(BHQCode)

        Me.Text = My.Application.BHQ_Name
        Dim rs As FitsRS
        ' Store names are loaded under the alias storeid and compno under DBName. Column 1 of
        ' mfgStore therefore holds the value cmdReportSY later passes to BHQ.GetStore.
        rs = BHQ.cnt.Execute("Select storename as storeid , compno as DBName  from store order by listno ", 0)
        mfgStore.LoadRecordSet(rs.ADORecordset, False)
        ' Resets the grid's current row to 0 after the reload.
        mfgStore.Row = 0
    End Sub

    ''' <summary>
    ''' For each production department (KPGroup code) and each chosen store, reports quantity,
    ''' revenue, cost share and margin. Data comes from that store's own database.
    ''' </summary>
    Private Sub cmdReportSY_Click(sender As System.Object, e As System.EventArgs) Handles cmdReportSY.Click
        On Error GoTo ErrHandle

        If CheckForm(False) = False Then Return

        Dim rs As FitsRS
        BHQ.cnt.SQL = "Select code , dscp ,remark from xxcode where codetype = 'KPGroup' order by code "
        rs = BHQ.cnt.Execute("", 0)
        Dim ErrMsg As String
        ErrMsg = ""
        If rs.EOF Then
            ErrMsg = "未設定生產部門代碼(KPGroup)"
            frmMsg.ShowMsg(ErrMsg, 10, True)
            Return
        End If

        Dim ar As List(Of xxCODE)
        ar = New List(Of xxCODE)
        Dim DeptIn, DeptSQL As String
        DeptIn = ""
        Dim a() As String
        Dim DeptData As xxCODE
        DeptSQL = ""
        ' Remark holds slash-separated kitchen types. Each part goes through QuotStr and the parts
        ' are joined with commas, so Remark can be used directly in an IN list. Codes with an
        ' empty remark are dropped. DeptIn accumulates every department's list.
        Do While Not rs.EOF
            DeptData = New xxCODE(rs)
            If DeptData.Remark = "" Then
                rs.MoveNext()
                Continue Do
            End If
            a = Split(DeptData.Remark, "/")

            DeptSQL = ""
            For i As Integer = 0 To UBound(a)
                If DeptSQL <> "" Then DeptSQL &= ","
                DeptSQL &= QuotStr(a(i), False)
            Next
            DeptData.Remark = DeptSQL

            If DeptIn <> "" Then DeptIn &= ","
            DeptIn &= DeptSQL
            ar.Add(DeptData)
            rs.MoveNext()
        Loop
        ' Reached when every KPGroup code had an empty remark.
        If ar.Count = 0 Then
            ErrMsg = "沒有正確的生產部門代碼(KPGroup)"
            frmMsg.ShowMsg(ErrMsg, 10, True)
            Return
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim fm As New frmView
        Dim iRowCount As Integer = 0
        ' Counts store columns. Under select-all this is every grid row except row 0.
        If chkSelectALL.Checked Then
            iRowCount = mfgStore.Rows - 1
        Else
            For iStore As Integer = 1 To mfgStore.LastRow
                If mfgStore.RowData(iStore) = "S" Then
                    iRowCount += 1
                End If
            Next
        End If
        Dim Rpt_Title As String = cmdReportSY.Text

        ' Two label columns (department, measure) precede one column per store.
        fm.InitForm(iRowCount + 2, Rpt_Title)
        With fm.RPT
            .AddRow(Rpt_Title)
            .AddRow(_T("統計時間:", "") & txtDateB.Text & "-" & txtDateE.Text)
            .AddRow("")
            .AddRow(_T("統計品牌:", "") & My.Application.BHQ_Name)
            .AddRow("")
            .AddRow(_T("生產單位", "") & vbTab & _T("管理指標", ""))
            Dim Col As Integer = 2
            For iStore As Integer = 1 To mfgStore.LastRow
                If mfgStore.RowData(iStore) = "S" OrElse chkSelectALL.Checked Then
                    ' Each store column shows column 0 of the grid but is named after column 1.
                    ' The loop below finds the store connection through that name.
                    .Item(.LastRow, Col) = mfgStore(iStore, 0)
                    .ColumnName(Col) = mfgStore(iStore, 1)
                    Col += 1
                End If
            Next
            Dim iRow As Integer = .LastRow + 1
            For iDept As Integer = 0 To ar.Count - 1
                Dim Dscp As String = ar(iDept).Dscp
                DeptSQL = ar(iDept).Remark

                ' Every department takes exactly four consecutive rows: quantity, revenue, cost,
                ' then margin. The xxCODE sits in RowData of the first row only. The Step 4 loops
                ' below depend on this layout starting at iRow.
                .AddRow(Dscp & vbTab & _T("數量", ""))
                .RowData(.LastRow) = ar(iDept)
                .AddRow(vbTab & _T("營收", ""))
                .AddRow(vbTab & _T("毛利額佔比", ""))
                .AddRow(vbTab & _T("綜合毛利率", ""))
            Next

            Dim ColName As String
            Dim cnStore As FitsConnection
            Dim Amt As Long

            For Col = 2 To .LastCol
                ColName = .ColumnName(Col)
                If ColName = "" Then Continue For

                cnStore = BHQ.GetStore(ColName, "", "")
                ' A store whose connection cannot be obtained keeps an empty column.
                If cnStore Is Nothing Then Continue For

                Amt = 0
                cnStore.SQL = "select sum(qty * price ) as SumAmt from orderi " & _
                          " where opdate >= " & cnStore.QuotDate(txtDateB.Text) & _
                          "   and opdate <= " & cnStore.QuotDate(txtDateE.Text) & _
                          "   and refkptype in (" & DeptIn & ")"

                rs = cnStore.Execute("", 0)
                If rs.EOF Then
                    Amt = 0
                Else
                    Amt = ValFS(rs("SumAmt") & "")
                End If

                Dim RowDept As xxCODE
                Dim ItemName As String
                Dim cntAmt, cntCom, cntQty As Decimal
                Dim SumCom, SumAmt, SumQty As Decimal
                Dim SumComp As Decimal
                Dim RsMatList As FitsRS

                SumComp = 0
                For iDept As Integer = iRow To .LastRow Step 4
                    RowDept = .RowData(iDept)

                    ' Sums quantity and revenue per item for this department's kitchen types
                    ' within the date range.
                    cnStore.SQL = "select itemname , sum(qty) as sumqty , sum(price * qty ) as sumamt from orderi " & _
                              " where opdate >= " & cnStore.QuotDate(txtDateB.Text) & _
                              "   and opdate <= " & cnStore.QuotDate(txtDateE.Text) & _
                              "   and refkptype in ( " & RowDept.Remark & ") group by itemname "

                    rs = cnStore.Execute("", 0)
                    SumAmt = 0
                    SumCom = 0
                    SumQty = 0
                    Do While Not rs.EOF
                        ItemName = rs("ItemName") & ""
                        cntAmt = ValFS(rs("SumAmt") & "")
                        cntQty = ValFS(rs("sumqty") & "")
                        cntCom = 0
                        ' Unit cost comes from matlist by matching matname to the item name. Items
                        ' without a match count as zero cost.
                        cnStore.SQL = "select matprice from matlist where matname = " & QuotStr(ItemName, False)
                        RsMatList = cnStore.Execute("", 0)
                        If RsMatList.EOF Then
                            cntCom = 0
                        Else
                            cntCom = ValFS(RsMatList("matprice") & "")
                        End If
                        cntCom = cntCom * cntQty

                        SumAmt += cntAmt
                        SumCom += cntCom
                        SumQty += cntQty

                        rs.MoveNext()
                    Loop

                    .Item(iDept, Col) = SumQty
                    .Item(iDept + 1, Col) = SumAmt
                    ' The third row holds the raw cost for now. The second pass below replaces it
                    ' with this department's share of the store's total cost.
                    .Item(iDept + 2, Col) = SumCom

                    If SumAmt = 0 Then
                        .Item(iDept + 3, Col) = ""
                    Else
                        ' Margin is rounded to two decimals. For example, revenue 200 and cost 150
                        ' give Int(50 / 200 * 10000 + 0.5) / 100 = 25, shown as "25%". It is left
                        ' blank when revenue is zero.
                        .Item(iDept + 3, Col) = Int((SumAmt - SumCom) / SumAmt * 10000 + 0.5) / 100 & "%"
                    End If

                    SumComp += SumCom

                Next

                Dim ComAmt As Decimal
                ' Second pass over the same department blocks, which needs SumComp complete for
                ' this store. A cost of 150 out of a total of 600 becomes Int(0.25 * 10000 + 0.5)
                ' / 100 = 25, shown as "25%".
                For iDept As Integer = iRow To .LastRow Step 4
                    ComAmt = ValFS(.Item(iDept + 2, Col))
                    If SumComp = 0 Then
                        .Item(iDept + 2, Col) = ""
                    Else
                        .Item(iDept + 2, Col) = Int(ComAmt / SumComp * 10000 + 0.5) / 100 & "%"
                    End If

                Next

            Next

            .AutoSize(0, -1)

        End With

        Me.Cursor = Cursors.Arrow

        fm.ShowDialog()

ErrExit:
        On Error Resume Next
        Me.Cursor = Cursors.Arrow

        sender.visible = True

        Exit Sub

ErrHandle:
        ErrorProc("cmdReportSY_Click")

        Resume ErrExit
    End Sub

    ''' <summary>
    ''' Builds one inventory line per item per chosen store, covering opening, count, movement and
    ''' variance columns, with the lines produced by a YNK10Rpt accumulator.
    ''' </summary>
    Private Sub cmdYNK10_Click(sender As System.Object, e As System.EventArgs) Handles cmdYNK10.Click
        On Error GoTo ErrHandle
        If CheckForm(False) = False Then Return

        Me.Cursor = Cursors.WaitCursor

        Dim fm As New frmView
        Dim RptTitle As String = cmdYNK10.Text

        ' Seventeen columns match the headings set below.
        fm.InitForm(17, RptTitle)

        Dim YNK10 As New YNK10Rpt

        With fm.RPT
            ' Clearing rows first makes the title the first row of the report.
            .Rows = 0
            .AddRow(RptTitle)
            .AddRow("")
            .AddRow(_T("時段區間", "") & vbTab & txtDateB.Text & vbTab & "-" & vbTab & txtDateE.Text)
            .AddRow("")
            .AddRow("")
            .Item(.LastRow, 0) = "門市代號"
            .Item(.LastRow, 1) = "門市"
            .Item(.LastRow, 2) = "類別"
            .Item(.LastRow, 3) = "產銷品號"
            .Item(.LastRow, 4) = "品名"
            .Item(.LastRow, 5) = "單位"
            .Item(.LastRow, 6) = "盤點數量"
            .Item(.LastRow, 7) = "期初數量"
            .Item(.LastRow, 8) = "進貨數量"
            .Item(.LastRow, 9) = "轉入"
            .Item(.LastRow, 10) = "轉出"
            .Item(.LastRow, 11) = "銷貨數量"
            .Item(.LastRow, 12) = "報廢數量"
            .Item(.LastRow, 13) = "試吃數量"
            .Item(.LastRow, 14) = "公關"
            .Item(.LastRow, 15) = "其他"
            .Item(.LastRow, 16) = "盤點差異數"

            Dim StoreID As String = ""
            Dim Rs As FitsRS
            Dim ShipTerm As String

            For iStore As Integer = 1 To mfgStore.LastRow
                If mfgStore.RowData(iStore) = "S" OrElse chkSelectALL.Checked Then
                    StoreID = mfgStore(iStore, 0)
                    ' ShipTerm is looked up per store and becomes the first column of each line.
                    ' The store ID fills the second.
                    ShipTerm = BHQ.cnt("ShipTerm", StoreID)

                    ' The accumulator is cleared for each store so that only this store's items
                    ' appear in its lines.
                    YNK10.Clear()
                    ' Opening quantities come only from the start date's records, not from the
                    ' whole range.
                    BHQ.cnt.SQL = "select itemName , BBQty from prodrpt " & _
                                  " where proddate = " & BHQ.cnt.QuotDate(txtDateB.Text) & _
                                  " and storeid = " & QuotStr(StoreID, False)
                    Rs = BHQ.cnt.Execute("", 0)
                    Do While Not Rs.EOF
                        YNK10.SetBBQty(Rs("ItemName"), ValFS(Rs("BBQty")))
                        Rs.MoveNext()
                    Loop
                    Rs.Close()

                    ' Counted quantities come only from the end date's records.
                    BHQ.cnt.SQL = "select itemName , PCQty from prodrpt " & _
                                  " where proddate = " & BHQ.cnt.QuotDate(txtDateE.Text) & _
                                  " and storeid = " & QuotStr(StoreID, False)
                    Rs = BHQ.cnt.Execute("", 0)
                    Do While Not Rs.EOF
                        YNK10.SetPCQty(Rs("ItemName"), ValFS(Rs("PCQty")))
                        Rs.MoveNext()
                    Loop
                    Rs.Close()


                    ' Movement quantities are summed per item over the whole range, inclusive of
                    ' both dates.
                    BHQ.cnt.SQL = "select itemName , sum(Qty) as Qty , sum(inqty) as InQty , sum(outQty) as OutQty , sum(SaleQty) as SaleQty, " & _
                                  " sum(odqty) as ODQty , sum(TQty) as TQty , sum(GQty) as GQTy  from prodrpt " & _
                                  " where proddate >= " & BHQ.cnt.QuotDate(txtDateB.Text) & _
                                  "   and proddate <= " & BHQ.cnt.QuotDate(txtDateE.Text) & _
                                  "   and storeid = " & QuotStr(StoreID, False) & _
                                  " group by ItemName "
                    Rs = BHQ.cnt.Execute("", 0)
                    Do While Not Rs.EOF
                        YNK10.SetProdRpt(Rs)
                        Rs.MoveNext()
                    Loop
                    Rs.Close()

                    ' GetLine returns the tab-separated remainder of the row after the two store
                    ' columns, one line per item the accumulator holds.
                    For iLine As Integer = 0 To YNK10.Count - 1
                        .AddRow(ShipTerm & vbTab & StoreID & vbTab & YNK10.GetLine(iLine))
                    Next

                End If
            Next

            .AutoSize(0, -1)
        End With

        Me.Cursor = Cursors.Arrow

        fm.ShowDialog()

ErrExit:
        On Error Resume Next
        Me.Cursor = Cursors.Arrow

        sender.visible = True
        Exit Sub

ErrHandle:
        ErrorProc("cmdYNK10_Click")
        Resume ErrExit
    End Sub

End Class
