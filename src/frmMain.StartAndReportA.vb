' Builds the main query form and produces the daily per-store report. On load, initForm fills the
' store grid, restores options and may fire a button named on the command line. CheckForm
' validates the date range and stores it in mdDateB and mdDateE. cmdPrint_A_Click reads those
' dates, the selected stores and the statistic picked through SelectType, then fills a frmView
' grid with one row per day.
Option Explicit On

Partial Public Class frmMain

    ''' <summary>
    ''' Checks run in order, and the first failure leaves its message in lblMsg and returns False.
    ''' pbOneDate only skips the empty-end-date check. Equal dates pass as a one-day range.
    ''' </summary>
    Private Function CheckForm(Optional ByVal pbOneDate As Boolean = False) As Boolean
        lblMsg.Text = ""
        If txtDateB.Text.Trim = "" Then
            lblMsg.Text = _T("請輸入查詢起日", "")
            Return False
        End If
        If Not pbOneDate AndAlso txtDateE.Text.Trim = "" Then
            lblMsg.Text = _T("請輸入查詢迄日", "")
            Return False
        End If
        If Not IsDate(txtDateB.Text.Trim) Then
            lblMsg.Text = _T("查詢起日格式錯誤", "")
            Return False
        End If
        If Not IsDate(txtDateE.Text.Trim) Then
            lblMsg.Text = _T("查詢迄日格式錯誤", "")
            Return False
        End If
        ' The parsed dates are kept in form fields because the report handler reads mdDateB and
        ' mdDateE, not the text boxes.
        mdDateB = CVDate(txtDateB.Text.Trim)
        mdDateE = CVDate(txtDateE.Text.Trim)
        If mdDateB > mdDateE Then
            lblMsg.Text = _T("查詢迄日晚於查詢起日", "")
            Return False
        End If
        Return True
    End Function

    Private Sub initForm()
        ' Any error is reported through ErrorProc and then resumes at the next statement, so the
        ' rest of the setup still runs after a failure.
        On Error GoTo lError
        If My.Application.BHQList.Count > 0 Then
            Me.Text = My.Application.BHQ_Name
            If My.Application.BHQList.Count > 1 Then
                cmdChangeBHQ.Visible = True
            End If
        End If
        lblProgID.Text = msVersionID
        lblDate.Text = Format(Date.Today, gCalendar)

        msHostIP = getIni("HostIP") : msHostIP2 = getIni("HostIP2")

        Dim toolTip1 As New ToolTip
        toolTip1.SetToolTip(lblProgID, App.UpdateDate)

        mfgStore = New FitsGrid(fgStore)

        mFocusOpt = optNetAmt

        Dim str As String, rs As FitsRS

        With mfgStore
            ' The grid has two columns, store name and DBName code. The code column is hidden
            ' below, and column 0 is what reports and FindRow match on.
            .Cols = 2 : .FixedCols = 0 : .Rows = 1 : .FixedRows = 1
            .FormatString = _T("分店別|Code", "")
            str = Trim(getIni("StoreList"))

            If str = "" Then
                rs = cnt.Execute("Select storename as storeid , compno as DBName " & _
                                 " from store order by listno ", 0)
                .LoadRecordSet(rs.ADORecordset, False)
            Else
                ' Each comma-separated entry becomes one row, with "#" turned into a tab to split
                ' name and code. For example, "A#01,B#02" yields rows A/01 and B/02.
                For Each s As String In Split(str, ",")
                    .AddRow(Replace(s, "#", vbTab))
                Next
            End If
            .ColHidden("DBName") = True
            If .Rows > 1 Then
                ' RowData "S" marks a row as selected. By default the first store is preselected
                ' and highlighted.
                .Row = 1 : .RowData(1) = "S" : .SetRowBackColor(1, Color.Blue) : .SetRowForeColor(1, Color.Yellow)
            End If
            .ExtendLastCol = True
        End With

        If GetSetting("BHQ", "BI3", "chkNoCalcByZero", "N") = "Y" Then
            chkNoCalcByZero.Checked = True
        Else
            chkNoCalcByZero.Checked = False
        End If

        ' The default weekday is 1, with its name taken from RadioButton1.
        miWeekDay = 1 : msWeekDayName = RadioButton1.Text

        ' 接收派車命令
        If My.Application.CommandLineArgs IsNot Nothing AndAlso _
           My.Application.CommandLineArgs.Count > 0 Then
            Dim args As String
            args = My.Application.CommandLineArgs(0)
            ' The argument is "#"-separated, and fields 0 to 5 are the control name to click,
            ' start date, end date, program, store id and file name.
            Dim argss() As String = Split(args, "#")
            Dim sDocID As String, sDateB As String, sDateE As String, sProg As String, sFileName As String, sStoreID As String, i As Integer
            Dim ctls() As Control, ctl As Control, cButton As System.Windows.Forms.Button

            sDocID = argss(0) : sDateB = argss(1) : sDateE = argss(2) : sProg = argss(3) : sStoreID = argss(4)
            sFileName = argss(5)

            txtDateB.Text = sDateB : txtDateE.Text = sDateE
            i = fgStore.FindRow(sStoreID, 0, 0)
            ' The given store takes the place of the first store's default "S" mark.
            If i > 0 Then fgStore.RowData(1) = "" : fgStore.RowData(i) = "S"

            My.Application.FileName = sFileName

            ctls = Me.Controls.Find(sDocID, True)
            ' If no control has the given name, the application terminates at once.
            If ctls.Count = 0 Then End
            ctl = ctls(0)
            cButton = TryCast(ctl, System.Windows.Forms.Button)
            ' The click runs inside initForm during Load, so the report it triggers uses the dates
            ' and store just set, before the tab hiding below.
            cButton.PerformClick()
        End If

        '-----readini可停顯示頁面
        Dim str_NDPages As String = getIni("NDPages")
        If str_NDPages <> "" Then
            ' NDPages lists zero-based tab indexes to hide, separated by commas.
            For Each ss1 As String In Split(str_NDPages, ",")
                Dim i_tab_index As Integer = ValFS(ss1)
                tabPages.TabPages(i_tab_index).TabVisible = False
            Next
        End If

        ' The first tab still visible after hiding becomes the selected one.
        For i As Integer = 0 To tabPages.TabPages.Count - 1
            If tabPages.TabPages(i).TabVisible Then
                tabPages.SelectedIndex = i
                Exit For
            End If
        Next

