Imports BI3
Imports NPOI.SS.UserModel

''' <summary>Reports N (top five per table), O (item ranking by day), P (item ranking by month).</summary>
Public Class ReportsNOPTests
    <Fact>
    Sub N_TopFivePerTable()
        Dim f = NewMain()
        Dim g = Click(f.cmdPrint_N)
        Assert.Equal("分類銷售前五名", g(1, 0).ToString)
        Dim r = RowOf(g, "外帶")
        Assert.Equal({"紅豆麵包", "18", "360"}, {g(r, 1).ToString, g(r, 2).ToString, g(r, 3).ToString})
        Assert.Equal({"草莓蛋糕", "4", "400"}, {g(r + 1, 1).ToString, g(r + 1, 2).ToString, g(r + 1, 3).ToString})
        Assert.Equal({"22", "760"}, {g(r + 5, 2).ToString, g(r + 5, 3).ToString})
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
        Assert.Equal({"紅豆麵包", "24", "480"}, {g(r, 4).ToString, g(r, 5).ToString, g(r, 6).ToString})
        Assert.Equal({"30", "1,080"}, {g(r + 5, 5).ToString, g(r + 5, 6).ToString})
        Assert.Equal("0", g(RowOf(g, "外帶") + 5, 6).ToString)
        f.Close()
    End Sub

    ''' <summary>Amounts per day, saved to .xls through the window's own 存成EXCEL.</summary>
    <Fact>
    Sub O_ByDayAmount_SavesToExcel()
        Dim f = NewMain()
        Dim sh = SaveFromWindow(f.cmdPrint_O, IO.Path.Combine(BinDir, "nop_o.xls"))
        Dim r = SheetRow(sh, "紅豆麵包")
        Assert.Equal({"600", "30", "180", "200", "220", "600"}, Cells(sh, r, 1, 6))
        Assert.Equal({"400", "4", "100", "100", "200", "400"}, Cells(sh, r + 1, 1, 6))
        Assert.Equal({"1000", "34", "280", "300", "420", "1000"}, Cells(sh, SheetRow(sh, "合計"), 1, 6))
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
        Assert.Equal({"9", "10", "11", "0", "0", "0", "0", "1", "31"}, Enumerable.Range(3, 9).Select(Function(c) g(r, c).ToString).ToArray)
        Assert.Equal({"1", "1", "2", "0"}, Enumerable.Range(3, 4).Select(Function(c) g(r + 1, c).ToString).ToArray)
        f.Close()
    End Sub

    ''' <summary>Whole months (2/3-3/5 reads Feb 1 to Mar 31), a month without sales is 0; saves to .xls.</summary>
    <Fact>
    Sub P_ByMonthAmount_SavesToExcel()
        Dim f = NewMain("2025/02/03", "2025/03/05")
        Dim sh = SaveFromWindow(f.cmdPrint_P, IO.Path.Combine(BinDir, "nop_p.xls"))
        Assert.Equal({"02月", "03月", "合計"}, Cells(sh, 2, 3, 5))
        Dim r = SheetRow(sh, "紅豆麵包")
        Assert.Equal({"620", "31", "0", "620", "620"}, Cells(sh, r, 1, 5))
        Assert.Equal({"400", "4", "0", "400", "400"}, Cells(sh, r + 1, 1, 5))
        Assert.Equal({"1020", "35", "0", "1020", "1020"}, Cells(sh, SheetRow(sh, "合計"), 1, 5))
        f.Close()
    End Sub

    <Fact>
    Sub P_ByMonthQuantity_AllStores()
        Dim f = NewMain()
        f.optQty.Checked = True
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdPrint_P)
        Dim r = RowOf(g, "紅豆麵包")
        Assert.Equal({"1100", "55", "55", "55"}, Enumerable.Range(1, 4).Select(Function(c) g(r, c).ToString).ToArray)
        Assert.Equal({"1000", "10", "10", "10"}, Enumerable.Range(1, 4).Select(Function(c) g(r + 1, c).ToString).ToArray)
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

    ''' <summary>
    ''' Clicks the report button; in its window presses 存成EXCEL, types psFile into the save dialog
    ''' and saves; returns the saved sheet.
    ''' </summary>
    Private Function SaveFromWindow(pButton As Button, psFile As String) As ISheet
        If IO.File.Exists(psFile) Then IO.File.Delete(psFile)
        Dim err As Exception = Nothing, busy = False
        Dim tDlg As New Timer With {.Interval = 50}
        AddHandler tDlg.Tick, Sub()
                                  For Each w As Form In Application.OpenForms.Cast(Of Form).ToList
                                      If Not w.Visible OrElse TypeOf w Is frmView OrElse TypeOf w Is frmMain Then Continue For
                                      For Each c In w.Controls.OfType(Of ComboBox)
                                          If c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle <> ComboBoxStyle.DropDownList Then c.Text = psFile
                                      Next
                                      w.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                  Next
                              End Sub
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each w In Application.OpenForms.OfType(Of frmView).ToList
                                   If Not w.Visible OrElse busy Then Continue For
                                   busy = True : tDlg.Start()
                                   Try
                                       w.cmdSaveExcel.PerformClick()
                                   Catch ex As Exception
                                       err = ex
                                   End Try
                                   tDlg.Stop() : w.cmdExit.PerformClick()
                               Next
                           End Sub
        t.Start() : pButton.PerformClick() : t.Stop()
        Assert.True(busy, "no report window")
        Assert.Null(err)
        Using fs = IO.File.OpenRead(psFile)
            Return New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0)
        End Using
    End Function

    Private Function Cells(sh As ISheet, piRow As Integer, piCol1 As Integer, piCol2 As Integer) As String()
        Return Enumerable.Range(piCol1, piCol2 - piCol1 + 1).Select(Function(c) If(sh.GetRow(piRow)?.GetCell(c)?.ToString, "")).ToArray
    End Function

    Private Function SheetRow(sh As ISheet, psText As String) As Integer
        For r = 0 To sh.LastRowNum
            If Cells(sh, r, 0, 0)(0) = psText Then Return r
        Next
        Return -1
    End Function
End Class
