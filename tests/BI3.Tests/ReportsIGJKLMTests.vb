Imports BI3

''' <summary>Reports I, G, J, K, L, M clicked on a real frmMain; figures worked out from stubs/db.</summary>
Public Class ReportsIGJKLMTests
    Private Sub AssertRow(g As FitsGrid, r As Integer, ParamArray cells() As Object)
        For i = 0 To cells.Length - 1 Step 2
            Assert.Equal(cells(i + 1) & "", g(r, cells(i)) & "")
        Next
    End Sub

    <Fact>
    Sub I_MemberBillsPerSlotAllStores()
        Dim f = NewMain()
        PickItem(f.txtItemName2)
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdPrint_I)
        Assert.Equal("個人客時段銷售", g(1, 0))
        ' Member bills are at 11:30 (S01, 4 a day) and 12:00 (S02, 8 a day); 15:00/16:00 bills are not members.
        AssertRow(g, RowOf(g, "11:00"), 2, 12, 3, 240, 4, 24, 5, 480, "TotalQty", 36, "TotalAmt", 720)
        AssertRow(g, RowOf(g, "14:00"), 2, 0, 3, 0, 4, 0, 5, 0, "TotalQty", 0)
        AssertRow(g, RowOf(g, "小計"), 2, 12, 3, 240, 4, 24, 5, 480)
        f.Close()
    End Sub

    <Fact>
    Sub I_NoItemChosen_AsksForOne()
        Dim f = NewMain()
        f.txtItemName2.Text = ""
        Assert.Null(Click(f.cmdPrint_I))
        Assert.Equal({"請先選擇單品"}, Messages)
        f.Close()
    End Sub

    <Fact>
    Sub G_AllItemsAllBills()
        Dim f = NewMain()
        f.chkNoCalcByZero.Checked = False
        Dim g = Click(f.cmdPrint_G)
        Assert.Equal("全品項銷售統計", g(1, 0))
        ' No delmark filter: the tasting (3, amount 0) and waste (1, amount 0) lines count; 購物袋 and the deposit line have no row.
        AssertRow(g, RowOf(g, "P001"), 1, "紅豆麵包", "S01", 33, 3, 600, "TotalQty", 33, "TotalAmt", 600)
        AssertRow(g, RowOf(g, "P002"), 1, "草莓蛋糕", "S01", 5, 3, 400)
        AssertRow(g, RowOf(g, "小計"), "S01", 38, 3, 1000)
        Assert.Equal(-1, RowOf(g, "P900"))
        f.Close()
    End Sub

    <Fact>
    Sub J_MemberBillsTwoStores()
        Dim f = NewMain()
        f.fgStore.RowData(2) = "S"
        Dim g = Click(f.cmdPrint_J)
        Assert.Equal("個人客全品項銷售", g(1, 0))
        AssertRow(g, RowOf(g, "P001"), "S01", 12, 3, 240, "S02", 24, 5, 480, "TotalQty", 36, "TotalAmt", 720)
        ' Members never bought the cake: the row stays empty.
        AssertRow(g, RowOf(g, "P002"), "S01", "", "S02", "", "TotalQty", "")
        AssertRow(g, RowOf(g, "小計"), "S01", 12, 3, 240, "S02", 24, 5, 480)
        f.Close()
    End Sub

    <Fact>
    Sub K_ChosenWeekdayEachDateAndTotal()
        ' 2025/03/05 and 03/12 are the Wednesdays; ordersum has 03/05 only. The loop once ran
        ' into the TotalQty column and sent it to the database as a date.
        Dim f = NewMain("2025/03/03", "2025/03/12")
        f.RadioButton3.PerformClick()
        Dim g = Click(f.cmdPrint_K)
        Assert.NotNull(g)
        Assert.Equal("星期別品項銷售", g(1, 0))
        Dim h = RowOf(g, "產品編號 ") - 1
        AssertRow(g, h, 2, "03/05", 4, "03/12", 6, "合計")
        AssertRow(g, RowOf(g, "P001"), 2, 11, 3, 220, 4, "", "TotalQty", 11, "TotalAmt", 220)
        AssertRow(g, RowOf(g, "P002"), 2, 2, 3, 200, "TotalQty", 2, "TotalAmt", 200)
        AssertRow(g, RowOf(g, "小計"), 2, 13, 3, 420, 4, 0, 5, 0)
        f.Close()
    End Sub

    <Fact>
    Sub L_OrdersPerTableByType()
        Dim f = NewMain()
        Dim g = Click(f.cmdPrint_L)
        Assert.Equal("桌位營業統計表", g(1, 0))
        ' 內用 has three live bills (80 each); the voided X0304 (50) is left out.
        Dim r = RowOf(g, "本國")
        AssertRow(g, r, "TblName", "內用", "Count", 3, "Amt", 240, "TypeCount", 6, "TypeAmt", 1000)
        AssertRow(g, r + 1, "TblName", "外帶", "Count", 3, "Amt", 760, "TypeCount", "")
        AssertRow(g, RowOf(g, "外國"), "TblName", "包廂", "Count", 1, "Amt", 400, "TypeCount", 1, "TypeAmt", 400)
        ' 團體, the last type, has no tables: no row, and the report still comes up.
        Assert.Equal(RowOf(g, "外國") + 1, RowOf(g, "合計"))
        AssertRow(g, RowOf(g, "合計"), 2, 7, 3, 1400, 4, 7, 5, 1400)
        f.Close()
    End Sub

    <Fact>
    Sub M_FiveDaysAmountsPerSlot()
        Dim f = NewMain()
        PickItem(f.txtItemName)
        Dim g = Click(f.cmdPrint_M)
        ' Its own caption, not F's.
        Assert.Equal("單品五日時段比較", g(1, 0))
        ' optAmt (the default) keeps one amount column per day: 03/03, 03/02, 03/01, 02/24, 02/17.
        Assert.Equal(7, g.Cols)
        Dim d = RowOf(g, "P001")
        AssertRow(g, d - 1, 2, "今天", 5, "上週", 6, "前週")
        AssertRow(g, d, 2, "03/03(星期一)", 3, "03/02(星期日)", 4, "03/01(星期六)", 5, "02/24(星期一)", 6, "02/17(星期一)")
        AssertRow(g, RowOf(g, "11:00"), 2, 80, 3, 20, 4, 40, 5, 0, 6, 120)
        AssertRow(g, RowOf(g, "14:00"), 2, 100, 3, 0, 4, 0, 5, 60, 6, 0)
        AssertRow(g, RowOf(g, "小計"), 2, 180, 3, 20, 4, 40, 5, 60, 6, 120)
        f.Close()
    End Sub
End Class
