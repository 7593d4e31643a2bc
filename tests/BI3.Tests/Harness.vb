Imports BI3

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real program: opens the headquarters connection as start-up does, loads frmMain,
''' clicks a report button and reads the report window that opens modally.
''' </summary>
Module Harness
    Public ReadOnly BinDir As String = AppDomain.CurrentDomain.BaseDirectory

    Sub OpenBHQ()
        ' The test host's own arguments would read as an unattended run.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(BI3.My.Application, New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String)))
        InitGlobal("", BinDir)
        Assert.True(BHQ.Open(getIni(gINIFile, "PARAM", "GCNT")))
    End Sub

    ''' <summary>frmMain loaded (initForm ran), dates set; S01 is row 1 and marked.</summary>
    Function NewMain(Optional psDateB As String = "2025/03/03", Optional psDateE As String = "2025/03/05") As frmMain
        OpenBHQ()
        Dim f As New frmMain
        Watch(AddressOf f.Show)
        f.txtDateB.Text = psDateB : f.txtDateE.Text = psDateE
        Return f
    End Function

    ''' <summary>Text of every frmMsg shown while the last Click ran.</summary>
    Public Messages As New List(Of String)

    ''' <summary>
    ''' Clicks the button; a timer takes the grid of the report window that opens and hides it,
    ''' and closes any message. Returns Nothing when no report window came up.
    ''' </summary>
    Function Click(pButton As Button) As FitsGrid
        Return Watch(AddressOf pButton.PerformClick)
    End Function

    Function Watch(pAction As Action) As FitsGrid
        Dim rpt As FitsGrid = Nothing
        Messages.Clear()
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If Not f.Visible Then Continue For
                                   ' Closed with the window's own exit button, as a user does.
                                   If TypeOf f Is frmView Then
                                       rpt = New FitsGrid(CType(f, frmView).fgRpt) : CType(f, frmView).cmdExit.PerformClick()
                                   ElseIf TypeOf f Is frmMsg Then
                                       Messages.Add(CType(f, frmMsg).txtMsg.Text) : CType(f, frmMsg).cmdExit.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            pAction()
        Finally
            t.Stop()
        End Try
        Return rpt
    End Function

    ''' <summary>The item as the picker leaves it: name in Text, code in Tag.</summary>
    Sub PickItem(t As TextBox)
        t.Text = "紅豆麵包" : t.Tag = "P001"
    End Sub

    ''' <summary>Cells piCol1 to piCol2 of row piRow, joined by "|".</summary>
    Function Cells(g As FitsGrid, piRow As Integer, piCol1 As Integer, piCol2 As Integer) As String
        Return String.Join("|", Enumerable.Range(piCol1, piCol2 - piCol1 + 1).Select(Function(c) g(piRow, c) & ""))
    End Function

    ''' <summary>The row whose column 0 holds the text, or -1.</summary>
    Function RowOf(g As FitsGrid, psText As String) As Integer
        Return g.FindRow(psText, 0, 0)
    End Function
End Module