lExit:
        On Error Resume Next
        Exit Sub
lError:
        ErrorProc("initForm")
        Resume Next
    End Sub

    Private Sub cmdPrint_A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint_A.Click
        If CheckForm(False) = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        Dim frm As New frmView, s As String, n As Integer, n1 As Integer

        If chkSelectALL.Checked Then
            ' n counts the store columns. With Select All it is every data row; otherwise it
            ' counts only rows marked "S".
            n = mfgStore.Rows - 1
        Else
            For i As Integer = 1 To mfgStore.LastRow
                If mfgStore.RowData(i) = "S" Then n += 1
            Next
        End If
        ' The title drops the last three characters of the button caption.
        s = Microsoft.VisualBasic.Left(cmdPrint_A.Text, cmdPrint_A.Text.Length - 3)
        ' n+3 columns hold the date label in column 0, stores in 1..n, then Total and Remark. For
        ' n=2, LastCol is 4, Total is column 3 and Remark is column 4.
        frm.InitForm(n + 3, s)
        With frm.RPT
            .AddRow(s)
            .AddRow(_T("統計類型:", "") + mFocusOpt.Text)
            .AddRow("")
            .AddRow(_T("店代號", ""))
            .ColumnName(0) = "OPDate"
            n1 = 1
            For i As Integer = 1 To mfgStore.LastRow
                If mfgStore.RowData(i) = "S" OrElse chkSelectALL.Checked Then
                    .Item(.LastRow, n1) = mfgStore.Item(i, 0)
                    .ColumnName(n1) = mfgStore.Item(i, 0)
                    n1 += 1
                End If
            Next

            .Item(.LastRow, .LastCol - 1) = _T("當日所有營業點營收", "")
            .ColumnName(.LastCol - 1) = "Total"
            .Item(.LastRow, .LastCol) = _T("備註", "")
            .ColumnName(.LastCol) = "Remark"
            Dim iRow As Integer, d As Date, aV As Long, sSQL As String, rs As FitsRS
            ' iRow remembers the first date row so the subtotal row can sum from there.
            d = mdDateB : iRow = .LastRow + 1
            Do While d <= mdDateE
                .AddRow(Format(d, "MM月dd日"))
                ' RowData keeps the yyyy/MM/dd date that the query uses. This matters because d
                ' has already moved to the next day by the time the query runs.
                .RowData(.LastRow) = Format(d, "yyyy/MM/dd")
                d = d.AddDays(1)

                Dim sStoreID As String, iQty As Integer

                sSQL = "select storeid ,  "
                vSQL = "Select SalesNet , CheckCount, checkamt , orderamt + service as salesAmt , discount ,custTotal , doamt from DSales "

                ' The chosen radio button decides which DSales column is summed per store.
                Select Case mFocusOpt.Name
                    Case "optSalesAmt"
                        sSQL = sSQL & "orderamt + service  "
                    Case "optNetAmt"
                        sSQL = sSQL & "SalesNet "
                    Case "optCheckAmt"
                        sSQL = sSQL & "checkamt "
                    Case "optCustTotal"
                        sSQL = sSQL & "custTotal "
                    Case "optDiscount"
                        sSQL = sSQL & "discount "
                    Case "optService"
                        sSQL = sSQL & "service "
                    Case "optDOAmt"
                        sSQL = sSQL & "doamt "
                    Case "optCheckCount"
                        sSQL = sSQL & "CheckCount "
                    Case Else
                        Exit Sub
                End Select

                sSQL = sSQL & " as qryValue from DSales "
                sSQL = sSQL & " where opdate = " & cnt.QuotDate(.RowData(.LastRow))
                rs = cnt.Execute(sSQL, 0)
                Do While rs.EOF = False
                    sStoreID = rs("StoreID")
                    iQty = Val(rs("qryValue"))
                    ' Values are placed by column name, so each store's value lands under the
                    ' column named by its StoreID.
                    .Item(.LastRow, sStoreID) = iQty
                    rs.MoveNext()
                Loop
                rs.Close()
                ' Only the store columns, 1 to LastCol-2, are summed into Total, which leaves out
                ' Total and Remark.
                aV = .SumRow(.LastRow, 1, .LastCol - 2)
                .Item(.LastRow, "Total") = aV
            Loop
            .AddRow(_T("小計", ""))
            Dim a As Long
            ' The subtotal covers the store columns and Total across all date rows. LastRow-1
            ' excludes the subtotal row just added.
            For j As Integer = 1 To .LastCol - 1
                a = .SumColumn(j, iRow, .LastRow - 1)
                .Item(.LastRow, j) = a
            Next
        End With

        Cursor = Cursors.Arrow
        frm.ShowDialog()
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initForm()
    End Sub

    Private Sub SelectType(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDOAmt.Click, optDiscount.Click, optService.Click, optCheckCount.Click, optCustTotal.Click, optCheckAmt.Click, optNetAmt.Click, optSalesAmt.Click
        ' Every statistic option shares this handler, and the clicked option becomes the one
        ' cmdPrint_A_Click switches on.
        mFocusOpt = sender
    End Sub

    ''' <summary>
    ''' End stops the application immediately without going through the normal form close.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub
End Class
