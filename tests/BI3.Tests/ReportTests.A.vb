Imports BI3

Public Class ReportATests
    <Fact>
    Sub NetSalesPerStorePerDay()
        Dim f = NewMain()
        Dim g = Click(f.cmdPrint_A)
        Assert.NotNull(g)
        Dim r = RowOf(g, "03月03日")
        Assert.Equal("1000", g(r, "S01").ToString)
        Assert.Equal("3300", g(RowOf(g, "小計"), "S01").ToString)
        f.Close()
    End Sub
End Class
