Imports BI3

''' <summary>YNK01-05 (pre-orders) and YNK08 (items per category), S01, 2025/03/03-05 unless said.</summary>
Public Class ReportsYNK01to08Tests
    Private Shared Function Run(pButton As Func(Of frmMain, Button), Optional pbPO As Boolean = False, Optional pbNoStore As Boolean = False) As FitsGrid
        Dim f = NewMain()
        f.chkPO.Checked = pbPO
        If pbNoStore Then f.cmdClearStore.PerformClick()
        Dim g = Click(pButton(f))
        f.Close()
        Return g
    End Function

    ''' <summary>Cells piCol1 to piCol2 (-1: the last) of the row whose column psCol holds psText, joined with "|".</summary>
    Private Shared Function Line(g As FitsGrid, psCol As Object, psText As String, Optional piCol1 As Integer = 0, Optional piCol2 As Integer = -1) As String
        Dim r = g.FindRow(psText, 0, psCol)
        Assert.True(r > 0, psText & " not found")
        If piCol2 < 0 Then piCol2 = g.LastCol
        Return Cells(g, r, piCol1, piCol2)
    End Function

    <Fact>
    Sub ErrorInAReportIsLoggedAndShown()
        ' YNK01 hands the date text to the SQL as typed; PostgreSQL refuses 2025/02/30.
        Dim f = NewMain("2025/02/30", "2025/03/05")
        Dim g = Click(f.cmdYNK01)
        f.Close()
        Assert.Null(g)
        Dim sMsg = Assert.Single(Messages)
        Assert.StartsWith("cmdYNK01_Click:", sMsg)
        Assert.Contains(sMsg, IO.File.ReadAllText(gLOGFile))
    End Sub

    <Fact>
    Sub YNK01_PickedUpOrders()
        ' PO005 (type P), PO006 (voided) and PO004 (open) are left out; PO007 (type 1) stays.
        Dim g = Run(Function(f) f.cmdYNK01)
        Assert.Equal("S01|2025/03/03|2025/03/01|PO007|60|門市自取|信用卡|", Line(g, "orderno", "PO007"))
        Assert.Equal("S01|2025/03/04|2025/03/01|PO001|600|門市自取|現金|", Line(g, "orderno", "PO001"))
        Assert.Equal(RowOf(g, "店代號") + 2, g.LastRow)
    End Sub

    <Fact>
    Sub YNK02_ItemTotals()
        Dim g = Run(Function(f) f.cmdYNK02)
        Assert.Equal("紅豆麵包|23|460", Line(g, 0, "紅豆麵包"))
        Assert.Equal("草莓蛋糕|2|200", Line(g, 0, "草莓蛋糕"))
        Assert.Equal(RowOf(g, "品名") + 2, g.LastRow)
    End Sub

    <Fact>
    Sub YNK03_OrderLines()
        ' Each line takes the pickup date of its order header.
        Dim g = Run(Function(f) f.cmdYNK03)
        Assert.Equal("S01|2025/03/03|2025/03/01|PO007|紅豆麵包|3|60", Line(g, "orderno", "PO007"))
        Dim r = g.FindRow("PO001", 0, "orderno")
        ' PostgreSQL does not fix the order of the lines inside one order.
        Dim lines = {r, r + 1}.Select(Function(i) CStr(g(i, "itemname") & "|" & g(i, "qty") & "|" & g(i, "amt"))).ToList
        lines.Sort()
        Assert.Equal({"紅豆麵包|20|400", "草莓蛋糕|2|200"}.OrderBy(Function(x) x).ToList, lines)
        Assert.Equal("2025/03/04", g(r + 1, "shipdate"))
        Assert.Equal(r + 1, g.LastRow)
    End Sub

    <Fact>
    Sub YNK04_OpenOrders()
        Dim g = Run(Function(f) f.cmdYNK04)
        Assert.Equal("S01|2025/03/02|PO004|140|2025/03/05|宅配|未付款|", Line(g, "orderno", "PO004"))
        Assert.Equal(RowOf(g, "店代號") + 1, g.LastRow)
    End Sub

    <Fact>
    Sub YNK05_OpenOrderLines()
        Dim g = Run(Function(f) f.cmdYNK05)
        Assert.Equal("S01|2025/03/02|PO004|紅豆麵包|2|40|2025/03/05|宅配", Line(g, "itemname", "紅豆麵包"))
        Assert.Equal("S01|2025/03/02|PO004|草莓蛋糕|1|100|2025/03/05|宅配", Line(g, "itemname", "草莓蛋糕"))
        Assert.Equal(RowOf(g, "店代號") + 2, g.LastRow)
    End Sub

    ' Columns 4-16: SaleQty SaleAmt SaleRate TQty TAmt TRate ODQty ODAmt ODRate LYKPTypeName LYSaleQty LYSaleAmt DiffAmt
    <Fact>
    Sub YNK08_CategoriesAndItems()
        ' Store sales, tasting ('T', qty x price) and waste ('S') lines, last year 2024/03/03-05.
        Dim g = Run(Function(f) f.cmdYNK08)
        Dim a = RowOf(g, "A")
        Assert.Equal("30|600|60%|3|60|10%|0|0|0%||15|300|300", Line(g, 0, "A", 4, 16))
        Assert.Equal("30|600|100%|3|60|10%|||0%||15|300|300", Line(g, "KEY", "A%%紅豆麵包", 4, 16))
        Assert.Equal("紅豆麵包|P001", g(a + 1, 2) & "|" & g(a + 1, 3))
        Assert.Equal("4|400|40%|0|0|0%|1|100|25%||2|200|200", Line(g, 0, "B", 4, 16))
        Assert.Equal("4|400|100%|||0%|1|100|25%||2|200|200", Line(g, "KEY", "B%%草莓蛋糕", 4, 16))
    End Sub

    <Fact>
    Sub YNK08_PreOrdersAddToSalesAndLastYear()
        ' chkPO: PO001 (20/400 A, 2/200 B) this year, PO002 (5/100 A) last year; PO007 (type 1) left out.
        Dim g = Run(Function(f) f.cmdYNK08, pbPO:=True)
        Assert.Equal("50|1000|62.5%|3|60|6%|0|0|0%||20|400|600", Line(g, 0, "A", 4, 16))
        Assert.Equal("6|600|37.5%|0|0|0%|1|100|16.67%||2|200|400", Line(g, 0, "B", 4, 16))
    End Sub

    <Fact>
    Sub NoStoreChosen_OnlyTheMessage()
        ' With no store marked these stop after the message: no SQL error, no empty report.
        Dim buttons As Func(Of frmMain, Button)() = {Function(f) f.cmdYNK01, Function(f) f.cmdYNK04, Function(f) f.cmdYNK05, Function(f) f.cmdYNK08}
        For Each b In buttons
            Assert.Null(Run(b, pbPO:=True, pbNoStore:=True))
            Assert.Equal({"請選擇要查詢的分店"}, Messages)
        Next
    End Sub
End Class
