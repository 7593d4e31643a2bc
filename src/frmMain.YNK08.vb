' Builds a per-category, per-item sales report for a date range across the selected stores, sets
' it against the same period a year earlier, and shows it in a frmView grid. cmdYNK08_Click first
' derives the last-year range and collects the chosen stores. It then lays out header rows and one
' category row per KPTYPE code, with that category's menu items beneath it; each item row is keyed
' "category%%name" in a hidden KEY column and points to its category row through RowData. Each
' store's own connection is queried for sales, tasting/scrap and last-year sales, and when chkPO
' is checked, picked-up order lines from the central connection are added in. Finally item totals
' roll up into category rows, and share percentages and the year-over-year difference are
' computed.
Partial Public Class frmMain

    Private Sub cmdYNK08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYNK08.Click
        ' Any runtime error jumps to ErrorHandler, which reports it and then runs the EndProc
        ' cleanup. This includes CVDate failing on date text it cannot parse.
        On Error GoTo ErrorHandler

        Dim loView As frmView
        Dim lsDateB As String = Me.txtDateB.Text.Trim
        Dim lsDateE As String = Me.txtDateE.Text.Trim
        ' Both ends of the range must be filled in. If either is blank, the message is shown and
        ' control falls through to EndProc without building a view.
        If lsDateB = "" Or lsDateE = "" Then
            frmMsg.ShowMsg("查詢起迄日期一定要輸入")
        Else
            Dim 去年起始日期 As String = ""
            Dim ldDate As DateTime = Now()
            ' Last-year start date: a date on the last day of February maps to the last day of
            ' February a year earlier. So 2025/02/28 becomes 2024/03/01 minus one day, 2024/02/29,
            ' where AddYears(-1) alone would give 2024/02/28. Any other date, such as 2024/02/15,
            ' simply has one year subtracted.
            If CVDate(lsDateB).Month = 2 Then
                If CVDate(lsDateB).AddDays(1).Month = 3 Then
                    ldDate = New DateTime(CVDate(lsDateB).Year - 1, 3, 1)
                    ldDate = ldDate.AddDays(-1)
                Else
                    ldDate = CVDate(lsDateB).AddYears(-1)
                End If
            Else
                ldDate = CVDate(lsDateB).AddYears(-1)
            End If

            去年起始日期 = FormatFS(ldDate, "yyyy/MM/dd")

            Dim 去年結束日期 As String = ""

            ' The end date gets the same month-end treatment, so a range ending on 2024/02/29 is
            ' compared with one ending on 2023/02/28.
            If CVDate(lsDateE).Month = 2 Then
                If CVDate(lsDateE).AddDays(1).Month = 3 Then
                    ldDate = New DateTime(CVDate(lsDateE).Year - 1, 3, 1)
                    ldDate = ldDate.AddDays(-1)
                Else
                    ldDate = CVDate(lsDateE).AddYears(-1)
                End If
            Else
                ldDate = CVDate(lsDateE).AddYears(-1)
            End If

            去年結束日期 = FormatFS(ldDate, "yyyy/MM/dd")


            Dim lsKey As String

            Dim store As String = ""
            Dim stores As String = ""

            Dim 店代號清單 As List(Of String) = New List(Of String)

            Dim liRow As Integer
            Dim liUI As Integer
            ' A store row counts when its RowData is "S" or when chkSelectALL is checked. Column 0
            ' is quoted into the comma list used in SQL IN clauses and in the header row, while
            ' the column 1 value is what GetStore later receives for each store.
            For liRow = 1 To mfgStore.LastRow
                If mfgStore.RowData(liRow) = "S" OrElse chkSelectALL.Checked = True Then
                    store = Me.mfgStore.Item(liRow, 0)
                    If stores <> "" Then
                        stores += ","
                    End If
                    stores += QuotStr(store)
                    店代號清單.Add(Me.mfgStore.Item(liRow, 1))
                End If
            Next liRow

            ' With no store selected there is no report, but EndProc still runs its cleanup.
            If stores = "" Then
                frmMsg.ShowMsg(_T("請選擇要查詢的分店"))
                GoTo EndProc
            End If

            Dim title As String = Me.cmdYNK08.Text

            loView = New frmView()
            loView.InitForm( _
             20, title)

            Me.Cursor = Cursors.WaitCursor

            ' These are the eight numeric columns that the roll-up pass below adds from item rows
            ' into their category row. Rate and difference columns are left out because they are
            ' computed per row afterwards.
            Dim refKPDesp As List(Of String) = New List(Of String)
            refKPDesp.Add("SaleQty")
            refKPDesp.Add("SaleAmt")
            refKPDesp.Add("TQty")
            refKPDesp.Add("TAmt")
            refKPDesp.Add("ODQty")
            refKPDesp.Add("ODAmt")

            refKPDesp.Add("LYSaleQty")
            refKPDesp.Add("LYSaleAmt")

            Dim 起始列 As Integer = 0
            With loView.RPT
                ' Four header rows are added: the title, the date range, a blank row, and the
                ' store list with its quotes removed.
                .AddRow(title)
                .AddRow(_T("統計日期:") + vbTab + txtDateB.Text + "-" + txtDateE.Text)
                .AddRow("")
                .AddRow(_T("店代號:") + vbTab + Replace(stores, "'", ""))
                .ColNames = "KPType" + "|" + _
                "KPTypeName" + "|" + _
                "ItemName" + "|" + _
                "ItemCode" + "|" + _
                "SaleQty" + "|" + _
                "SaleAmt" + "|" + _
                "SaleRate" + "|" + _
                "TQty" + "|" + _
                "TAmt" + "|" + _
                "TRate" + "|" + _
                "ODQty" + "|" + _
                "ODAmt" + "|" + _
                "ODRate" + "|" + _
                "LYKPTypeName" + "|" + _
                "LYSaleQty" + "|" + _
                "LYSaleAmt" + "|" + _
                "DiffAmt" + "|" + _
                "KEY"
                ' Next come a blank row and a row carrying the 去年同期 caption above the last-year
                ' columns, then a row of display captions in the same order as ColNames.
                .AddRow("")
                .AddRow("")
                .Item(.LastRow, "LYKPTypeName") = "去年同期"
                .AddRow("")
                .Item(.LastRow, 0) = "類別"
                .Item(.LastRow, 1) = "類別名稱"
                .Item(.LastRow, 2) = "產品代碼"
                .Item(.LastRow, 3) = "產品編號"
                .Item(.LastRow, 4) = "銷售數量"
                .Item(.LastRow, 5) = "銷售金額"
                .Item(.LastRow, 6) = "銷售佔比"
                .Item(.LastRow, 7) = "試吃數量"
                .Item(.LastRow, 8) = "試吃金額"
                .Item(.LastRow, 9) = "試吃佔比"
                .Item(.LastRow, 10) = "報廢數量"
                .Item(.LastRow, 11) = "報廢金額"
                .Item(.LastRow, 12) = "報廢佔比"
                .Item(.LastRow, 13) = "類別名稱"
                .Item(.LastRow, 14) = "銷售數量"
                .Item(.LastRow, 15) = "銷售金額"
                .Item(.LastRow, 16) = "比較差異數"
                .Item(.LastRow, 17) = "KEY"

                ' KPType and KEY stay hidden while the report is built and are made visible again
                ' in EndProc.
                .ColHidden("KPType") = True
                .ColHidden("KEY") = True

                '列印 商品分類
                cnt.SQL = "select * from xxcode where upper(codetype) = 'KPTYPE' order by code"

                ' One category row is added per KPTYPE code, in code order. Its row number is kept
                ' in li商品列 so that each item row below it can point back to it.
                Dim r類別 As FitsRS = cnt.Execute()
                Dim li商品列 As Integer = 0
                lsKey = ""

                Dim lsCode As String
                Dim lsDscp As String

                Dim liFind As Integer
                Dim lsItemCode As String
                Dim lsItemName As String

                Dim rs明細 As FitsRS
                While r類別.EOF = False
                    lsCode = r類別("Code") & ""
                    lsDscp = r類別("Dscp") & ""
                    .AddRow(lsCode + vbTab + lsDscp)
                    li商品列 = .LastRow
                    ' 起始列 marks the first category row, so the rate pass later starts there and
                    ' skips the header rows.
                    If 起始列 = 0 Then
                        起始列 = .LastRow
                    End If

                    cnt.SQL = "Select itemname , itemcode , KPType" + _
                    " FROM MENUITEM where kptype = " + QuotStr(lsCode) + _
                    " order by typeno , itemno "
                    rs明細 = cnt.Execute()

                    While rs明細.EOF = False
                        lsItemName = rs明細("itemname") & ""
                        lsItemCode = rs明細("itemCode") & ""
                        ' The key joins category code and item name with "%%", and every later
                        ' query matches its rows against this key. An item name repeated within
                        ' the same category gets only one row, and amounts for a category/name
                        ' pair with no row here are not added anywhere.
                        lsKey = lsCode + "%%" + lsItemName
                        liFind = .FindRow(lsKey, , "KEY")
                        If liFind < 0 Then
                            .AddRow(vbTab + vbTab + lsItemName + vbTab + lsItemCode)
                            .Item(.LastRow, "KEY") = lsCode + "%%" + lsItemName
                            ' An item row's RowData holds its category's row number. Category rows
                            ' and blank rows leave it empty, which is how the later passes tell
                            ' them apart.
                            .RowData(.LastRow) = li商品列
                        End If
                        rs明細.MoveNext()
                    End While
                    .AddRow("")
                    r類別.MoveNext()
                End While

                Dim lrStore As FitsConnection
                Dim liSaleQty As Integer
                Dim liSaleAmt As Integer

                ' Each store is queried through its own connection. When GetStore returns Nothing,
                ' that store is skipped and contributes nothing.
                For Each store In 店代號清單

                    lrStore = GetStore(store, Me.msHostIP, Me.msHostIP2)
                    If lrStore Is Nothing Then
                        GoTo NextStore
                    End If

                    '銷售
                    lrStore.SQL = "select itemname , refkptype , sum(qty) as sumQty , sum(Amt) as sumAmt from orderi " + _
                            " where opdate >= " + lrStore.QuotDate(lsDateB) + _
                            "   and opdate <= " + lrStore.QuotDate(lsDateE) + _
                            "  and delmark = ''  group by itemname , refkptype "
                    ' Regular sales are order lines with an empty delmark, grouped by item name
                    ' and refkptype. Each group is added onto the matching item row, so totals
                    ' accumulate over all stores.
                    rs明細 = lrStore.Execute()
                    While rs明細.EOF = False
                        Dim lsItemName1 As String = rs明細("ItemName") & ""
                        Dim lsRefKPType As String = rs明細("refKPType") & ""
                        liSaleQty = ValFS(rs明細("SumQty") & "")
                        liSaleAmt = ValFS(rs明細("SumAmt") & "")

                        liFind = .FindRow(lsRefKPType + "%%" + lsItemName1, , "KEY")
                        If liFind > 0 Then
                            Dim liSaleQty1 As Integer = ValFS(.Item(liFind, "SaleQty")) + liSaleQty
                            Dim liAmt As Integer = ValFS(.Item(liFind, "SaleAmt")) + liSaleAmt
                            .Item(liFind, "SaleQty") = liSaleQty1
                            .Item(liFind, "SaleAmt") = liAmt
                        End If
                        rs明細.MoveNext()
                    End While
                    '銷售
                    '試吃
                    '報廢
                    lrStore.SQL = "select itemname , refkptype , delmark , sum(qty) as sumQty , sum(qty * price ) as sumAmt from orderi " + _
                            " where opdate >= " + lrStore.QuotDate(lsDateB) + _
                            "   and opdate <= " + lrStore.QuotDate(lsDateE) + _
                            "  and delmark in( 'S' , 'T' )  " + _
                            " group by itemname , refkptype ,delmark "

                    ' Lines marked S or T are totalled using qty * price as the amount, rather
                    ' than the Amt column used for sales. They go to the scrap (OD) or tasting (T)
                    ' columns according to the mark.
                    rs明細 = lrStore.Execute()
                    While rs明細.EOF = False
                        Dim lsItemName1 As String = rs明細("ItemName") & ""
                        Dim lsRefKPType As String = rs明細("refKPType") & ""
                        Dim liSaleQty1 As Integer = ValFS(rs明細("SumQty") & "")
                        Dim liSaleAmt1 As Integer = ValFS(rs明細("SumAmt") & "")
                        Dim lsDelMark As String = rs明細("DelMark") & ""

                        liFind = .FindRow(lsRefKPType + "%%" + lsItemName1, , "KEY")
                        If liFind > 0 Then
                            Dim li1 As Integer = 0
                            Dim li2 As Integer = 0
                            Select Case lsDelMark
                                Case "S" '報廢
                                    li1 = ValFS(.Item(liFind, "ODQty")) + liSaleQty1
                                    li2 = ValFS(.Item(liFind, "ODAmt")) + liSaleAmt1
                                    .Item(liFind, "ODQty") = li1
                                    .Item(liFind, "ODAmt") = li2
                                Case "T" '試吃
                                    li1 = ValFS(.Item(liFind, "TQty")) + liSaleQty1
                                    li2 = ValFS(.Item(liFind, "TAmt")) + liSaleAmt1
                                    .Item(liFind, "TQty") = li1
                                    .Item(liFind, "TAmt") = li2
                            End Select
                        End If
                        rs明細.MoveNext()
                    End While
                    '試吃
                    '報廢

                    '去年同期
                    lrStore.SQL = "select itemname , refkptype , sum(qty) as sumQty , sum(Amt) as sumAmt from orderi " + _
                            " where opdate >= " + lrStore.QuotDate(去年起始日期) + _
                            "   and opdate <= " + lrStore.QuotDate(去年結束日期) + _
                            "  and delmark = ''  group by itemname , refkptype "
                    ' The same sales query is run over the shifted last-year range, and its
                    ' results accumulate into LYSaleQty and LYSaleAmt.
                    rs明細 = lrStore.Execute()
                    While rs明細.EOF = False
                        Dim lsItemName1 As String = rs明細("ItemName") & ""
                        Dim lsRefKPType As String = rs明細("refKPType") & ""
                        liSaleQty = ValFS(rs明細("SumQty") & "")
                        liSaleAmt = ValFS(rs明細("SumAmt") & "")

                        liFind = .FindRow(lsRefKPType + "%%" + lsItemName1, , "KEY")
                        If liFind > 0 Then
                            Dim liSaleQty1 As Integer = ValFS(.Item(liFind, "LYSaleQty")) + liSaleQty
                            Dim liAmt As Integer = ValFS(.Item(liFind, "LYSaleAmt")) + liSaleAmt
                            .Item(liFind, "LYSaleQty") = liSaleQty1
                            .Item(liFind, "LYSaleAmt") = liAmt
                        End If
                        rs明細.MoveNext()
                    End While
                    '去年同期


