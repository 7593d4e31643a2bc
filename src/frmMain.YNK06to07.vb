' Two click handlers on the main form build read-only reports in a frmView grid from per-store
' databases reached through BHQ.GetStore and, for one report, from the central connection cnt.
' Both read the date range from txtDateB and txtDateE and the store selection from mfgStore.
' Column 0 of each selected store row is quoted into an SQL IN list, and column 1 is passed to
' BHQ.GetStore. cmdYNK07_Click adds category sales, tasting and scrap figures plus last-year sales
' into one row per category, then ranks the rows and fills percentages. cmdYNK06_Click lists
' paytype 4 checks together with the deposit order remarks that reference them. Both use On Error
' jumps so that validation exits, normal completion and errors all end in ErrorExit, which
' restores the cursor and the button's visibility.
Partial Public Class frmMain

    ''' <summary>
    ''' Builds the category report in this order: validate the dates, derive the last-year dates,
    ''' lay out the header rows, add one row per category code, add each selected store's figures,
    ''' optionally add the central PO figures, then rank the top five sales amounts and fill the
    ''' rate and difference columns.
    ''' </summary>
    Private Sub cmdYNK07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYNK07.Click
        Dim frmV As frmView
        On Error GoTo ErrorHandler
        Dim lsBDate As String = txtDateB.Text.Trim
        Dim lsEDate As String = txtDateE.Text.Trim
        ' Both range dates are required; if either is empty the message is shown and the handler
        ' leaves through ErrorExit without building a view.
        If lsBDate = "" OrElse lsEDate = "" Then
            frmMsg.ShowMsg("查詢起迄日期一定要輸入", "")
            GoTo ErrorExit
        End If

        Dim lsLYBDate As String = ""
        Dim dt As Date = Now
        ' Maps the begin date to the same date one year earlier, keeping a month-end February date
        ' at month end. For example, 2025/02/28 is the last day of February, so it becomes
        ' 2024/03/01 minus one day, which is 2024/02/29. Likewise 2024/02/29 becomes 2023/02/28.
        ' All other dates go through AddYears(-1).
        If CVDate(lsBDate).Month = 2 Then
            If CVDate(lsBDate).AddDays(1).Month = 3 Then
                dt = New Date(CVDate(lsBDate).Year - 1, 3, 1)
                dt = dt.AddDays(-1)
            Else
                dt = CVDate(lsBDate).AddYears(-1)
            End If
        Else
            dt = CVDate(lsBDate).AddYears(-1)
        End If
        lsLYBDate = FormatFS(dt, "yyyy/MM/dd")
        Dim lsLYEDate As String = ""
        ' Same last-year mapping for the end date, so the last-year range covers the matching
        ' period.
        If CVDate(lsEDate).Month = 2 Then
            If CVDate(lsEDate).AddDays(1).Month = 3 Then
                dt = New Date(CVDate(lsEDate).Year - 1, 3, 1)
                dt = dt.AddDays(-1)
            Else
                dt = CVDate(lsEDate).AddYears(-1)
            End If
        Else
            dt = CVDate(lsEDate).AddYears(-1)
        End If
        lsLYEDate = FormatFS(dt, "yyyy/MM/dd")

        Dim lsStoreID As String

        Dim lsRefKPType As String
        Dim llSaleQty As Integer
        Dim llSaleAmt As Integer
        Dim lsDelMark As String
        Dim llTQty As Integer
        Dim llTAmt As Integer
        Dim llODQty As Integer
        Dim llODAmt As Integer
        Dim llLYSaleQty As Integer
        Dim llLYSaleAmt As Integer

        Dim liRow As Integer
        Dim lsStoreIDList As String = ""
        Dim laStoreid As New List(Of String)
        ' Row 0 is skipped. A row counts when its RowData is "S" or when select-all is checked.
        ' Column 0 goes into the quoted, comma-separated list used by the central PO queries and
        ' the header, and column 1 is what BHQ.GetStore receives.
        For liRow = 1 To mfgStore.LastRow
            If mfgStore.RowData(liRow) = "S" OrElse chkSelectALL.Checked Then
                lsStoreID = mfgStore(liRow, 0)
                If lsStoreIDList <> "" Then
                    lsStoreIDList &= ","
                End If
                lsStoreIDList &= QuotStr(lsStoreID)
                laStoreid.Add(mfgStore(liRow, 1))
            End If
        Next liRow
        ' With no store chosen, nothing is queried and no view is shown.
        If lsStoreIDList = "" Then
            frmMsg.ShowMsg(_T("請選擇要查詢的分店"))
            GoTo ErrorExit
        End If


        Dim lsTitle As String = cmdYNK07.Text
        frmV = New frmView
        frmV.InitForm(20, lsTitle)
        Cursor = Cursors.WaitCursor

        ' Set to the first category row below. Ranking, totals and rates all scan from it to the
        ' last row, so the header rows never enter the figures.
        Dim liStartRow As Integer = 0

        Dim lfg As FitsGrid = frmV.RPT
        With lfg
            .AddRow(lsTitle)
            .AddRow(_T("統計日期:") & vbTab & txtDateB.Text & "-" & txtDateE.Text)
            .AddRow()
            .AddRow(_T("店代號:") & vbTab & Replace(lsStoreIDList, "'", "", 1, -1, vbBinaryCompare))
            ' Column names are set after the four free-text header rows. The next two rows hold a
            ' caption over the last-year columns and then the column captions.
            .ColNames = "KPType|KPTypeName|SaleQty|SaleAmt|SaleRate|Rank|TQty|TAmt|TRate|ODQty|ODAmt|ODRate|LYKPTypeName|LYSaleQty|LYSaleAmt|DiffAmt|KEY"
            .AddRow()
            .AddRow()
            .Item(.LastRow, "LYKPTypeName") = "去年同期"
            .AddRow()
            .Item(.LastRow, "KPType") = "類別"
            .Item(.LastRow, "KPTypeName") = "類別名稱"
            .Item(.LastRow, "SaleQty") = "銷售數量"
            .Item(.LastRow, "SaleAmt") = "銷售金額"
            .Item(.LastRow, "SaleRate") = "銷售佔比"
            .Item(.LastRow, "TQty") = "試吃數量"
            .Item(.LastRow, "TAmt") = "試吃金額"
            .Item(.LastRow, "TRate") = "試吃佔比"
            .Item(.LastRow, "ODQty") = "報廢數量"
            .Item(.LastRow, "ODAmt") = "報廢金額"
            .Item(.LastRow, "ODRate") = "報廢佔比"
            .Item(.LastRow, "LYKPTypeName") = "類別名稱"
            .Item(.LastRow, "LYSaleQty") = "銷售數量"
            .Item(.LastRow, "LYSaleAmt") = "銷售金額"
            .Item(.LastRow, "DiffAmt") = "比較差異數"
            .Item(.LastRow, "KEY") = "KEY"
            .Item(.LastRow, "Rank") = "銷售排行"
            ' KPType holds the category code used for every FindRow lookup, and KEY only gets its
            ' caption. Both are hidden while the view is built and unhidden again in ErrorExit.
            .ColHidden("KPType") = True
            .ColHidden("KEY") = True
        End With

        '出品分類(食材大分類)

        Dim lsCode As String
        Dim lsDscp As String
        ' One report row per code of type KPTYPE, in code order; its tab-separated text fills
        ' KPType and KPTypeName. Store and PO figures whose category code has no row here are
        ' dropped by the later FindRow checks.
        cnt.SQL = "select * from xxcode where upper(codetype) = 'KPTYPE' order by code"
        Dim lrs As FitsRS = cnt.Execute
        While Not lrs.EOF
            lsCode = "" & lrs!Code
            lsDscp = "" & lrs!Dscp
            lfg.AddRow(lsCode & vbTab & lsDscp)
            If liStartRow = 0 Then liStartRow = lfg.LastRow
            lrs.MoveNext()
        End While

        ' Each selected store is queried through its own connection. A store for which GetStore
        ' returns Nothing is skipped and contributes nothing.
        For Each lsStoreid In laStoreid
            Dim lcnStore As FitsConnection = BHQ.GetStore(lsStoreid, msHostIP, msHostIP2)
            If lcnStore Is Nothing Then Continue For
            ' Sales are orderi rows in range with an empty delmark, summed per category from the
            ' Amt column. They are added onto the cell's running value, so several stores
            ' accumulate into one row.
            lcnStore.SQL = "select refkptype , sum(qty) as sumQty , sum(Amt) as sumAmt from orderi " & _
                    " where opdate >= " & lcnStore.QuotDate(lsBDate) & _
                    "   and opdate <= " & lcnStore.QuotDate(lsEDate) & _
                    "  and delmark = ''  group by refkptype "
            lrs = lcnStore.Execute()
            Do While Not lrs.EOF
                lsRefKPType = "" & lrs!refKPType
                llSaleQty = ValFS("" & lrs!SumQty)
                llSaleAmt = ValFS("" & lrs!SumAmt)
                liRow = lfg.FindRow(lsRefKPType, , "KPType")
                If liRow > 0 Then
                    lfg.Item(liRow, "SaleQty") = CInt(ValFS(lfg.Item(liRow, "SaleQty")) + llSaleQty)
                    lfg.Item(liRow, "SaleAmt") = CInt(ValFS(lfg.Item(liRow, "SaleAmt")) + llSaleAmt)
                End If
                lrs.MoveNext()
            Loop

            ' Marked rows are summed separately, and their amount is computed as qty * price
            ' instead of read from Amt. Delmark S feeds the scrap columns ODQty/ODAmt and T feeds
            ' the tasting columns TQty/TAmt; the IN filter excludes all other marks.
            lcnStore.SQL = "select  refkptype , delmark , sum(qty) as sumQty , sum(qty * price ) as sumAmt from orderi " & _
                    " where opdate >= " & lcnStore.QuotDate(lsBDate) & _
                    "   and opdate <= " & lcnStore.QuotDate(lsEDate) & _
                    "  and delmark in( 'S' , 'T' )   group by  refkptype ,delmark "
            lrs = lcnStore.Execute()
            Do While Not lrs.EOF
                lsRefKPType = "" & lrs!refKPType
                llSaleQty = ValFS("" & lrs!SumQty)
                llSaleAmt = ValFS("" & lrs!SumAmt)
                lsDelMark = "" & lrs!DelMark
                liRow = lfg.FindRow(lsRefKPType, , "KPType")
                If liRow > 0 Then
                    llTQty = 0
                    llTAmt = 0
                    Select Case lsDelMark
                        Case "S"
                            llTQty = ValFS(lfg.Item(liRow, "ODQty")) + llSaleQty
                            llTAmt = ValFS(lfg.Item(liRow, "ODAmt")) + llSaleAmt
                            lfg.Item(liRow, "ODQty") = llTQty
                            lfg.Item(liRow, "ODAmt") = llTAmt
                        Case "T"
                            llTQty = ValFS(lfg.Item(liRow, "TQty")) + llSaleQty
                            llTAmt = ValFS(lfg.Item(liRow, "TAmt")) + llSaleAmt
                            lfg.Item(liRow, "TQty") = llTQty
                            lfg.Item(liRow, "TAmt") = llTAmt
                    End Select
                End If
                lrs.MoveNext()
            Loop

            ' Same sales query over the last-year range, accumulated into the LY columns.
            lcnStore.SQL = "select  refkptype , sum(qty) as sumQty , sum(Amt) as sumAmt from orderi " & _
                    " where opdate >= " & lcnStore.QuotDate(lsLYBDate) & _
                    "   and opdate <= " & lcnStore.QuotDate(lsLYEDate) & _
                    "  and delmark = ''  group by refkptype "
            lrs = lcnStore.Execute()
            Do While Not lrs.EOF
                lsRefKPType = "" & lrs!refKPType
                llLYSaleQty = ValFS("" & lrs!SumQty)
                llLYSaleAmt = ValFS("" & lrs!SumAmt)
                liRow = lfg.FindRow(lsRefKPType, , "KPType")
                If liRow > 0 Then
                    lfg.Item(liRow, "LYSaleQty") = CInt(ValFS(lfg.Item(liRow, "LYSaleQty")) + llLYSaleQty)
                    lfg.Item(liRow, "LYSaleAmt") = CInt(ValFS(lfg.Item(liRow, "LYSaleAmt")) + llLYSaleAmt)
                End If
                lrs.MoveNext()
            Loop
        Next

        '以上處理每家分店的資料是訂單
        If chkPO.Checked = True Then
            '處理PO_I
            '依送貨日期

            cnt.SQL = "select kptype , sum(qty) as sumQty , sum(Amt) as sumAmt from PO_I " & _
                 " where orderno in ( " & _
                   "   select distinct orderno from po_h " & _
                    "    where  status = '已取貨'  " & _
                   "    and ordertype <> 'P' " & _
                   "    and ordertype <> '1' " & _
                    "    and shipdate >= " & cnt.QuotDate(lsBDate) & _
                    "    and shipdate <= " & cnt.QuotDate(lsEDate) & _
                    "    and storeid in ( " & lsStoreIDList & "))  group by kptype "

            ' Central PO lines are counted when their header is picked up ('已取貨'), is not of order
            ' type P or 1, was shipped in range and belongs to a selected store. They are grouped
            ' by kptype and added into the same SaleQty/SaleAmt totals as the store sales.
            lrs = cnt.Execute()
            Do While Not lrs.EOF
                lsRefKPType = "" & lrs!KPType
                llSaleQty = ValFS("" & lrs!SumQty)
                llSaleAmt = ValFS("" & lrs!SumAmt)

                liRow = lfg.FindRow(lsRefKPType, , "KPType")
                If liRow > 0 Then
                    lfg.Item(liRow, "SaleQty") = CInt(ValFS(lfg.Item(liRow, "SaleQty")) + llSaleQty)
                    lfg.Item(liRow, "SaleAmt") = CInt(ValFS(lfg.Item(liRow, "SaleAmt")) + llSaleAmt)
                End If
                lrs.MoveNext()
            Loop

            cnt.SQL = "select kptype , sum(qty) as sumQty , sum(Amt) as sumAmt from PO_I " & _
                  " where orderno in ( " & _
                   "   select distinct orderno from po_h " & _
                    "    where status = '已取貨'  " & _
                   "    and ordertype <> 'P' " & _
                   "    and ordertype <> '1' " & _
                    "    and shipdate >= " & cnt.QuotDate(lsLYBDate) & _
                    "    and shipdate <= " & cnt.QuotDate(lsLYEDate) & _
                    "    and storeid in ( " & lsStoreIDList & "))  group by kptype "

            ' Same PO query over the last-year shipping range, added into the LY columns.
            lrs = cnt.Execute()
            Do While Not lrs.EOF
                lsRefKPType = "" & lrs!KPType
                llLYSaleQty = ValFS("" & lrs!SumQty)
                llLYSaleAmt = ValFS("" & lrs!SumAmt)

                liRow = lfg.FindRow(lsRefKPType, , "KPType")
                If liRow > 0 Then
                    lfg.Item(liRow, "LYSaleQty") = CInt(ValFS(lfg.Item(liRow, "LYSaleQty")) + llLYSaleQty)
                    lfg.Item(liRow, "LYSaleAmt") = CInt(ValFS(lfg.Item(liRow, "LYSaleAmt")) + llLYSaleAmt)
                End If
                lrs.MoveNext()
            Loop
        End If

        ' fgSort is a scratch grid used as a one-column list of distinct non-zero SaleAmt texts;
        ' it is emptied first.
        Dim lfgSort As New FitsGrid(fgSort) '使用暫存的fgsort
        lfgSort.Cols = 1
        lfgSort.Rows = 0
        Dim liSaleAmt As Int64 = 0
        Dim lsSaleAmt As String
        With lfgSort
            ' One pass totals every category SaleAmt into liSaleAmt, the SaleRate denominator, and
            ' collects the distinct amounts. Zero amounts are totalled but never ranked.
            ' Distinctness is by cell text, so equal amounts appear once.
            For liRow = liStartRow To lfg.LastRow
                liSaleAmt += ValFS(lfg.Item(liRow, "SaleAmt"))
                lsSaleAmt = lfg.Item(liRow, "SaleAmt")
                If ValFS(lsSaleAmt) = 0 Then Continue For
                If .Rows = 0 OrElse .FindRow(lsSaleAmt) < 0 Then
                    .AddRow(lsSaleAmt)
                End If
            Next
        End With
        Dim lSaleAmt() As Int64
        ' When no amount was collected, Rows is 0 and this gives an empty array, so the sort and
        ' rank loops below do nothing.
        ReDim lSaleAmt(lfgSort.Rows - 1)
        For liRow = 0 To lfgSort.LastRow
            lSaleAmt(liRow) = ValFS(lfgSort(liRow, 0))
        Next

        ' Exchange sort into descending order: after pass i, position i holds the largest
        ' remaining value. For example, 300, 500, 100 becomes 500, 300, 100.
        For liRowLoop As Integer = 0 To UBound(lSaleAmt)
            For liColLoop As Integer = liRowLoop To UBound(lSaleAmt)
                If lSaleAmt(liRowLoop) < lSaleAmt(liColLoop) Then
                    Dim llTemp As Int64 = lSaleAmt(liRowLoop)
                    lSaleAmt(liRowLoop) = lSaleAmt(liColLoop)
                    lSaleAmt(liColLoop) = llTemp
                End If
            Next
        Next

        ' Only the five largest distinct amounts get a rank from 1 to 5. Every category row
        ' holding that amount gets the same rank, so ties share a number and more than five rows
        ' can be ranked. The lookup compares each cell with the amount converted back to text.
        For liColLoop As Integer = 0 To UBound(lSaleAmt)
            If liColLoop < 5 Then
                Dim lsRank As String
                lsRank = lSaleAmt(liColLoop)
                Dim liSetRank As Integer
                liSetRank = lfg.FindRow(lsRank, liStartRow, "SaleAmt")

                ' Each FindRow search starts just after the previous match, and the loop stops
                ' when no further row matches.
                Do
                    lfg.Item(liSetRank, "Rank") = (liColLoop + 1)
                    liSetRank = lfg.FindRow(lsRank, liSetRank + 1, "SaleAmt")
                Loop While (liSetRank > 0)
            End If
        Next

        Dim llSaleAmtTotal As Int64
        Dim llRateAmt As Int64
        ' Rates are written as percentages with two decimals: Int(amount * 10000 / total + 0.5) /
        ' 100. For example, 1234 of 5000 gives 2468 + 0.5, Int gives 2468, and the result is
        ' 24.68%.
        For liRow = liStartRow To lfg.LastRow
            ' SaleRate divides by the grand total of all categories; a zero total gives 0%.
            llSaleAmtTotal = liSaleAmt
            llRateAmt = ValFS(lfg.Item(liRow, "SaleAmt"))
            If llSaleAmtTotal <> 0 Then
                lfg.Item(liRow, "SaleRate") = Int(llRateAmt * 10000 / llSaleAmtTotal + 0.5) / 100 & "%"
            Else
                lfg.Item(liRow, "SaleRate") = "0%"
            End If

            ' From here the denominator is the row's own sales amount. So TRate and ODRate are
            ' tasting and scrap as a share of that category's sales, and DiffAmt is this period's
            ' sales minus last year's.
            llSaleAmtTotal = ValFS(lfg.Item(liRow, "SaleAmt"))
            llRateAmt = ValFS(lfg.Item(liRow, "TAmt"))
            If llSaleAmtTotal <> 0 Then
                lfg.Item(liRow, "TRate") = Int(llRateAmt * 10000 / llSaleAmtTotal + 0.5) / 100 & "%"
            Else
                lfg.Item(liRow, "TRate") = "0%"
            End If

            llRateAmt = ValFS(lfg.Item(liRow, "ODAmt"))
            If llSaleAmtTotal <> 0 Then
                lfg.Item(liRow, "ODRate") = Int(llRateAmt * 10000 / llSaleAmtTotal + 0.5) / 100 & "%"
            Else
                lfg.Item(liRow, "ODRate") = "0%"
            End If

            llLYSaleAmt = ValFS(lfg.Item(liRow, "LYSaleAmt"))
            lfg.Item(liRow, "DiffAmt") = llSaleAmtTotal - llLYSaleAmt
        Next

        lfg.AutoSize(0, -1)

        Cursor = Cursors.Arrow
        frmV.ShowForm()

