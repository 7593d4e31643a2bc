Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.cmdChangeBHQ = New C1.Win.C1Input.C1Button()
        Me.cmdUpdateProg = New System.Windows.Forms.Button()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProgID = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDateB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDateE = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optAmt = New System.Windows.Forms.RadioButton()
        Me.optQty = New System.Windows.Forms.RadioButton()
        Me.optBoth = New System.Windows.Forms.RadioButton()
        Me.chkNoCalcByZero = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkSelectALL = New System.Windows.Forms.CheckBox()
        Me.cmdClearStore = New C1.Win.C1Input.C1Button()
        Me.fgStore = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.tabPages = New C1.Win.C1Command.C1DockingTab()
        Me.tabReport = New C1.Win.C1Command.C1DockingTabPage()
        Me.tabItem = New C1.Win.C1Command.C1DockingTabPage()
        Me.tabRptTime = New C1.Win.C1Command.C1DockingTabPage()
        Me.tabCust = New C1.Win.C1Command.C1DockingTabPage()
        Me.tabTbl = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1DockingTabPage2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1DockingTabPage3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1DockingTabPage4 = New C1.Win.C1Command.C1DockingTabPage()
        Me.optSalesAmt = New System.Windows.Forms.RadioButton()
        Me.optNetAmt = New System.Windows.Forms.RadioButton()
        Me.optCheckAmt = New System.Windows.Forms.RadioButton()
        Me.optCustTotal = New System.Windows.Forms.RadioButton()
        Me.optCheckCount = New System.Windows.Forms.RadioButton()
        Me.optDiscount = New System.Windows.Forms.RadioButton()
        Me.optService = New System.Windows.Forms.RadioButton()
        Me.optDOAmt = New System.Windows.Forms.RadioButton()
        Me.cmdPrint_A = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_B = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_C = New C1.Win.C1Input.C1Button()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.cmdSelectItem = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_E = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_F = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_M = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_G = New C1.Win.C1Input.C1Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.cmdPrint_K = New C1.Win.C1Input.C1Button()
        Me.txtItemName2 = New System.Windows.Forms.TextBox()
        Me.cmdSelectItem2 = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_H = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_I = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_J = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_L = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_N = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_O = New C1.Win.C1Input.C1Button()
        Me.cmdPrint_P = New C1.Win.C1Input.C1Button()
        Me.cmdYNK01 = New C1.Win.C1Input.C1Button()
        Me.cmdYNK02 = New C1.Win.C1Input.C1Button()
        Me.cmdYNK03 = New C1.Win.C1Input.C1Button()
        Me.cmdYNK04 = New C1.Win.C1Input.C1Button()
        Me.cmdYNK05 = New C1.Win.C1Input.C1Button()
        Me.chkPO = New System.Windows.Forms.CheckBox()
        Me.cmdYNK07 = New C1.Win.C1Input.C1Button()
        Me.cmdYNK08 = New C1.Win.C1Input.C1Button()
        Me.cmdYNK06 = New C1.Win.C1Input.C1Button()
        Me.cmdYNK09 = New C1.Win.C1Input.C1Button()
        Me.fgSort = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmdACCT01 = New C1.Win.C1Input.C1Button()
        Me.cmdReportSY = New C1.Win.C1Input.C1Button()
        Me.cmdYNK10 = New C1.Win.C1Input.C1Button()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.C1XLBook1 = New C1.C1Excel.C1XLBook()
        Me.pnlTop.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tabPages.SuspendLayout()
        Me.tabReport.SuspendLayout()
        Me.tabItem.SuspendLayout()
        Me.tabRptTime.SuspendLayout()
        Me.tabCust.SuspendLayout()
        Me.tabTbl.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.C1DockingTabPage2.SuspendLayout()
        Me.C1DockingTabPage3.SuspendLayout()
        Me.C1DockingTabPage4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.fgStore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgSort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Controls.Add(Me.cmdChangeBHQ)
        Me.pnlTop.Controls.Add(Me.cmdUpdateProg)
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.lblProgID)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(1000, 48)
        Me.pnlTop.TabIndex = 1
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(360, 32)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "經營分析報表"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdChangeBHQ
        '
        Me.cmdChangeBHQ.Location = New System.Drawing.Point(380, 8)
        Me.cmdChangeBHQ.Name = "cmdChangeBHQ"
        Me.cmdChangeBHQ.Size = New System.Drawing.Size(110, 32)
        Me.cmdChangeBHQ.TabIndex = 3
        Me.cmdChangeBHQ.Text = "切換系列"
        Me.cmdChangeBHQ.Visible = False
        '
        'cmdUpdateProg
        '
        Me.cmdUpdateProg.Location = New System.Drawing.Point(500, 8)
        Me.cmdUpdateProg.Name = "cmdUpdateProg"
        Me.cmdUpdateProg.Size = New System.Drawing.Size(110, 32)
        Me.cmdUpdateProg.TabIndex = 4
        Me.cmdUpdateProg.Text = "更新程式"
        '
        'lblDate
        '
        Me.lblDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDate.Location = New System.Drawing.Point(720, 12)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(130, 26)
        Me.lblDate.TabIndex = 5
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgID
        '
        Me.lblProgID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblProgID.Location = New System.Drawing.Point(860, 12)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(130, 26)
        Me.lblProgID.TabIndex = 6
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.lblMsg)
        Me.pnlBottom.Controls.Add(Me.cmdExit)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 634)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(1000, 46)
        Me.pnlBottom.TabIndex = 7
        '
        'lblMsg
        '
        Me.lblMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Location = New System.Drawing.Point(4, 4)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(872, 35)
        Me.lblMsg.TabIndex = 8
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(884, 5)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(108, 33)
        Me.cmdExit.TabIndex = 9
        Me.cmdExit.Text = "離開"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtDateB)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtDateE)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.chkNoCalcByZero)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 48)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(260, 586)
        Me.Panel1.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "查詢起日"
        '
        'txtDateB
        '
        Me.txtDateB.Location = New System.Drawing.Point(100, 8)
        Me.txtDateB.Name = "txtDateB"
        Me.txtDateB.Size = New System.Drawing.Size(130, 27)
        Me.txtDateB.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "查詢迄日"
        '
        'txtDateE
        '
        Me.txtDateE.Location = New System.Drawing.Point(100, 42)
        Me.txtDateE.Name = "txtDateE"
        Me.txtDateE.Size = New System.Drawing.Size(130, 27)
        Me.txtDateE.TabIndex = 14
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optAmt)
        Me.GroupBox1.Controls.Add(Me.optQty)
        Me.GroupBox1.Controls.Add(Me.optBoth)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 76)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(244, 54)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "統計類型"
        '
        'optAmt
        '
        Me.optAmt.Checked = True
        Me.optAmt.Location = New System.Drawing.Point(12, 24)
        Me.optAmt.Name = "optAmt"
        Me.optAmt.Size = New System.Drawing.Size(72, 24)
        Me.optAmt.TabIndex = 16
        Me.optAmt.TabStop = True
        Me.optAmt.Text = "金額"
        '
        'optQty
        '
        Me.optQty.Location = New System.Drawing.Point(86, 24)
        Me.optQty.Name = "optQty"
        Me.optQty.Size = New System.Drawing.Size(72, 24)
        Me.optQty.TabIndex = 17
        Me.optQty.Text = "數量"
        '
        'optBoth
        '
        Me.optBoth.Location = New System.Drawing.Point(160, 24)
        Me.optBoth.Name = "optBoth"
        Me.optBoth.Size = New System.Drawing.Size(72, 24)
        Me.optBoth.TabIndex = 18
        Me.optBoth.Text = "全部"
        '
        'chkNoCalcByZero
        '
        Me.chkNoCalcByZero.AutoSize = True
        Me.chkNoCalcByZero.Location = New System.Drawing.Point(10, 138)
        Me.chkNoCalcByZero.Name = "chkNoCalcByZero"
        Me.chkNoCalcByZero.TabIndex = 19
        Me.chkNoCalcByZero.Text = "不計算金額為0的銷售"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.chkSelectALL)
        Me.Panel2.Controls.Add(Me.cmdClearStore)
        Me.Panel2.Controls.Add(Me.fgStore)
        Me.Panel2.Location = New System.Drawing.Point(8, 166)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(244, 414)
        Me.Panel2.TabIndex = 20
        '
        'chkSelectALL
        '
        Me.chkSelectALL.AutoSize = True
        Me.chkSelectALL.Location = New System.Drawing.Point(6, 8)
        Me.chkSelectALL.Name = "chkSelectALL"
        Me.chkSelectALL.TabIndex = 21
        Me.chkSelectALL.Text = "全部分店"
        '
        'cmdClearStore
        '
        Me.cmdClearStore.Location = New System.Drawing.Point(114, 3)
        Me.cmdClearStore.Name = "cmdClearStore"
        Me.cmdClearStore.Size = New System.Drawing.Size(124, 30)
        Me.cmdClearStore.TabIndex = 22
        Me.cmdClearStore.Text = "清除選取"
        '
        'fgStore
        '
        Me.fgStore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.fgStore.ColumnInfo = "10,1,0,0,0,130,Columns:"
        Me.fgStore.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgStore.Location = New System.Drawing.Point(4, 38)
        Me.fgStore.Name = "fgStore"
        Me.fgStore.NodeClosedPicture = Nothing
        Me.fgStore.NodeOpenPicture = Nothing
        Me.fgStore.OutlineCol = -1
        Me.fgStore.Size = New System.Drawing.Size(234, 370)
        Me.fgStore.TabIndex = 23
        Me.fgStore.TreeColor = System.Drawing.Color.DarkGray
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.tabPages)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(260, 48)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(740, 586)
        Me.Panel3.TabIndex = 24
        '
        'tabPages
        '
        Me.tabPages.Controls.Add(Me.tabReport)
        Me.tabPages.Controls.Add(Me.tabItem)
        Me.tabPages.Controls.Add(Me.tabRptTime)
        Me.tabPages.Controls.Add(Me.tabCust)
        Me.tabPages.Controls.Add(Me.tabTbl)
        Me.tabPages.Controls.Add(Me.C1DockingTabPage1)
        Me.tabPages.Controls.Add(Me.C1DockingTabPage2)
        Me.tabPages.Controls.Add(Me.C1DockingTabPage3)
        Me.tabPages.Controls.Add(Me.C1DockingTabPage4)
        Me.tabPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabPages.Location = New System.Drawing.Point(0, 0)
        Me.tabPages.Name = "tabPages"
        Me.tabPages.Size = New System.Drawing.Size(740, 586)
        Me.tabPages.TabIndex = 25
        '
        'tabReport
        '
        Me.tabReport.Controls.Add(Me.optSalesAmt)
        Me.tabReport.Controls.Add(Me.optNetAmt)
        Me.tabReport.Controls.Add(Me.optCheckAmt)
        Me.tabReport.Controls.Add(Me.optCustTotal)
        Me.tabReport.Controls.Add(Me.optCheckCount)
        Me.tabReport.Controls.Add(Me.optDiscount)
        Me.tabReport.Controls.Add(Me.optService)
        Me.tabReport.Controls.Add(Me.optDOAmt)
        Me.tabReport.Controls.Add(Me.cmdPrint_A)
        Me.tabReport.Controls.Add(Me.cmdPrint_B)
        Me.tabReport.Controls.Add(Me.cmdPrint_C)
        Me.tabReport.Location = New System.Drawing.Point(0, 29)
        Me.tabReport.Name = "tabReport"
        Me.tabReport.Size = New System.Drawing.Size(740, 557)
        Me.tabReport.TabIndex = 26
        Me.tabReport.Text = "營業統計"
        '
        'tabItem
        '
        Me.tabItem.Controls.Add(Me.txtItemName)
        Me.tabItem.Controls.Add(Me.cmdSelectItem)
        Me.tabItem.Controls.Add(Me.cmdPrint_E)
        Me.tabItem.Controls.Add(Me.cmdPrint_F)
        Me.tabItem.Controls.Add(Me.cmdPrint_M)
        Me.tabItem.Controls.Add(Me.cmdPrint_G)
        Me.tabItem.Location = New System.Drawing.Point(0, 29)
        Me.tabItem.Name = "tabItem"
        Me.tabItem.Size = New System.Drawing.Size(740, 557)
        Me.tabItem.TabIndex = 27
        Me.tabItem.Text = "單品分析"
        '
        'tabRptTime
        '
        Me.tabRptTime.Controls.Add(Me.GroupBox2)
        Me.tabRptTime.Controls.Add(Me.cmdPrint_K)
        Me.tabRptTime.Location = New System.Drawing.Point(0, 29)
        Me.tabRptTime.Name = "tabRptTime"
        Me.tabRptTime.Size = New System.Drawing.Size(740, 557)
        Me.tabRptTime.TabIndex = 28
        Me.tabRptTime.Text = "星期別"
        '
        'tabCust
        '
        Me.tabCust.Controls.Add(Me.txtItemName2)
        Me.tabCust.Controls.Add(Me.cmdSelectItem2)
        Me.tabCust.Controls.Add(Me.cmdPrint_H)
        Me.tabCust.Controls.Add(Me.cmdPrint_I)
        Me.tabCust.Controls.Add(Me.cmdPrint_J)
        Me.tabCust.Location = New System.Drawing.Point(0, 29)
        Me.tabCust.Name = "tabCust"
        Me.tabCust.Size = New System.Drawing.Size(740, 557)
        Me.tabCust.TabIndex = 29
        Me.tabCust.Text = "個人客"
        '
        'tabTbl
        '
        Me.tabTbl.Controls.Add(Me.cmdPrint_L)
        Me.tabTbl.Controls.Add(Me.cmdPrint_N)
        Me.tabTbl.Location = New System.Drawing.Point(0, 29)
        Me.tabTbl.Name = "tabTbl"
        Me.tabTbl.Size = New System.Drawing.Size(740, 557)
        Me.tabTbl.TabIndex = 30
        Me.tabTbl.Text = "桌位分析"
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.cmdPrint_O)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdPrint_P)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(0, 29)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(740, 557)
        Me.C1DockingTabPage1.TabIndex = 31
        Me.C1DockingTabPage1.Text = "銷售排行"
        '
        'C1DockingTabPage2
        '
        Me.C1DockingTabPage2.Controls.Add(Me.cmdYNK01)
        Me.C1DockingTabPage2.Controls.Add(Me.cmdYNK02)
        Me.C1DockingTabPage2.Controls.Add(Me.cmdYNK03)
        Me.C1DockingTabPage2.Controls.Add(Me.cmdYNK04)
        Me.C1DockingTabPage2.Controls.Add(Me.cmdYNK05)
        Me.C1DockingTabPage2.Location = New System.Drawing.Point(0, 29)
        Me.C1DockingTabPage2.Name = "C1DockingTabPage2"
        Me.C1DockingTabPage2.Size = New System.Drawing.Size(740, 557)
        Me.C1DockingTabPage2.TabIndex = 32
        Me.C1DockingTabPage2.Text = "預購單"
        '
        'C1DockingTabPage3
        '
        Me.C1DockingTabPage3.Controls.Add(Me.chkPO)
        Me.C1DockingTabPage3.Controls.Add(Me.cmdYNK07)
        Me.C1DockingTabPage3.Controls.Add(Me.cmdYNK08)
        Me.C1DockingTabPage3.Controls.Add(Me.cmdYNK06)
        Me.C1DockingTabPage3.Controls.Add(Me.cmdYNK09)
        Me.C1DockingTabPage3.Controls.Add(Me.fgSort)
        Me.C1DockingTabPage3.Location = New System.Drawing.Point(0, 29)
        Me.C1DockingTabPage3.Name = "C1DockingTabPage3"
        Me.C1DockingTabPage3.Size = New System.Drawing.Size(740, 557)
        Me.C1DockingTabPage3.TabIndex = 33
        Me.C1DockingTabPage3.Text = "產品分析"
        '
        'C1DockingTabPage4
        '
        Me.C1DockingTabPage4.Controls.Add(Me.cmdACCT01)
        Me.C1DockingTabPage4.Controls.Add(Me.cmdReportSY)
        Me.C1DockingTabPage4.Controls.Add(Me.cmdYNK10)
        Me.C1DockingTabPage4.Location = New System.Drawing.Point(0, 29)
        Me.C1DockingTabPage4.Name = "C1DockingTabPage4"
        Me.C1DockingTabPage4.Size = New System.Drawing.Size(740, 557)
        Me.C1DockingTabPage4.TabIndex = 34
        Me.C1DockingTabPage4.Text = "其他"
        '
        'optSalesAmt
        '
        Me.optSalesAmt.Location = New System.Drawing.Point(20, 16)
        Me.optSalesAmt.Name = "optSalesAmt"
        Me.optSalesAmt.Size = New System.Drawing.Size(160, 24)
        Me.optSalesAmt.TabIndex = 35
        Me.optSalesAmt.Text = "營業額"
        '
        'optNetAmt
        '
        Me.optNetAmt.Checked = True
        Me.optNetAmt.Location = New System.Drawing.Point(20, 46)
        Me.optNetAmt.Name = "optNetAmt"
        Me.optNetAmt.Size = New System.Drawing.Size(160, 24)
        Me.optNetAmt.TabIndex = 36
        Me.optNetAmt.TabStop = True
        Me.optNetAmt.Text = "營業淨額"
        '
        'optCheckAmt
        '
        Me.optCheckAmt.Location = New System.Drawing.Point(20, 76)
        Me.optCheckAmt.Name = "optCheckAmt"
        Me.optCheckAmt.Size = New System.Drawing.Size(160, 24)
        Me.optCheckAmt.TabIndex = 37
        Me.optCheckAmt.Text = "結帳金額"
        '
        'optCustTotal
        '
        Me.optCustTotal.Location = New System.Drawing.Point(20, 106)
        Me.optCustTotal.Name = "optCustTotal"
        Me.optCustTotal.Size = New System.Drawing.Size(160, 24)
        Me.optCustTotal.TabIndex = 38
        Me.optCustTotal.Text = "來客數"
        '
        'optCheckCount
        '
        Me.optCheckCount.Location = New System.Drawing.Point(20, 136)
        Me.optCheckCount.Name = "optCheckCount"
        Me.optCheckCount.Size = New System.Drawing.Size(160, 24)
        Me.optCheckCount.TabIndex = 39
        Me.optCheckCount.Text = "帳單數"
        '
        'optDiscount
        '
        Me.optDiscount.Location = New System.Drawing.Point(20, 166)
        Me.optDiscount.Name = "optDiscount"
        Me.optDiscount.Size = New System.Drawing.Size(160, 24)
        Me.optDiscount.TabIndex = 40
        Me.optDiscount.Text = "折扣金額"
        '
        'optService
        '
        Me.optService.Location = New System.Drawing.Point(20, 196)
        Me.optService.Name = "optService"
        Me.optService.Size = New System.Drawing.Size(160, 24)
        Me.optService.TabIndex = 41
        Me.optService.Text = "服務費"
        '
        'optDOAmt
        '
        Me.optDOAmt.Location = New System.Drawing.Point(20, 226)
        Me.optDOAmt.Name = "optDOAmt"
        Me.optDOAmt.Size = New System.Drawing.Size(160, 24)
        Me.optDOAmt.TabIndex = 42
        Me.optDOAmt.Text = "外送金額"
        '
        'cmdPrint_A
        '
        Me.cmdPrint_A.Location = New System.Drawing.Point(200, 14)
        Me.cmdPrint_A.Name = "cmdPrint_A"
        Me.cmdPrint_A.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_A.TabIndex = 43
        Me.cmdPrint_A.Text = "每日營業統計表(A)"
        '
        'cmdPrint_B
        '
        Me.cmdPrint_B.Location = New System.Drawing.Point(200, 60)
        Me.cmdPrint_B.Name = "cmdPrint_B"
        Me.cmdPrint_B.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_B.TabIndex = 44
        Me.cmdPrint_B.Text = "分店時段營業分析(B)"
        '
        'cmdPrint_C
        '
        Me.cmdPrint_C.Location = New System.Drawing.Point(200, 106)
        Me.cmdPrint_C.Name = "cmdPrint_C"
        Me.cmdPrint_C.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_C.TabIndex = 45
        Me.cmdPrint_C.Text = "帳單金額級距分析(C)"
        '
        'txtItemName
        '
        Me.txtItemName.Location = New System.Drawing.Point(20, 18)
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Size = New System.Drawing.Size(260, 27)
        Me.txtItemName.TabIndex = 46
        '
        'cmdSelectItem
        '
        Me.cmdSelectItem.Location = New System.Drawing.Point(290, 14)
        Me.cmdSelectItem.Name = "cmdSelectItem"
        Me.cmdSelectItem.Size = New System.Drawing.Size(110, 34)
        Me.cmdSelectItem.TabIndex = 47
        Me.cmdSelectItem.Text = "選擇單品"
        '
        'cmdPrint_E
        '
        Me.cmdPrint_E.Location = New System.Drawing.Point(20, 60)
        Me.cmdPrint_E.Name = "cmdPrint_E"
        Me.cmdPrint_E.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_E.TabIndex = 48
        Me.cmdPrint_E.Text = "單品每日銷售統計(E)"
        '
        'cmdPrint_F
        '
        Me.cmdPrint_F.Location = New System.Drawing.Point(20, 106)
        Me.cmdPrint_F.Name = "cmdPrint_F"
        Me.cmdPrint_F.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_F.TabIndex = 49
        Me.cmdPrint_F.Text = "單品時段銷售統計(F)"
        '
        'cmdPrint_M
        '
        Me.cmdPrint_M.Location = New System.Drawing.Point(20, 152)
        Me.cmdPrint_M.Name = "cmdPrint_M"
        Me.cmdPrint_M.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_M.TabIndex = 50
        Me.cmdPrint_M.Text = "單品五日時段比較(M)"
        '
        'cmdPrint_G
        '
        Me.cmdPrint_G.Location = New System.Drawing.Point(20, 198)
        Me.cmdPrint_G.Name = "cmdPrint_G"
        Me.cmdPrint_G.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_G.TabIndex = 51
        Me.cmdPrint_G.Text = "全品項銷售統計(G)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        Me.GroupBox2.Controls.Add(Me.RadioButton2)
        Me.GroupBox2.Controls.Add(Me.RadioButton3)
        Me.GroupBox2.Controls.Add(Me.RadioButton4)
        Me.GroupBox2.Controls.Add(Me.RadioButton5)
        Me.GroupBox2.Controls.Add(Me.RadioButton6)
        Me.GroupBox2.Controls.Add(Me.RadioButton7)
        Me.GroupBox2.Controls.Add(Me.RadioButton8)
        Me.GroupBox2.Controls.Add(Me.RadioButton9)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 14)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(400, 96)
        Me.GroupBox2.TabIndex = 52
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "星期"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(14, 24)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton1.TabIndex = 53
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Tag = "1"
        Me.RadioButton1.Text = "星期一"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(110, 24)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton2.TabIndex = 54
        Me.RadioButton2.Tag = "2"
        Me.RadioButton2.Text = "星期二"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(206, 24)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton3.TabIndex = 55
        Me.RadioButton3.Tag = "3"
        Me.RadioButton3.Text = "星期三"
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(302, 24)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton4.TabIndex = 56
        Me.RadioButton4.Tag = "4"
        Me.RadioButton4.Text = "星期四"
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(14, 58)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton5.TabIndex = 57
        Me.RadioButton5.Tag = "5"
        Me.RadioButton5.Text = "星期五"
        '
        'RadioButton6
        '
        Me.RadioButton6.Location = New System.Drawing.Point(110, 58)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton6.TabIndex = 58
        Me.RadioButton6.Tag = "6"
        Me.RadioButton6.Text = "星期六"
        '
        'RadioButton7
        '
        Me.RadioButton7.Location = New System.Drawing.Point(206, 58)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton7.TabIndex = 59
        Me.RadioButton7.Tag = "7"
        Me.RadioButton7.Text = "星期日"
        '
        'RadioButton8
        '
        Me.RadioButton8.Location = New System.Drawing.Point(14, 60)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(78, 24)
        Me.RadioButton8.TabIndex = 60
        Me.RadioButton8.Text = "RadioButton8"
        Me.RadioButton8.Visible = False
        '
        'RadioButton9
        '
        Me.RadioButton9.Location = New System.Drawing.Point(14, 60)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(78, 24)
        Me.RadioButton9.TabIndex = 61
        Me.RadioButton9.Text = "RadioButton9"
        Me.RadioButton9.Visible = False
        '
        'cmdPrint_K
        '
        Me.cmdPrint_K.Location = New System.Drawing.Point(20, 122)
        Me.cmdPrint_K.Name = "cmdPrint_K"
        Me.cmdPrint_K.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_K.TabIndex = 62
        Me.cmdPrint_K.Text = "星期別品項銷售(K)"
        '
        'txtItemName2
        '
        Me.txtItemName2.Location = New System.Drawing.Point(20, 18)
        Me.txtItemName2.Name = "txtItemName2"
        Me.txtItemName2.Size = New System.Drawing.Size(260, 27)
        Me.txtItemName2.TabIndex = 63
        '
        'cmdSelectItem2
        '
        Me.cmdSelectItem2.Location = New System.Drawing.Point(290, 14)
        Me.cmdSelectItem2.Name = "cmdSelectItem2"
        Me.cmdSelectItem2.Size = New System.Drawing.Size(110, 34)
        Me.cmdSelectItem2.TabIndex = 64
        Me.cmdSelectItem2.Text = "選擇單品"
        '
        'cmdPrint_H
        '
        Me.cmdPrint_H.Location = New System.Drawing.Point(20, 60)
        Me.cmdPrint_H.Name = "cmdPrint_H"
        Me.cmdPrint_H.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_H.TabIndex = 65
        Me.cmdPrint_H.Text = "個人客銷售分析(H)"
        '
        'cmdPrint_I
        '
        Me.cmdPrint_I.Location = New System.Drawing.Point(20, 106)
        Me.cmdPrint_I.Name = "cmdPrint_I"
        Me.cmdPrint_I.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_I.TabIndex = 66
        Me.cmdPrint_I.Text = "個人客時段銷售(I)"
        '
        'cmdPrint_J
        '
        Me.cmdPrint_J.Location = New System.Drawing.Point(20, 152)
        Me.cmdPrint_J.Name = "cmdPrint_J"
        Me.cmdPrint_J.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_J.TabIndex = 67
        Me.cmdPrint_J.Text = "個人客全品項銷售(J)"
        '
        'cmdPrint_L
        '
        Me.cmdPrint_L.Location = New System.Drawing.Point(20, 14)
        Me.cmdPrint_L.Name = "cmdPrint_L"
        Me.cmdPrint_L.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_L.TabIndex = 68
        Me.cmdPrint_L.Text = "桌位營業統計表(L)"
        '
        'cmdPrint_N
        '
        Me.cmdPrint_N.Location = New System.Drawing.Point(20, 60)
        Me.cmdPrint_N.Name = "cmdPrint_N"
        Me.cmdPrint_N.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_N.TabIndex = 69
        Me.cmdPrint_N.Text = "分類銷售前五名(N)"
        '
        'cmdPrint_O
        '
        Me.cmdPrint_O.Location = New System.Drawing.Point(20, 14)
        Me.cmdPrint_O.Name = "cmdPrint_O"
        Me.cmdPrint_O.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_O.TabIndex = 70
        Me.cmdPrint_O.Text = "單品銷售排行(日)"
        '
        'cmdPrint_P
        '
        Me.cmdPrint_P.Location = New System.Drawing.Point(20, 60)
        Me.cmdPrint_P.Name = "cmdPrint_P"
        Me.cmdPrint_P.Size = New System.Drawing.Size(280, 36)
        Me.cmdPrint_P.TabIndex = 71
        Me.cmdPrint_P.Text = "單品銷售排行(月)"
        '
        'cmdYNK01
        '
        Me.cmdYNK01.Location = New System.Drawing.Point(20, 14)
        Me.cmdYNK01.Name = "cmdYNK01"
        Me.cmdYNK01.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK01.TabIndex = 72
        Me.cmdYNK01.Text = "預購單已取貨明細表"
        '
        'cmdYNK02
        '
        Me.cmdYNK02.Location = New System.Drawing.Point(20, 60)
        Me.cmdYNK02.Name = "cmdYNK02"
        Me.cmdYNK02.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK02.TabIndex = 73
        Me.cmdYNK02.Text = "預購單已取貨品項統計表"
        '
        'cmdYNK03
        '
        Me.cmdYNK03.Location = New System.Drawing.Point(20, 106)
        Me.cmdYNK03.Name = "cmdYNK03"
        Me.cmdYNK03.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK03.TabIndex = 74
        Me.cmdYNK03.Text = "預購單已取貨商品明細表"
        '
        'cmdYNK04
        '
        Me.cmdYNK04.Location = New System.Drawing.Point(20, 152)
        Me.cmdYNK04.Name = "cmdYNK04"
        Me.cmdYNK04.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK04.TabIndex = 75
        Me.cmdYNK04.Text = "預購單未取貨明細表"
        '
        'cmdYNK05
        '
        Me.cmdYNK05.Location = New System.Drawing.Point(20, 198)
        Me.cmdYNK05.Name = "cmdYNK05"
        Me.cmdYNK05.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK05.TabIndex = 76
        Me.cmdYNK05.Text = "預購單未取貨商品明細表"
        '
        'chkPO
        '
        Me.chkPO.AutoSize = True
        Me.chkPO.Location = New System.Drawing.Point(20, 20)
        Me.chkPO.Name = "chkPO"
        Me.chkPO.TabIndex = 77
        Me.chkPO.Text = "含總部預購已取貨"
        '
        'cmdYNK07
        '
        Me.cmdYNK07.Location = New System.Drawing.Point(20, 50)
        Me.cmdYNK07.Name = "cmdYNK07"
        Me.cmdYNK07.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK07.TabIndex = 78
        Me.cmdYNK07.Text = "產品類別銷售分析表"
        '
        'cmdYNK08
        '
        Me.cmdYNK08.Location = New System.Drawing.Point(20, 96)
        Me.cmdYNK08.Name = "cmdYNK08"
        Me.cmdYNK08.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK08.TabIndex = 79
        Me.cmdYNK08.Text = "產品類別品項銷售分析表"
        '
        'cmdYNK06
        '
        Me.cmdYNK06.Location = New System.Drawing.Point(20, 142)
        Me.cmdYNK06.Name = "cmdYNK06"
        Me.cmdYNK06.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK06.TabIndex = 80
        Me.cmdYNK06.Text = "訂金收款明細表"
        '
        'cmdYNK09
        '
        Me.cmdYNK09.Location = New System.Drawing.Point(20, 188)
        Me.cmdYNK09.Name = "cmdYNK09"
        Me.cmdYNK09.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK09.TabIndex = 81
        Me.cmdYNK09.Text = "盤點調整明細表"
        '
        'fgSort
        '
        Me.fgSort.ColumnInfo = "1,0,0,0,0,130,Columns:"
        Me.fgSort.FixedRows = 0
        Me.fgSort.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgSort.Location = New System.Drawing.Point(400, 50)
        Me.fgSort.Name = "fgSort"
        Me.fgSort.NodeClosedPicture = Nothing
        Me.fgSort.NodeOpenPicture = Nothing
        Me.fgSort.OutlineCol = -1
        Me.fgSort.Rows = 0
        Me.fgSort.Size = New System.Drawing.Size(100, 100)
        Me.fgSort.TabIndex = 82
        Me.fgSort.TreeColor = System.Drawing.Color.DarkGray
        Me.fgSort.Visible = False
        '
        'cmdACCT01
        '
        Me.cmdACCT01.Location = New System.Drawing.Point(20, 14)
        Me.cmdACCT01.Name = "cmdACCT01"
        Me.cmdACCT01.Size = New System.Drawing.Size(300, 36)
        Me.cmdACCT01.TabIndex = 83
        Me.cmdACCT01.Text = "招待品項統計表"
        '
        'cmdReportSY
        '
        Me.cmdReportSY.Location = New System.Drawing.Point(20, 60)
        Me.cmdReportSY.Name = "cmdReportSY"
        Me.cmdReportSY.Size = New System.Drawing.Size(300, 36)
        Me.cmdReportSY.TabIndex = 84
        Me.cmdReportSY.Text = "生產部門管理指標"
        '
        'cmdYNK10
        '
        Me.cmdYNK10.Location = New System.Drawing.Point(20, 106)
        Me.cmdYNK10.Name = "cmdYNK10"
        Me.cmdYNK10.Size = New System.Drawing.Size(300, 36)
        Me.cmdYNK10.TabIndex = 85
        Me.cmdYNK10.Text = "庫存盤點差異表"
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.SetAutoResize(Me, True)
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1000, 680)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "經營分析報表"
        Me.GroupBox2.ResumeLayout(False)
        Me.C1DockingTabPage4.ResumeLayout(False)
        Me.C1DockingTabPage3.ResumeLayout(False)
        Me.C1DockingTabPage3.PerformLayout()
        Me.C1DockingTabPage2.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.tabTbl.ResumeLayout(False)
        Me.tabCust.ResumeLayout(False)
        Me.tabCust.PerformLayout()
        Me.tabRptTime.ResumeLayout(False)
        Me.tabItem.ResumeLayout(False)
        Me.tabItem.PerformLayout()
        Me.tabReport.ResumeLayout(False)
        Me.tabPages.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.fgStore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgSort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblProgID As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtDateE As System.Windows.Forms.TextBox
    Friend WithEvents txtDateB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents tabPages As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabReport As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdPrint_A As C1.Win.C1Input.C1Button
    Friend WithEvents tabItem As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabRptTime As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabCust As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabTbl As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1XLBook1 As C1.C1Excel.C1XLBook
    Friend WithEvents fgStore As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents optDOAmt As System.Windows.Forms.RadioButton
    Friend WithEvents optDiscount As System.Windows.Forms.RadioButton
    Friend WithEvents optService As System.Windows.Forms.RadioButton
    Friend WithEvents optCheckCount As System.Windows.Forms.RadioButton
    Friend WithEvents optCustTotal As System.Windows.Forms.RadioButton
    Friend WithEvents optCheckAmt As System.Windows.Forms.RadioButton
    Friend WithEvents optNetAmt As System.Windows.Forms.RadioButton
    Friend WithEvents optSalesAmt As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPrint_C As C1.Win.C1Input.C1Button
    Friend WithEvents chkSelectALL As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClearStore As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_F As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_E As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_G As C1.Win.C1Input.C1Button
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents cmdSelectItem As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_B As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_I As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_H As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_J As C1.Win.C1Input.C1Button
    Friend WithEvents txtItemName2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdSelectItem2 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_K As C1.Win.C1Input.C1Button
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPrint_L As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_M As C1.Win.C1Input.C1Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optBoth As System.Windows.Forms.RadioButton
    Friend WithEvents optAmt As System.Windows.Forms.RadioButton
    Friend WithEvents optQty As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPrint_N As C1.Win.C1Input.C1Button
    Friend WithEvents chkNoCalcByZero As System.Windows.Forms.CheckBox
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdPrint_P As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint_O As C1.Win.C1Input.C1Button
End Class
