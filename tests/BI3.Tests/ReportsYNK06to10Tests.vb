Imports BI3

''' <summary>YNK07, YNK06, YNK09, ACCT01, ReportSY and YNK10 on the sample databases (2025/03/03-05).</summary>
Public Class ReportsYNK06to10Tests

    ''' <summary>
    ''' YNK07 for S01. SaleRate is the category's share of the store amount (600/1000=60%). TRate is
    ''' TAmt over SaleAmt (60/600=10%), ODRate is ODAmt over SaleAmt (100/400=25%), and DiffAmt is
    ''' SaleAmt less LYSaleAmt (600-300=300).
    ''' </summary>
    <Fact>
    Sub YNK07CategoriesWithRankAndLastYear()
        Dim f = NewMain()
        Dim g = Click(f.cmdYNK07)
        ' KPTypeName|SaleQty|SaleAmt|SaleRate|Rank|TQty|TAmt|TRate|ODQty|ODAmt|ODRate|LYKPTypeName|LYSaleQty|LYSaleAmt|DiffAmt
        Assert.Equal("麵包|30|600|60%|1|3|60|10%|||0%||15|300|300", Cells(g, RowOf(g, "A"), 1, 15))
        Assert.Equal("蛋糕|4|400|40%|2|||0%|1|100|25%||2|200|200", Cells(g, RowOf(g, "B"), 1, 15))
        f.Close()
    End Sub

    <Fact>
    Sub YNK07WithPreOrdersThenAnotherStoreRanksAfresh()
        Dim f = NewMain()
        f.chkPO.Checked = True
        Dim g = Click(f.cmdYNK07)
        ' Pre-orders raise the totals and every rate follows: 1000/1600=62.5%, 60/1000=6%,
        ' 100/600=16.67%, and DiffAmt is 1000-400=600.
        Assert.Equal("麵包|50|1000|62.5%|1|3|60|6%|||0%||20|400|600", Cells(g, RowOf(g, "A"), 1, 15))
        Assert.Equal("蛋糕|6|600|37.5%|2|||0%|1|100|16.67%||2|200|400", Cells(g, RowOf(g, "B"), 1, 15))
        ' Second run in the same session, S02 only: its amounts alone decide the rank.
        f.chkPO.Checked = False
        Dim st As New FitsGrid(f.fgStore)
        ' RowData "S" marks a store, so clearing row 1 and marking row 2 leaves S02 alone.
        st.RowData(1) = "" : st.RowData(2) = "S"
        g = Click(f.cmdYNK07)
        Assert.NotNull(g)
        ' With S02 alone the share is 480/1080=44.44%, and the cake's 600 now ranks first, so the
        ' ranks from the previous run are not kept.
        Assert.Equal("麵包|24|480|44.44%|2", Cells(g, RowOf(g, "A"), 1, 5))
        Assert.Equal("蛋糕|6|600|55.56%|1", Cells(g, RowOf(g, "B"), 1, 5))
        ' S01 marked again but its database unreachable: skipped, the same figures.
        st.RowData(1) = "S" : st(1, 1) = "st_gone"
        g = Click(f.cmdYNK07)
        Assert.Equal("麵包|24|480|44.44%|2", Cells(g, RowOf(g, "A"), 1, 5))
        Assert.Empty(Messages)
        f.Close()
    End Sub

    <Fact>
    Sub YNK06DepositPaymentsOfEveryStore()
        Dim f = NewMain()
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdYNK06)
        Dim r = RowOf(g, "店名")
        ' Each store's deposit payment gets one row, S01 then S02, with no rows after them.
        Assert.Equal("S01|2025/03/04|C0001|500|9981234567|PO001", Cells(g, r + 1, 0, 5))
        Assert.Equal("S02|2025/03/05|C0002|300|9987654321|PO003", Cells(g, r + 2, 0, 5))
        Assert.Equal(r + 2, g.LastRow)
        f.Close()
    End Sub

    <Fact>
    Sub YNK09AdjustmentValuesPerStore()
        Dim f = NewMain()
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdYNK09)
        Dim r = RowOf(g, "紅豆麵包")
        Assert.Equal("紅豆麵包|P001|-2|20|-40", Cells(g, r, 0, 4))
        Assert.Equal("草莓蛋糕|P002|1|100|100", Cells(g, r + 1, 0, 4))
        ' The 總計 row sums quantity and value (-2+1=-1 and -40+100=60), and leaves the unit price
        ' column empty.
        Assert.Equal("總計||-1||60", Cells(g, r + 2, 0, 4))
        ' The S02 heading is found in column 1 first and the item is searched below it, so S01's
        ' row for the same item is passed over.
        r = g.FindRow("S02", 0, 1)
        r = g.FindRow("紅豆麵包", r, 0)
        Assert.Equal("紅豆麵包|P001|-3|20|-60", Cells(g, r, 0, 4))
        Assert.Equal("總計||-3||-60", Cells(g, r + 1, 0, 4))
        f.Close()
    End Sub

    <Fact>
    Sub ACCT01GiveAwaysByReason()
        Dim f = NewMain()
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdACCT01)
        Dim r = RowOf(g, "招待原因:試吃")
        ' Item lines start two rows below each 招待原因 heading.
        Assert.Equal("紅豆麵包|P001|3|60||", Cells(g, r + 2, 0, 5))
        r = RowOf(g, "招待原因:主管招待")
        Assert.Equal("紅豆麵包|P001|1|20||", Cells(g, r + 2, 0, 5))
        ' The cake fills columns 4-5 and leaves columns 2-3 empty, unlike the bread.
        Assert.Equal("草莓蛋糕|P002|||2|200", Cells(g, r + 3, 0, 5))
        f.Close()
    End Sub

    <Fact>
    Sub ReportSYQuantityRevenueCostShareMargin()
        Dim f = NewMain()
        Dim g = Click(f.cmdReportSY)
        Dim r = RowOf(g, "烘焙部")
        ' Each category's four figures run down column 2 from its name row.
        Assert.Equal("38|1160|72.6%|54.31%", String.Join("|", From i In Enumerable.Range(r, 4) Select g(i, 2) & ""))
        r = RowOf(g, "蛋糕部")
        Assert.Equal("5|500|27.4%|60%", String.Join("|", From i In Enumerable.Range(r, 4) Select g(i, 2) & ""))
        Assert.Equal(-1, RowOf(g, "未分類"))
        f.Close()
    End Sub

    <Fact>
    Sub YNK10StockReconciliation()
        Dim f = NewMain()
        Dim g = Click(f.cmdYNK10)
        ' Each row is found by item name in column 4, and all cells from 0 to 16 are compared.
        Assert.Equal("001|S01|麵包|A01|紅豆麵包|個|6|10|16|2|1|16|0|3|1|0|-1", Cells(g, g.FindRow("紅豆麵包", 0, 4), 0, 16))
        Assert.Equal("001|S01|蛋糕|B01|草莓蛋糕|盒|1|3|2|0|0|4|1|0|0|0|1", Cells(g, g.FindRow("草莓蛋糕", 0, 4), 0, 16))
        f.Close()
    End Sub

    <Fact>
    Sub NoStoreChosenStopsAfterTheMessage()
        Dim f = NewMain()
        Dim st As New FitsGrid(f.fgStore)
        st.RowData(1) = ""
        f.chkPO.Checked = True
        For Each b In {f.cmdYNK07, f.cmdYNK06}
            Assert.Null(Click(b))
            ' Even with chkPO on, each click ends on the store prompt alone and opens no report
            ' window.
            Assert.Equal({"請選擇要查詢的分店"}, Messages)
        Next
        f.Close()
    End Sub
End Class