' Reached by normal completion, early validation exits and the error handler. Resume Next lets the
' cleanup run even when frmV was never created. The hidden columns are unhidden after ShowForm
' returns.
ErrorExit:
        On Error Resume Next
        Cursor = Cursors.Arrow
        sender.visible = True
        frmV.RPT.ColHidden("KPType") = False
        frmV.RPT.ColHidden("KEY") = False
        Exit Sub
ErrorHandler:
        ' ErrorProc receives the handler name, then control goes to the same cleanup.
        ErrorProc("cmdYNK07_Click")
        GoTo ErrorExit
        Resume Next

    End Sub

    ''' <summary>
    ''' Lists, for each selected store, the paytype 4 checks in the date range, each with the order
    ''' numbers taken from deposit items that reference it.
    ''' </summary>
    Private Sub cmdYNK06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYNK06.Click
        On Error GoTo ErrorHandler


        Dim lsBDate As String = txtDateB.Text.Trim
        Dim lsEDate As String = txtDateE.Text.Trim
        If lsBDate = "" OrElse lsEDate = "" Then
            frmMsg.ShowMsg("查詢起迄日期一定要輸入", "")
            GoTo ErrorExit
        End If


        Dim lsOpDate As String
        Dim lsCheckNo As String
        Dim llCheckAmt As Integer
        Dim lsRemark As String
        Dim lsStoreID As String = ""
        Dim liRow As Integer
        Dim lsStoreIDList As String = ""
        Dim laStoreid As New List(Of String)
        ' Same store selection as the category report: quoted column 0 builds the header list, and
        ' column 1 is passed to BHQ.GetStore.
        For liRow = 1 To mfgStore.LastRow
            If mfgStore.RowData(liRow) = "S" OrElse chkSelectALL.Checked Then
                lsStoreID = mfgStore(liRow, 0)
                If lsStoreIDList <> "" Then
                    lsStoreIDList &= ","
                End If
                lsStoreIDList &= QuotStr(lsStoreID)
                laStoreid.Add(mfgStore(liRow, 1))
            End If
        Next liRow
        If lsStoreIDList = "" Then
            frmMsg.ShowMsg(_T("請選擇要查詢的分店"))
            GoTo ErrorExit
        End If

        Dim frmV As frmView

        Dim lsTitle As String = cmdYNK06.Text
        frmV = New frmView
        frmV.InitForm(20, lsTitle)
        Cursor = Cursors.WaitCursor

        Dim lfg As FitsGrid = frmV.RPT
        With lfg
            .AddRow(lsTitle)
            .AddRow(_T("統計日期:") & vbTab & txtDateB.Text & "-" & txtDateE.Text)
            .AddRow()
            .AddRow(_T("店代號:") & vbTab & Replace(lsStoreIDList, "'", "", 1, -1, vbBinaryCompare))
            .ColNames = "StoreID|OPDate|CheckNo|CheckAmt|AcctNo|OrderNo"
            .AddRow()
            .AddRow()
            .Item(.LastRow, "StoreID") = "店名"
            .Item(.LastRow, "OPDate") = "帳單日期"
            .Item(.LastRow, "CheckNo") = "帳單號碼"
            .Item(.LastRow, "CheckAmt") = "帳單金額"
            .Item(.LastRow, "AcctNo") = "匯款虛擬帳號"
            .Item(.LastRow, "OrderNo") = "訂單號碼"
        End With


        ' Stores without a connection are skipped.
        For Each lsStoreid In laStoreid
            Dim lcnStore As FitsConnection = BHQ.GetStore(lsStoreid, msHostIP, msHostIP2)
            If lcnStore Is Nothing Then
                Continue For
            End If

            '以下查暫收存入金
            lcnStore.SQL = "select StoreID , opdate , checkno , checkamt , remark from ocheck " & _
                    " where opdate >= " & lcnStore.QuotDate(lsBDate) & _
                    "   and opdate <= " & lcnStore.QuotDate(lsEDate) & _
                    "  and paytype = '4'  order by opdate , checkno  "
            'Paytype '4'
            '將訂單訂金帳單號碼與orderi.refcheckno比對對到取出remark 再組字串
            Dim lrs As FitsRS = lcnStore.Execute
            ' For each check, a second query on the same connection finds orderi rows whose
            ' refcheckno equals the check number and whose item name is the order deposit item
            ' ('訂單訂金'), then collects their remarks.
            While (Not lrs.EOF)
                lsOpDate = "" & lrs!OPDate
                lsCheckNo = "" & lrs!CheckNO
                llCheckAmt = ValFS("" & lrs!CheckAmt)
                lsRemark = "" & lrs!Remark
                lsStoreID = "" & lrs!StoreID
                Dim lrsRemark As FitsRS
                lcnStore.SQL = ("select remark from orderi " & " where refcheckno = " & QuotStr(lsCheckNo) & _
                    "   and itemname = '訂單訂金' ")
                lrsRemark = lcnStore.Execute

                Dim lsRemarkTemp As String
                Dim lsRemarkStr As String = ""
                ' Empty remarks are skipped; the rest lose their first three characters and are
                ' joined with commas. For example, remarks "NO:A1" and "NO:B2" give "A1,B2".
                While (Not lrsRemark.EOF)
                    lsRemarkTemp = "" & lrsRemark!Remark
                    If lsRemarkTemp <> "" Then
                        lsRemarkTemp = Mid(lsRemarkTemp, 4)
                        If lsRemarkStr <> "" Then
                            lsRemarkStr &= ","
                        End If
                        lsRemarkStr &= lsRemarkTemp
                    End If
                    lrsRemark.MoveNext()
                End While
                '組好字串
                lfg.AddRow()
                ' One report row per check. The check's own remark goes into AcctNo and the joined
                ' deposit remarks go into OrderNo.
                lfg.Item(lfg.LastRow, "Storeid") = lsStoreID
                lfg.Item(lfg.LastRow, "opdate") = lsOpDate
                lfg.Item(lfg.LastRow, "CheckNo") = lsCheckNo
                lfg.Item(lfg.LastRow, "CheckAmt") = llCheckAmt
                lfg.Item(lfg.LastRow, "AcctNo") = lsRemark
                lfg.Item(lfg.LastRow, "OrderNo") = lsRemarkStr

                lrs.MoveNext()
            End While

        Next
        lfg.AutoSize(0, -1)

        Cursor = Cursors.Arrow
        frmV.ShowForm()

' Common exit for validation, normal completion and errors; Resume Next keeps any failing step
' from stopping the cleanup.
ErrorExit:
        On Error Resume Next
        Cursor = Cursors.Arrow
        sender.visible = True
        Exit Sub
ErrorHandler:
        ErrorProc("cmdYNK06_Click")
        GoTo ErrorExit
        Resume Next
    End Sub

End Class
