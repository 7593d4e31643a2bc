Imports BI3

''' <summary>Reports N (top five per table), O (item ranking by day), P (item ranking by month).</summary>
Public Class ReportsNOPTests
    <Fact>
    Sub N_TopFivePerTable()
        Dim f = NewMain()
        Dim g = Click(f.cmdPrint_N)
        Assert.Equal("分類銷售前五名", g(1, 0).ToString)
        Dim r = RowOf(g, "外帶")
        Assert.Equal("紅豆麵包|18|360", Cells(g, r, 1, 3))
        Assert.Equal("草莓蛋糕|4|400", Cells(g, r + 1, 1, 3))
        Assert.Equal("22|760", Cells(g, r + 5, 2, 3))
        Assert.Equal("12", g(RowOf(g, "內用"), 2).ToString)
        Assert.Equal(-1, RowOf(g, "試吃"))
        f.Close()
    End Sub

    ''' <summary>Each store fills its own three columns under the categories the first store laid out.</summary>
    <Fact>
    Sub N_AllStoresShareCategoryRows()
        Dim f = NewMain()
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdPrint_N)
        Dim r = RowOf(g, "內用")
        Assert.Equal("S02", g(r - 1, 4).ToString)
        Assert.Equal("紅豆麵包|24|480", Cells(g, r, 4, 6))
        Assert.Equal("30|1,080", Cells(g, r + 5, 5, 6))
        Assert.Equal("0", g(RowOf(g, "外帶") + 5, 6).ToString)
        f.Close()
    End Sub

    ''' <summary>Amounts per day, saved to .xls through the window's own 存成EXCEL.</summary>
    <Fact>
    Sub O_ByDayAmount_SavesToExcel()
        Dim f = NewMain()
        Dim rows = SaveFromWindow(f.cmdPrint_O, IO.Path.Combine(BinDir, "nop_o.xls"))
        Dim r = rows.FindIndex(Function(x) x(0) = "紅豆麵包")
        Assert.Equal("600|30|180|200|220|600", String.Join("|", rows(r), 1, 6))
        Assert.Equal("400|4|100|100|200|400", String.Join("|", rows(r + 1), 1, 6))
        Assert.Equal("1000|34|280|300|420|1000", String.Join("|", rows.Find(Function(x) x(0) = "合計"), 1, 6))
        f.Close()
    End Sub

    ''' <summary>Quantity mode; days without sales (sums over no rows) show 0.</summary>
    <Fact>
    Sub O_ByDayQuantity_EmptyDaysAreZero()
        Dim f = NewMain("2025/03/03", "2025/03/10")
        f.optQty.Checked = True
        Dim g = Click(f.cmdPrint_O)
        Assert.Equal("[數量]", g(2, 1).ToString)
        Dim r = RowOf(g, "紅豆麵包")
        Assert.Equal("9|10|11|0|0|0|0|1|31", Cells(g, r, 3, 11))
        Assert.Equal("1|1|2|0", Cells(g, r + 1, 3, 6))
        f.Close()
    End Sub

    ''' <summary>Whole months (2/3-3/5 reads Feb 1 to Mar 31), a month without sales is 0; saves to .xls.</summary>
    <Fact>
    Sub P_ByMonthAmount_SavesToExcel()
        Dim f = NewMain("2025/02/03", "2025/03/05")
        Dim rows = SaveFromWindow(f.cmdPrint_P, IO.Path.Combine(BinDir, "nop_p.xls"))
        Assert.Equal("02月|03月|合計", String.Join("|", rows(2), 3, 3))
        Dim r = rows.FindIndex(Function(x) x(0) = "紅豆麵包")
        Assert.Equal("620|31|0|620|620", String.Join("|", rows(r), 1, 5))
        Assert.Equal("400|4|0|400|400", String.Join("|", rows(r + 1), 1, 5))
        Assert.Equal("1020|35|0|1020|1020", String.Join("|", rows.Find(Function(x) x(0) = "合計"), 1, 5))
        f.Close()
    End Sub

    <Fact>
    Sub P_ByMonthQuantity_AllStores()
        Dim f = NewMain()
        f.optQty.Checked = True
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdPrint_P)
        Dim r = RowOf(g, "紅豆麵包")
        Assert.Equal("1100|55|55|55", Cells(g, r, 1, 4))
        Assert.Equal("1000|10|10|10", Cells(g, r + 1, 1, 4))
        f.Close()
    End Sub

    ''' <summary>No store chosen: no report window, a message instead.</summary>
    <Fact>
    Sub NoStoreChosen()
        Dim f = NewMain()
        Dim sg As New FitsGrid(f.fgStore)
        sg.RowData(1) = ""
        Assert.Null(Click(f.cmdPrint_N))
        Assert.Equal("請至少選擇一家分店", f.lblMsg.Text)
        For Each b In {f.cmdPrint_O, f.cmdPrint_P}
            Assert.Null(Click(b))
            Assert.Equal({"請選擇要查詢的分店"}, Messages.ToArray)
        Next
        f.Close()
    End Sub

    ''' <summary>Clicks the report button; in its window saves to psFile through 存成EXCEL; returns the saved rows.</summary>
    Private Function SaveFromWindow(pButton As Button, psFile As String) As List(Of String())
        If IO.File.Exists(psFile) Then IO.File.Delete(psFile)
        MainWindowTests.Answer(Of frmView)(AddressOf pButton.PerformClick,
            Sub(v)
                MainWindowTests.SaveAs(v, pButton.Text, psFile)
                v.cmdExit.PerformClick()
            End Sub)
        Return MainWindowTests.XlsRows(psFile)
    End Function
End Class