NextStore:
                Next

                ' With chkPO checked, PO_I lines are counted as sales when their header is picked
                ' up, is not of order type P or 1, was shipped in the range and belongs to a
                ' selected store. These queries run once on the central connection with the quoted
                ' store list, not once per store.
                If Me.chkPO.Checked = True Then
                    cnt.SQL = "select itemname , kptype , sum(qty) as sumQty , sum(Amt) as sumAmt from PO_I " + _
                    " where orderno in (" + _
                    "    select distinct orderno from po_h" + _
                    "     where status = '已取貨' " + _
                    "     and ordertype <> 'P'" + _
                    "     and ordertype <> '1'" + _
                    "     and shipdate >= " + cnt.QuotDate(lsDateB) + _
                    "    and shipdate <= " + cnt.QuotDate(lsDateE) + _
                    "    and storeid in ( " + stores + _
                    "))  group by itemname , kptype "
                    ' Current-range order quantities and amounts are added into SaleQty and
                    ' SaleAmt, the same columns the store sales filled.
                    rs明細 = cnt.Execute()
                    While rs明細.EOF = False
                        Dim lsItemName1 As String = rs明細("ItemName") & ""
                        Dim lsRefKPType As String = rs明細("KPType") & ""
                        Dim liPOQty As Integer = ValFS(rs明細("SumQty") & "")
                        Dim liPOAmt As Integer = ValFS(rs明細("SumAmt") & "")

                        liFind = .FindRow(lsRefKPType + "%%" + lsItemName1, , "KEY")
                        If liFind > 0 Then
                            Dim liSaleQty1 As Integer = ValFS(.Item(liFind, "SaleQty")) + liPOQty
                            Dim liAmt As Integer = ValFS(.Item(liFind, "SaleAmt")) + liPOAmt
                            .Item(liFind, "SaleQty") = liSaleQty1
                            .Item(liFind, "SaleAmt") = liAmt
                        End If
                        rs明細.MoveNext()
                    End While


                    cnt.SQL = "select itemname , kptype , sum(qty) as sumQty , sum(Amt) as sumAmt from PO_I " + _
                                       " where orderno in (" + _
                                       "    select distinct orderno from po_h" + _
                                       "     where status = '已取貨' " + _
                                       "     and ordertype <> 'P'" + _
                                       "     and ordertype <> '1'" + _
                                       "     and shipdate >= " + cnt.QuotDate(去年起始日期) + _
                                       "    and shipdate <= " + cnt.QuotDate(去年結束日期) + _
                                       "    and storeid in ( " + stores + _
                                       "))  group by itemname , kptype "
                    ' The last-year counterpart of the order query, added into the LY columns.
                    rs明細 = cnt.Execute()
                    While rs明細.EOF = False
                        Dim lsItemName1 As String = rs明細("ItemName") & ""
                        Dim lsRefKPType As String = rs明細("KPType") & ""
                        Dim liPOQty As Integer = ValFS(rs明細("SumQty") & "")
                        Dim liPOAmt As Integer = ValFS(rs明細("SumAmt") & "")

                        liFind = .FindRow(lsRefKPType + "%%" + lsItemName1, , "KEY")
                        If liFind > 0 Then
                            Dim liSaleQty1 As Integer = ValFS(.Item(liFind, "LYSaleQty")) + liPOQty
                            Dim liAmt As Integer = ValFS(.Item(liFind, "LYSaleAmt")) + liPOAmt
                            .Item(liFind, "LYSaleQty") = liSaleQty1
                            .Item(liFind, "LYSaleAmt") = liAmt
                        End If
                        rs明細.MoveNext()
                    End While

                End If

                ' Roll-up: each row whose RowData yields a positive row number adds its eight
                ' refKPDesp values into that category row. li合計金額 sums item SaleAmt over all
                ' categories into the grand total used for category shares.
                Dim li合計金額 As Integer = 0
                For liUI = 0 To .LastRow
                    Dim li父列號 As Integer = ValFS(.RowData(liUI))
                    If li父列號 > 0 Then
                        For Each s欄 As String In refKPDesp
                            Dim li1 As Integer = ValFS(.Item(liUI, s欄))
                            Dim li2 As Integer = ValFS(.Item(li父列號, s欄))
                            .Item(li父列號, s欄) = li2 + li1
                        Next

                        li合計金額 += ValFS(.Item(liUI, "SaleAmt"))
                    End If
                Next
                ' Blank separator rows, with neither RowData nor KPType, are skipped. Category
                ' rows take their share against li合計金額, and item rows against their own category's
                ' SaleAmt.
                For liUI = 起始列 To .LastRow
                    If CStr(.RowData(liUI)) = "" Then
                        If .Item(liUI, "KPType") = "" Then
                            Continue For
                        End If
                    End If

                    Dim li父列號 As Integer
                    Dim li父合計 As Long = 0
                    If .Item(liUI, "KPType") <> "" Then
                        li父合計 = li合計金額
                    Else
                        li父列號 = ValFS(.RowData(liUI))
                        li父合計 = ValFS(.Item(li父列號, "SaleAmt"))
                    End If
                    Dim li銷售額 As Long = ValFS(.Item(liUI, "SaleAmt"))
                    If li父合計 <> 0 Then
                        ' The share is rounded to two decimals. For example, SaleAmt 1234 against
                        ' a total of 5000 gives 1234*10000/5000 = 2468; adding 0.5 and truncating
                        ' keeps 2468, and dividing by 100 shows 24.68%. A zero total shows 0%.
                        .Item(liUI, "SaleRate") = Int(li銷售額 * 10000 / li父合計 + 0.5) / 100 & "%"
                    Else
                        .Item(liUI, "SaleRate") = "0%"
                    End If

                    ' From here li父合計 holds the row's own SaleAmt, so tasting and scrap rates are
                    ' relative to the row's own sales. For example, TAmt 50 with SaleAmt 1000
                    ' gives 5%.
                    li父合計 = ValFS(.Item(liUI, "SaleAmt"))
                    li銷售額 = ValFS(.Item(liUI, "TAmt"))
                    If li父合計 <> 0 Then
                        .Item(liUI, "TRate") = Int(li銷售額 * 10000 / li父合計 + 0.5) / 100 & "%"
                    Else
                        .Item(liUI, "TRate") = "0%"
                    End If

                    li銷售額 = ValFS(.Item(liUI, "ODAmt"))
                    If li父合計 <> 0 Then
                        .Item(liUI, "ODRate") = Int(li銷售額 * 10000 / li父合計 + 0.5) / 100 & "%"
                    Else
                        .Item(liUI, "ODRate") = "0%"
                    End If
                    Dim liLYAMT As Integer = ValFS(.Item(liUI, "LYSaleAmt"))
                    ' DiffAmt is this period's sales amount minus last year's, so a negative value
                    ' means sales dropped.
                    .Item(liUI, "DiffAmt") = li父合計 - liLYAMT
                Next


                .AutoSize(0, -1)
            End With

            Me.Cursor = Cursors.Arrow
            loView.ShowForm("")

        End If

EndProc:
        ' Cleanup runs with errors ignored, so it also completes when loView was never created, as
        ' after the missing-date or missing-store exits. Setting sender.visible restores the
        ' button.
        On Error Resume Next

        Me.Cursor = Cursors.Arrow
        sender.visible = True

        ' The hidden key columns are made visible again once the view has been shown.
        loView.RPT.ColHidden("KPType") = False
        loView.RPT.ColHidden("KEY") = False
        Exit Sub
ErrorHandler:
        ' ErrorProc receives the routine name, and control then returns to EndProc for cleanup.
        ErrorProc("cmdYNK08_Click")
        GoTo EndProc
        Resume Next
    End Sub
End Class
