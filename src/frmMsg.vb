''' <summary>
''' Reused for timed notices and confirmations. Each Show method resets the buttons, timer and
''' countdown it uses before showing; the modal ones first end a notice from ShowGO (EndNotice).
''' </summary>
Public Class frmMsg
    ''' <summary>
    ''' Number of one-second ticks a timed message stays up; Timer1_Tick hides the form once miTick
    ''' exceeds it.
    ''' </summary>
    Private miWaitTime As Integer = 0
    ''' <summary>
    ''' Ticks counted since the current message was shown; each timed Show method resets it to 0.
    ''' </summary>
    Private miTick As Integer = 0
    ''' <summary>
    ''' Non-modal notice that returns at once with no OK button and leaves the form up until the
    ''' timer, cancel or a click on the text hides it.
    ''' </summary>
    Public Sub ShowGO(ByVal psMsg As String, Optional ByVal psTitle As String = "", Optional ByVal piWaitTime As Integer = 7)
        On Error GoTo L1

        txtMsg.Text = psMsg
        If psTitle = "" Then
            Me.Text = _T("訊息視窗", "")
        Else
            Me.Text = psTitle
        End If

        cmdOK.Visible = False
        miTick = 0
        miWaitTime = piWaitTime
        Timer1.Interval = 1000
        Timer1.Enabled = True

        Me.Show()
L0:     On Error Resume Next
        Exit Sub
L1:     Call ErrorProc("ShowGO")
        GoTo L0
        Resume Next
    End Sub
    ''' <summary>
    ''' Modal confirmation with both buttons; the timer stays off, so it waits for the user, and any
    ''' close other than DialogResult.OK, such as cancel hiding the form, returns False.
    ''' </summary>
    Public Function Sure(ByVal psMsg As String, Optional ByVal psTitle As String = "", Optional ByVal psOKButtonText As String = "", Optional ByVal psCancelButtonText As String = "") As Boolean
        EndNotice()
        txtMsg.Text = psMsg
        If psTitle = "" Then
            Me.Text = _T("訊息視窗", "")
        Else
            Me.Text = psTitle
        End If
        cmdOK.Visible = True

        If psOKButtonText = "" Then
            cmdOK.Text = _T("確定", "")
        Else
            cmdOK.Text = psOKButtonText
        End If
        If psCancelButtonText = "" Then
            cmdExit.Text = _T("取消", "")
        Else
            cmdExit.Text = psCancelButtonText
        End If

        If Me.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Modal message with no timeout, where pbReturn shows the OK button. A plain message returns
    ''' True however it closes; with pbReturn set, only OK gives True, so cancel gives False.
    ''' </summary>
    Public Function ShowMsg(ByVal psMsg As String, Optional ByVal psTitle As String = "", Optional ByVal pbReturn As Boolean = False) As Boolean
        On Error GoTo L2
        ShowMsg = False

        EndNotice()

        txtMsg.Text = psMsg
        If psTitle = "" Then
            Me.Text = _T("訊息視窗", "")
        Else
            Me.Text = psTitle
        End If

        cmdOK.Visible = pbReturn
        miTick = 0
        miWaitTime = 0
        Timer1.Enabled = False

        If Me.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Return True
        End If
        Timer1.Enabled = False
        If pbReturn = False Then
            Return True
        Else
            Return False
        End If

        ShowMsg = True
L1:     On Error Resume Next
        Exit Function
L2:     Call ErrorSave("ShowMsg", "")
        GoTo L1
        Resume Next
    End Function
    ''' <summary>
    ''' Modal timed message in 28-point bold; the font stays on the reused form, since no other
    ''' method resets it. pbMustWait hides cancel, leaving the timer or a text click to close it.
    ''' </summary>
    Public Sub ShowMsgLF(ByVal psMsg As String, ByVal piTimeOut As Integer, Optional ByVal pbMustWait As Boolean = False)
        On Error GoTo L1
        EndNotice()
        txtMsg.Font = New Font("新細明體", 28, FontStyle.Bold)

        txtMsg.Text = psMsg
        cmdOK.Visible = False
        miTick = 0
        miWaitTime = piTimeOut

        Timer1.Interval = 1000
        Timer1.Enabled = True
        If pbMustWait = True Then
            cmdExit.Visible = False
        End If

        Me.ShowDialog()

' Reached on both the normal and the error path, restoring cancel and stopping the timer for the
' next use.
L0:     On Error Resume Next
        cmdExit.Visible = True
        Timer1.Enabled = False
        Exit Sub

L1:     Call ErrorProc("ShowMsgLF")
        GoTo L0
        Resume Next
    End Sub
    ''' <summary>
    ''' Works like ShowMsgLF without the font change; the caption is not set, so the previous title
    ''' remains. Returns True once the dialog closes, False if an error came first.
    ''' </summary>
    Public Function ShowMsg(ByVal psMsg As String, ByVal piTimeOut As Integer, Optional ByVal pbMustWait As Boolean = False) As Boolean
        On Error GoTo L1
        ShowMsg = False
        EndNotice()

        txtMsg.Text = psMsg
        cmdOK.Visible = False
        miTick = 0
        miWaitTime = piTimeOut

        Timer1.Interval = 1000
        Timer1.Enabled = True
        If pbMustWait = True Then
            cmdExit.Visible = False
        End If

        Me.ShowDialog()
        ShowMsg = True

L0:     On Error Resume Next
        cmdExit.Visible = True
        Timer1.Enabled = False
        Exit Function

L1:     Call ErrorProc("ShowMsg")
        GoTo L0
        Resume Next
    End Function
    Public Function ShowMsg(ByVal psMsg As String, ByVal psTitle As String, ByVal psReturn As String) As Boolean
        EndNotice()
        txtMsg.Text = psMsg
        Me.Text = psTitle

        ' "Y" in any case shows OK and works like pbReturn = True in the other overload; the timer
        ' is not restarted, so the dialog waits for the user.
        If UCase(psReturn) = "Y" Then
            cmdOK.Visible = True
        Else
            cmdOK.Visible = False
        End If

        If Me.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Return True
        End If
        If UCase(psReturn) <> "Y" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Ends a notice that ShowGO left up or whose timer still runs, which would otherwise end the
    ''' next dialog unanswered. Its window goes too: Mono's ShowDialog disables every form still
    ''' open, the dialog itself included.
    ''' </summary>
    Private Sub EndNotice()
        Timer1.Enabled = False
        If Me.Visible = True Then Me.Hide()
        If Me.IsHandleCreated Then Me.DestroyHandle()
    End Sub

    Private Sub frmMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        Me.TopMost = True
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        On Error Resume Next
        ' Hiding a modal form ends its ShowDialog; for a ShowGO notice it just removes the window.
        Me.Hide()
    End Sub
    Private Sub txtMsg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMsg.Click
        On Error Resume Next
        cmdExit.Focus()
        ' Without an OK button, a click on the text dismisses the message; with one, it only moves
        ' focus to cancel.
        If cmdOK.Visible = False Then
            Me.Hide()
        End If

    End Sub

    Private Sub txtMsg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMsg.TextChanged

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        miTick += 1
        ' Hides after miWaitTime + 1 ticks, so a timeout of 3 closes on the 4th second.
        If miTick > miWaitTime Then
            Me.Hide()
        End If
    End Sub

    Sub New()
        ' 此為設計工具所需的呼叫。
        InitializeComponent()
        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        initForm()
    End Sub
    ''' <summary>
    ''' Centers the form through bmBase.CCenterForm; errors there are logged by ErrorSave and not
    ''' raised.
    ''' </summary>
    Sub initForm()
        On Error GoTo L1
        Call bmBase.CCenterForm(Me)
L0:     On Error Resume Next : Exit Sub
L1:     Call bmBase.ErrorSave("frmMsg.initForm", "") : GoTo L0 : Resume Next
    End Sub
End Class
