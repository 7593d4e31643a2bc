Imports BI3

''' <summary>Reports A, B, C, E, H, F on the sample databases (2025/03/03-05, S01 marked and current).</summary>
Public Class ReportsABCEHFTests
    ''' <summary>
    ''' Report A runs twice. The first run uses defaults, and its S01 cells hold amounts: 小計 3300 is
    ''' 1000+1100+1200, the same daily totals report B shows. The second run takes every store and
    ''' counts bills.
    ''' </summary>
    <Fact>
    Sub A_MeasurePerStorePerDay()
        Dim f = NewMain()
        Dim g = Click(f.cmdPrint_A)
        Assert.Equal("1000", g(RowOf(g, "03月03日"), "S01").ToString)
        Assert.Equal("3300", g(RowOf(g, "小計"), "S01").ToString)
        f.Close()
        ' A new window makes the count run start from the default settings rather than from what
        ' the first run left behind.
        f = NewMain()
        f.chkSelectALL.Checked = True
        f.optCheckCount.PerformClick()
        g = Click(f.cmdPrint_A)
        Assert.Equal("統計類型:" & f.optCheckCount.Text, g(2, 0))
        ' Column 3 is the sum of columns 1 and 2: the 小計 row gives 33+63=96, and the 33 is report
        ' B's 10+11+12 bills. On a date row, column 4 stays empty.
        Assert.Equal("10|20|30|", Cells(g, RowOf(g, "03月03日"), 1, 4))
        Assert.Equal("33|63|96", Cells(g, RowOf(g, "小計"), 1, 3))
        f.Close()
    End Sub

    <Fact>
    Sub B_TimeSlotsWeekdayWeather()
        Dim f = NewMain()
        Dim g = Click(f.cmdPrint_B)
        Assert.NotNull(g)
        Assert.Equal("分店別:S01", g(3, 0))
        ' Each weekday and weather heading spans a quantity column and an amount column, and the
        ' last pair is the total.
        Assert.Equal("星期一||星期二||星期三|||", Cells(g, RowOf(g, "天氣") - 1, 1, 8))
        Assert.Equal("陰天||晴天||雨天|||", Cells(g, RowOf(g, "天氣"), 1, 8))
        Assert.Equal("4|400|4|400|4|400|12|1200", Cells(g, RowOf(g, "11:00-13:59"), 1, 8))
        Assert.Equal("6|600|7|700|8|800|21|2100", Cells(g, RowOf(g, "14:00-16:59"), 1, 8))
        ' 合計 adds the two time slots for each day (4+6=10, 4+7=11, 4+8=12) and gives 12+21=33 in
        ' the total pair.
        Assert.Equal("10|1000|11|1100|12|1200|33|3300", Cells(g, RowOf(g, "合計"), 1, 8))
        f.Close()
    End Sub

    <Fact>
    Sub C_BillAmountBands()
        Dim f = NewMain()
        Dim g = Click(f.cmdPrint_C)
        ' Each day has 20 bills, so 2 bills are 10% and 1 bill is 5%. The total pair sums the
        ' three days, so it reads 6 of 60.
        Assert.Equal("2|10%|2|10%|2|10%|6|10%", Cells(g, RowOf(g, "0-50"), 1, 8))
        Assert.Equal("1|5%|1|5%|1|5%|3|5%", Cells(g, RowOf(g, "101-150"), 1, 8))
        Assert.Equal("2|10%|2|10%|2|10%|6|10%", Cells(g, RowOf(g, "1501以上"), 1, 8))
        Assert.Equal("20|100%|20|100%|20|100%|60|100%", Cells(g, RowOf(g, "合計"), 1, 8))
        f.Close()
    End Sub

    <Fact>
    Sub E_ItemPerDayPerStore()
        Dim f = NewMain()
        PickItem(f.txtItemName)
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdPrint_E)
        Assert.Equal("P001|紅豆麵包|數量|金額|數量|金額|數量|金額", Cells(g, RowOf(g, "P001"), 0, 7))
        ' The third quantity/amount pair adds the two stores: 13+8=21 and 200+160=360.
        Assert.Equal("13|200|8|160|21|360", Cells(g, RowOf(g, "03/04"), 2, 7))
        Assert.Equal("33|600|24|480", Cells(g, RowOf(g, "小計"), 2, 5))
        f.Close()
    End Sub

    <Fact>
    Sub E_RangeOverAYearKeepsEachDayOnItsOwnRow()
        Dim f = NewMain("2024/03/04", "2025/03/05")
        PickItem(f.txtItemName)
        Dim g = Click(f.cmdPrint_E)
        Dim r = RowOf(g, "03/04")
        Assert.Equal("15|300", Cells(g, r, 2, 3))
        ' 03/04 occurs in both 2024 and 2025, so the search resumes below the first hit to reach
        ' the other day's own row.
        Assert.Equal("13|200", Cells(g, g.FindRow("03/04", r + 1, 0), 2, 3))
        Assert.Equal("60|1140", Cells(g, RowOf(g, "小計"), 2, 3))
        f.Close()
    End Sub

    <Fact>
    Sub H_MemberBillsOnly()
        Dim f = NewMain()
        PickItem(f.txtItemName2)
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdPrint_H)
        Assert.Equal("4|80|8|160|12|240", Cells(g, RowOf(g, "03/03"), 2, 7))
        Assert.Equal("12|240|24|480", Cells(g, RowOf(g, "小計"), 2, 5))
        f.Close()
    End Sub

    <Fact>
    Sub F_ItemPerTimeSlot()
        Dim f = NewMain()
        PickItem(f.txtItemName)
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdPrint_F)
        Assert.Equal("13:59|12|240|24|480|36|720", Cells(g, RowOf(g, "11:00"), 1, 7))
        Assert.Equal("16:59|18|360|0|0|18|360", Cells(g, RowOf(g, "14:00"), 1, 7))
        Assert.Equal("30|600|24|480", Cells(g, RowOf(g, "小計"), 2, 5))
        f.Close()
    End Sub

    <Fact>
    Sub E_NoItemChosenShowsMessageAndNoReport()
        Dim f = NewMain()
        Assert.Null(Click(f.cmdPrint_E))
        Assert.Equal({"請先選擇單品"}, Messages.ToArray)
        f.Close()
    End Sub
End Class
