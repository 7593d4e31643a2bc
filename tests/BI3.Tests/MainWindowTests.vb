Imports BI3

''' <summary>The main window's own jobs, driven in the test process as a user drives them.</summary>
Public Class MainWindowTests
    ''' <summary>Runs pAction; pDo answers the first visible T (that pWhere takes). A failure in pDo, or the window still up 5 s later, closes it and fails.</summary>
    Friend Shared Sub Answer(Of T As Form)(pAction As Action, pDo As Action(Of T), Optional pWhere As Func(Of T, Boolean) = Nothing)
        ' The timer's Tick runs inside the modal loop that pAction blocks in; f stays set once
        ' found, so later ticks only watch that window.
        Dim err As Exception = Nothing, f As T = Nothing, sw As Stopwatch = Nothing
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick,
            Sub()
                If f Is Nothing Then
                    f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso (pWhere Is Nothing OrElse pWhere(x)))
                    If f Is Nothing Then Exit Sub
                    ' The timer stops during pDo because sw is still Nothing until pDo returns,
                    ' and a tick fired from a dialog that pDo opens would read it.
                    tm.Stop()
                    Try
                        pDo(f)
                    Catch ex As Exception
                        err = ex
                    End Try
                    sw = Stopwatch.StartNew : tm.Start()
                End If
                ' When pDo has already closed f, nothing is done; otherwise an error, or more than
                ' 5000 ms after pDo, cancels the window.
                If f.Visible AndAlso (err IsNot Nothing OrElse sw.ElapsedMilliseconds > 5000) Then
                    If err Is Nothing Then err = New Exception(f.Name & " left open")
                    ' Setting DialogResult on a form shown modally closes it, which lets pAction
                    ' return.
                    f.DialogResult = DialogResult.Cancel
                End If
            End Sub
        tm.Start() : pAction() : tm.Stop()
        ' The error is rethrown here so that it fails the test on the test's own call stack rather
        ' than inside the timer.
        If err IsNot Nothing Then Throw err
    End Sub

    Private Shared Sub Raise(c As Control, psOn As String, e As EventArgs)
        ' The protected On method is invoked through reflection, so handlers run as they would for
        ' a real event.
        GetType(Control).GetMethod(psOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>A mouse click on the piShown-th row on screen of a grid.</summary>
    Private Shared Sub Tap(g As Control, piShown As Integer)
        ' y lands 3 pixels into the shown row, using the stub grid's row height of Font.Height +
        ' 6; for example, Font.Height 12 gives height 18, so piShown 2 gives y 39, which
        ' OnMouseDown divides back to 2, assuming the grid is not scrolled.
        Raise(g, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, piShown * (g.Font.Height + 6) + 3, 0))
        ' OnClick follows OnMouseDown because the stub grid passes Click on only after a press
        ' that hit a row.
        Raise(g, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Presses 存成EXCEL in v; Mono's save dialog, offering psOffered, gets psFile, and its question
    ''' whether to replace the file gets OK.
    ''' </summary>
    Friend Shared Sub SaveAs(v As frmView, psOffered As String, psFile As String)
        ' Only forms of the WinForms namespace match, so the program's own windows are skipped;
        ' the inner call must also skip d itself, and when no replace question comes up it finds
        ' nothing and returns without error.
        Answer(Of Form)(AddressOf v.cmdSaveExcel.PerformClick,
            Sub(d)
                d.Controls.OfType(Of ComboBox).First(Function(c) c.Text = psOffered).Text = psFile
                Answer(Of Form)(AddressOf d.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick,
                                Sub(q) q.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick(), Function(q) q IsNot d AndAlso q.GetType.Namespace = "System.Windows.Forms")
            End Sub, Function(d) d.GetType.Namespace = "System.Windows.Forms")
    End Sub

    ''' <summary>The cells' texts of each row of an .xls file's first sheet.</summary>
    Friend Shared Function XlsRows(psFile As String) As List(Of String())
        Using fs = IO.File.OpenRead(psFile)
            ' Each row gives 12 texts, with missing cells as "" and any cells past column 11
            ' dropped.
            Return New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0).Cast(Of NPOI.SS.UserModel.IRow) _
                .Select(Function(r) Enumerable.Range(0, 12).Select(Function(j) If(r.GetCell(j)?.ToString, "")).ToArray).ToList
        End Using
    End Function

    <Fact>
    Sub LoadsWithHeadquartersListAndChangesHeadquarters()
        OpenBHQ()
        ' The INI is copied to a temp file with the page and store keys filled in, so the real
        ' file stays unchanged.
        Dim ini = IO.Path.GetTempFileName
        IO.File.WriteAllText(ini, IO.File.ReadAllText(gINIFile).Replace("NDPages=", "NDPages=0,1").Replace("StoreList=", "StoreList=甲店#st_s01,乙店#st_s02"))
        gINIFile = ini
        ' As start-up leaves them after a BHQList.txt of two lines.
        Dim app = BI3.My.Application
        app.BHQList.Add(New KeyValuePair(Of String, String)("BHQ", "總部甲"))
        app.BHQList.Add(New KeyValuePair(Of String, String)("BHQ", "總部乙"))
        app.BHQ_Name = "總部甲"
        Dim f As New frmMain
        Try
            Watch(AddressOf f.Show)
            Assert.Equal("總部甲", f.Text)
            Assert.True(f.cmdChangeBHQ.Visible)
            Assert.Equal("R.210421", f.lblProgID.Text)
            Assert.Equal(Format(Today, "yyyy/MM/dd"), f.lblDate.Text)
            ' The store list is expected from the INI: names in column 0, the first store marked
            ' "S" and the second unmarked.
            Assert.Equal({"甲店", "乙店", "S", Nothing}, {f.fgStore(1, 0), f.fgStore(2, 0), f.fgStore.RowData(1), f.fgStore.RowData(2)})
            ' Pages 0 and 1 are listed in NDPages and are expected hidden, with page 2 selected.
            Assert.False(f.tabPages.TabPages(0).TabVisible Or f.tabPages.TabPages(1).TabVisible)
            Assert.Equal(2, f.tabPages.SelectedIndex)

            ' The old connection is kept to show that changing headquarters opens a new one.
            Dim old = BHQ.cnt
            Answer(Of fmCombo)(AddressOf f.cmdChangeBHQ.PerformClick,
                Sub(c)
                    c.cboList.SelectedIndex = 1 : c.cmdOK.PerformClick()
                End Sub)
            Assert.Equal("總部乙", f.Text)
            Assert.NotSame(old, BHQ.cnt)
            ' After the change, the stores are expected as codes with none marked.
            Assert.Equal({"S01", "S02", Nothing}, {f.fgStore(1, 0), f.fgStore(2, 0), f.fgStore.RowData(1)})
        Finally
            ' The application's list and name are reset because tests run one after another in one
            ' process and later ones expect start-up state.
            app.BHQList.Clear() : app.BHQ_Name = "" : f.Close() : IO.File.Delete(ini)
        End Try
    End Sub

    <Fact>
    Sub StoreMarksToggleClearAndAllStores()
        Dim f = NewMain()
        ' Tapping toggles a store's mark: the unmarked row 2 turns "S" and blue, and the marked
        ' row 1 turns "" and white.
        Tap(f.fgStore, 2)
        Assert.Equal("S", f.fgStore.RowData(2))
        Assert.Equal(Drawing.Color.Blue, f.fgStore.RowBackColor(2))
        Tap(f.fgStore, 1)
        Assert.Equal("", f.fgStore.RowData(1))
        Assert.Equal(Drawing.Color.White, f.fgStore.RowBackColor(1))
        f.cmdClearStore.PerformClick()
        Assert.Equal("", f.fgStore.RowData(2))
        ' With all stores checked, both stores appear in the report even though Clear left none
        ' marked.
        f.chkSelectALL.Checked = True
        Dim g = Click(f.cmdPrint_A)
        Assert.Equal({"3300", "6300"}, {g(RowOf(g, "小計"), "S01").ToString, g(RowOf(g, "小計"), "S02").ToString})
        f.Close()
    End Sub

    <Fact>
    Sub DatesPickedRefusedAndChecked()
        Dim f = NewMain("", "")
        ' Double-clicking the start date opens frmDate, and the date picked there lands in the
        ' box.
        Answer(Of frmDate)(Sub() Raise(f.txtDateB, "OnDoubleClick", EventArgs.Empty),
            Sub(d)
                d.calDate.SetDate(#3/5/2025#) : d.cmdOK.PerformClick()
            End Sub)
        Assert.Equal("2025/03/05", f.txtDateB.Text)
        ' 30 February is no real date, so validation fails.
        f.txtDateE.Text = "2025/02/30"
        Assert.False(f.ValidateChildren())
        Assert.Equal("日期格式不正確", f.lblMsg.Text)
        ' Each case gives start, end and the expected message; Click returns Nothing because no
        ' report window opens.
        For Each c In {({"", "", "請輸入查詢起日"}), ({"x", "2025/03/05", "查詢起日格式錯誤"}), ({"2025/03/05", "", "請輸入查詢迄日"}), ({"2025/03/05", "y", "查詢迄日格式錯誤"}), ({"2025/03/05", "2025/03/04", "查詢迄日晚於查詢起日"})}
            f.txtDateB.Text = c(0) : f.txtDateE.Text = c(1)
            Assert.Null(Click(f.cmdPrint_A))
            Assert.Equal(c(2), f.lblMsg.Text)
        Next
        f.Close()
    End Sub

    <Fact>
    Sub ItemPickedFromItsCategory()
        Dim f = NewMain()
        Answer(Of fmMenuItem)(AddressOf f.cmdSelectItem.PerformClick,
            Sub(m)
                ' If the category was open, the first tap closes it and a second tap reopens it,
                ' so row 2 is on screen for the later tap.
                Dim g = m.fgList, was = g.IsCollapsed(1)
                Assert.Equal({"麵包", "紅豆麵包"}, {g(1, 0), g(2, 0)})
                Tap(g, 1)
                Assert.NotEqual(was, g.IsCollapsed(1))
                If Not was Then Tap(g, 1)
                m.cmdOK.PerformClick() ' on a category: nothing
                Assert.True(m.Visible)
                Tap(g, 2) : m.cmdOK.PerformClick()
            End Sub)
        Assert.Equal({"紅豆麵包", "P001"}, {f.txtItemName.Text, f.txtItemName.Tag})
        Answer(Of fmMenuItem)(AddressOf f.cmdSelectItem2.PerformClick,
            Sub(m)
                If m.fgList.IsCollapsed(1) Then Tap(m.fgList, 1) ' Mono loads the picker again at each showing
                Tap(m.fgList, 2) : m.cmdOK.PerformClick()
            End Sub)
        Assert.Equal({"紅豆麵包", "P001"}, {f.txtItemName2.Text, f.txtItemName2.Tag})
        f.Close()
    End Sub

    <Fact>
    Sub ReportWindowSavesExcelOverAnOldFileAndCloses()
        Dim f = NewMain()
        ' The file is pre-written, so the save must answer the question about replacing it.
        Dim sFile = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".xls"), sMsg = "", sErr = ""
        IO.File.WriteAllText(sFile, "old")
        Answer(Of frmView)(AddressOf f.cmdPrint_A.PerformClick,
            Sub(v)
                ' A folder that takes no files: the error is shown and the window stays up.
                Answer(Of frmMsg)(Sub() SaveAs(v, "每日營業統計表", "/proc/bi3.xls"),
                    Sub(m)
                        sErr = m.txtMsg.Text : m.cmdExit.PerformClick()
                    End Sub)
                SaveAs(v, "每日營業統計表", sFile)
                sMsg = v.lblMsg.Text
                v.cmdExit.PerformClick()
            End Sub)
        Assert.StartsWith("SaveToFile:", sErr)
        Assert.Equal("已存檔:" & sFile, sMsg)
        ' The saved sheet must hold the subtotal row with 3300 in column 1.
        Assert.Contains(XlsRows(sFile), Function(r) r(0) = "小計" AndAlso r(1) = "3300")
        ' The main window must be usable again once the report window closes.
        Assert.True(f.Enabled)
        IO.File.Delete(sFile) : f.Close()
    End Sub

    ''' <summary>A dialog after a timed notice (ShowGO), still up or already hidden, shows and waits for its answer.</summary>
    <Fact>
    Sub DialogAfterTimedNoticeWaitsForItsAnswer()
        Dim shows As New List(Of Func(Of frmMsg, Boolean)) From {
            Function(m) m.Sure("q"), Function(m) m.ShowMsg("q", "", "Y"), Function(m) m.ShowMsg("q", 5),
            Function(m)
                m.ShowMsgLF("q", 5)
                ' ShowMsgLF's result is not checked; the lambda gives True itself.
                Return True
            End Function}
        ' Cases 4 and 5: the notice has hidden itself already, its timer running on.
        For i = 0 To 5
            Dim m As New frmMsg, seen As New List(Of String)
            m.ShowGO("notice", "", 0)
            If i >= 4 Then Pause(2) : Assert.False(m.Visible)
            ' Every visible frmMsg at 1500 ms is recorded and answered, OK when shown and
            ' otherwise exit, so seen must hold just the question.
            Dim t As New Timer With {.Interval = 1500}
            AddHandler t.Tick, Sub()
                                   For Each w In Application.OpenForms.OfType(Of frmMsg).Where(Function(x) x.Visible).ToList
                                       seen.Add(w.txtMsg.Text)
                                       Call If(w.cmdOK.Visible, w.cmdOK, w.cmdExit).PerformClick()
                                   Next
                               End Sub
            t.Start()
            Assert.True(shows(i Mod 4)(m))
            t.Stop() : m.Dispose()
            Assert.Equal({"q"}, seen)
        Next
    End Sub

    <Fact>
    Sub NoCalcByZeroRememberedForTheNextStart()
        ' The stored value is read first and put back in Finally, so the test leaves the setting
        ' as it found it.
        Dim sOld = GetSetting("BHQ", "BI3", "chkNoCalcByZero", "N")
        Try
            For Each b In {True, False}
                Dim f = NewMain()
                ' Closing the window must store the box's state, which the next frmMain reads
                ' back.
                f.chkNoCalcByZero.Checked = b : f.Close()
                f = NewMain()
                Assert.Equal(b, f.chkNoCalcByZero.Checked) : f.Close()
            Next
        Finally
            SaveSetting("BHQ", "BI3", "chkNoCalcByZero", sOld)
        End Try
    End Sub
End Class
