' Two click handlers build order reports for the stores selected in mfgStore and for the ship-date
' range in txtDateB and txtDateE. Each handler first joins the selected store IDs into a quoted,
' comma-separated list and stops early if that list is empty. It then fills the RPT grid of a new
' frmView with title rows, a caption row and data rows, and shows the viewer. cmdYNK04 writes one
' row per order header from po_H. cmdYNK05 reads the matching headers and then queries po_I once
' per order, writing one row per order line. Both handlers send errors to ErrorProc and share the
' same ExitSub cleanup.
Option Strict Off
Option Explicit On

Partial Public Class frmMain
#Region "po "
	''' <summary>
	''' Order summary report: one grid row per po_H order whose ship date falls in the range.
	''' </summary>
	Private Sub cmdYNK04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYNK04.Click
		'訂貨資料查詢
		On Error GoTo ehCmd
		Me.Cursor = Cursors.WaitCursor
		Dim POF As New frmView
		Dim mstrTitle As String
		Dim mintR As Integer
        Dim mstrStore As String
        Dim mstrSQL2 As String
		Dim pstrStore As String
		Dim mrs As FitsRS
        Dim mintCol As Integer

		mstrStore = ""
		mstrSQL2 = ""
		pstrStore = ""

		' A row is used when its RowData is "S", or every row is used when chkSelectALL is
		' checked. Each ID goes through bmBase.QuotStr, so a result such as 'A01','B02' can go
		' straight into the SQL IN list.
		For mintR = 1 To mfgStore.LastRow Step 1
			If mfgStore.RowData(mintR) = "S" OrElse Me.chkSelectALL.Checked Then
				mstrStore = mfgStore.Item(mintR, 0)
				If pstrStore <> "" Then
					pstrStore = pstrStore + ","
				End If
				pstrStore = pstrStore + bmBase.QuotStr(mstrStore, False)
			End If
		Next mintR

		' With nothing selected, no query runs; ExitSub still restores the cursor.
		If pstrStore = "" Then
			frmMsg.ShowMsg(_T("請選擇要查詢的分店", ""), "", False)
			GoTo ExitSub
		End If

		mstrTitle = cmdYNK04.Text
		' The 8 matches the eight columns named in ColNames below.
		POF.InitForm(8, mstrTitle)
		With POF.RPT
			.AddRow(mstrTitle)
			.AddRow(_T("統計日期:", "") + vbTab + Me.txtDateB.Text + "-" + Me.txtDateE.Text)
			.AddRow("")
			' The same quoted list is shown here without its single quotes, as A01,B02.
			.AddRow(_T("店代號:", "") + vbTab + Replace(pstrStore, "'", ""))
			' Each column's name is used later to read the recordset field of the same name, so
			' the names must match the SELECT list, and the captions at indexes 0 to 7 must follow
			' this order.
			.ColNames = "StoreID|orderdate|orderno|amt|shipdate|shipterm|paytype|invmark"
			.AddRow("")
			.AddRow("")
			.Item(.LastRow, 0) = "店代號"
			.Item(.LastRow, 1) = "訂貨日"
			.Item(.LastRow, 2) = "訂單號碼"
			.Item(.LastRow, 3) = "金額"
			.Item(.LastRow, 4) = "預交日"
			.Item(.LastRow, 5) = "取貨方式"
            .Item(.LastRow, 6) = "付款方式"
            .Item(.LastRow, 7) = "匯款帳號"

			' Orders whose status begins with 已取 or equals 已作廢 are dropped, as are orders of type
			' P.
			mstrSQL2 = "select storeid , shipdate , orderdate , orderno , amt ,shipterm, paytype , invmark " & _
						" from po_H" & _
						" where shipdate >= " & cnt.QuotDate(txtDateB.Text) & _
						"   and shipdate <= " & cnt.QuotDate(txtDateE.Text) & _
						"   and storeid in (  " & pstrStore + ")" & _
						"   and  not ( status like '已取%' )" & _
						"    and status <> '已作廢'" & _
						"   and ordertype <> 'P' " & _
						" order by shipdate , orderno "

			mrs = cnt.Execute(mstrSQL2, 0)
			Do While Not mrs.EOF
				.AddRow("")
				For mintCol = 0 To 7
                    ' Fields are read by column name rather than by SELECT position, so the SQL
                    ' column order may differ from the grid order.
                    Dim colName As String = .ColumnName(mintCol)
                    Dim temp As String = mrs.Item(colName)

                    If colName.ToLower() = "shipterm" Then
                        ' The shipterm code is replaced by its description from cnt.CodeDscp.
                        temp = cnt.CodeDscp("shipterm", temp)
                    End If

					' Codes not listed in the Select Case are written to the grid unchanged as the
					' raw code.
					If colName.ToLower() = "paytype" Then
                        ' A004-現金 A005-未付款 A003-信用卡 A002-匯款 S003-門市已收
                        ' A001-隨享卡 A006-複式付款 A055-簽帳 A007-貨到付款
                        ' A008-街口支付 A009-LinePay
                        Select Case temp
                            Case "A004"
                                temp = "現金"
                            Case "A005"
                                temp = "未付款"
                            Case "A003"
                                temp = "信用卡"
                            Case "A002"
                                temp = "匯款"
                            Case "S003"
                                temp = "門市已收"
                            Case "A001"
                                temp = "隨享卡"
                            Case "A006"
                                temp = "複式付款"
                            Case "A055"
                                temp = "簽帳"
                            Case "A007"
                                temp = "貨到付款"
                            Case "A008"
                                temp = "街口支付"
                            Case "A009"
                                temp = "LinePay"
                        End Select

                    End If

					If colName.ToLower() = "amt" Then
						' The amount is passed through ValFS before it is displayed.
						temp = ValFS(temp)
					End If

                    .Item(.LastRow, mintCol) = temp

				Next mintCol

				mrs.MoveNext()
			Loop

		End With
		Me.Cursor = System.Windows.Forms.Cursors.Arrow
		POF.ShowForm("")

' Success, the empty-selection exit and the error path all end here. On Error Resume Next keeps a
' failure during cleanup from jumping back into ehCmd.
ExitSub:
		On Error Resume Next
		Me.Cursor = System.Windows.Forms.Cursors.Arrow
		sender.visible = True

		Exit Sub
ehCmd:
		' ErrorProc is given the handler's name; control then returns to the shared cleanup.
		ErrorProc("cmdYNK04_Click")
		GoTo ExitSub
		Resume Next

	End Sub

	''' <summary>
	''' Order detail report: one grid row per po_I line of each matching order.
	''' </summary>
	Private Sub cmdYNK05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYNK05.Click
		'訂貨資料明細查詢
		On Error GoTo ehCmd
		Me.Cursor = Cursors.WaitCursor
		Dim POF As New frmView
		Dim mstrTitle As String
		Dim mintR As Integer
        Dim mstrStore As String
        Dim mstrSQL2 As String
        Dim mstrPOno, mstrPOterm As String
		Dim pstrStore As String
		Dim mrs, mrsI As FitsRS
        Dim mintCol As Integer
		Dim mstrColName, mstrValue As String

		mstrStore = ""
		mstrSQL2 = ""
		pstrStore = ""

		For mintR = 1 To mfgStore.LastRow Step 1
			If mfgStore.RowData(mintR) = "S" OrElse Me.chkSelectALL.Checked Then
				mstrStore = mfgStore.Item(mintR, 0)
				If pstrStore <> "" Then
					pstrStore = pstrStore + ","
				End If
				pstrStore = pstrStore + bmBase.QuotStr(mstrStore, False)
			End If
		Next mintR

		If pstrStore = "" Then
			frmMsg.ShowMsg(_T("請選擇要查詢的分店", ""), "", False)
			GoTo ExitSub
		End If

		mstrTitle = cmdYNK05.Text
		POF.InitForm(8, mstrTitle)
		With POF.RPT
			.AddRow(mstrTitle)
			.AddRow(_T("統計日期:", "") + vbTab + Me.txtDateB.Text + "-" + Me.txtDateE.Text)
			.AddRow("")
			.AddRow(_T("店代號:", "") + vbTab + Replace(pstrStore, "'", ""))
			.ColNames = "storeid|orderdate|orderno|itemname|qty|amt|shipdate|shipterm"
			.AddRow("")
			.AddRow("")
			.Item(.LastRow, 0) = "店代號"
			.Item(.LastRow, 1) = "訂貨日"
			.Item(.LastRow, 2) = "訂單號碼"
			.Item(.LastRow, 3) = "品名"
			.Item(.LastRow, 4) = "數量"
			.Item(.LastRow, 5) = "金額"
			.Item(.LastRow, 6) = "預交日"
			.Item(.LastRow, 7) = "取貨方式"

			' Only shipterm and orderno are needed from the header; the filters are the same as in
			' the summary report.
			mstrSQL2 = "select shipterm , orderno from po_h" & _
						" where shipdate >= " & cnt.QuotDate(txtDateB.Text) & _
						"   and shipdate <= " & cnt.QuotDate(txtDateE.Text) & _
						"   and storeid in ( " & pstrStore + ")" & _
						"   and not ( status like '已取%' )" & _
						"    and status <> '已作廢'" & _
						"   and ordertype <> 'P' " & _
						" order by shipdate , orderno "

			mrs = cnt.Execute(mstrSQL2, 0)
			Do While Not mrs.EOF
                mstrPOno = mrs.Item("OrderNo") + ""
                mstrPOterm = mrs.Item("shipterm") + ""
				' The term is decoded once per order and reused for every line, because the po_I
				' query does not select shipterm.
				mstrPOterm = cnt.CodeDscp("shipterm", mstrPOterm)
				' One extra query runs for each header row, matched on orderno.
				mstrSQL2 = "select storeid ,orderdate,orderno,itemname,qty,amt,shipdate" & _
						" from po_I" & _
						" where orderno = " & bmBase.QuotStr(mstrPOno, False) & _
						" order by shipdate , orderno "
				mrsI = cnt.Execute(mstrSQL2, 0)
				Do While Not mrsI.EOF
					.AddRow("")
					' The shipterm column is filled from the header. Every other column name must
					' be a field of the po_I SELECT, or reading it raises an error and the handler
					' goes to ehCmd.
					For mintCol = 0 To .LastCol
						mstrColName = .ColumnName(mintCol)
						mstrValue = ""
						If mstrColName = "shipterm" Then
							mstrValue = mstrPOterm
						Else
							mstrValue = mrsI(mstrColName)
						End If

						If mstrColName.ToLower() = "amt" Then
							' Amounts are formatted with ValFS, as in the summary report.
							mstrValue = ValFS(mstrValue)
						End If

						.Item(.LastRow, mintCol) = mstrValue
					Next mintCol

					mrsI.MoveNext()
				Loop

				mrs.MoveNext()
			Loop
		End With
		Me.Cursor = System.Windows.Forms.Cursors.Arrow
		POF.ShowForm("")

' This cleanup is the same as in cmdYNK04 and is reached on every exit path.
ExitSub:
		On Error Resume Next
		Me.Cursor = System.Windows.Forms.Cursors.Arrow
		sender.visible = True

		Exit Sub
ehCmd:
		ErrorProc("cmdYNK05_Click")
		GoTo ExitSub
		Resume Next

	End Sub

#End Region
End Class
