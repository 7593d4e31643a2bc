' Holds the main window's controls, disposal logic and form-level state. The constructor runs
' InitializeComponent, which assigns the WithEvents control fields before other code uses them.
' Dispose releases the designer's component container, then defers to the base form.
Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose call (disposing True), not
            ' during finalization, and it stays Nothing when the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base cleanup still runs even if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls; each stays Nothing until
    ''' InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdYNK05 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdYNK04 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdYNK01 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdYNK02 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdYNK03 As C1.Win.C1Input.C1Button
    Friend WithEvents C1DockingTabPage3 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdYNK08 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdYNK07 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdYNK06 As C1.Win.C1Input.C1Button
    Friend WithEvents fgSort As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmdYNK09 As C1.Win.C1Input.C1Button
    Friend WithEvents chkPO As System.Windows.Forms.CheckBox
    Friend WithEvents cmdUpdateProg As System.Windows.Forms.Button
    Friend WithEvents C1DockingTabPage4 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdACCT01 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChangeBHQ As C1.Win.C1Input.C1Button
    Friend WithEvents cmdReportSY As C1.Win.C1Input.C1Button
    Friend WithEvents cmdYNK10 As C1.Win.C1Input.C1Button

    Dim msVersionID As String = "R.210421"

    Dim mfgStore As FitsGrid, mFocusOpt As RadioButton
    Dim mdDateB As Date, mdDateE As Date
    ''' <summary>
    ''' These start as empty strings rather than Nothing, so string operations on them before
    ''' assignment do not fail on a null value.
    ''' </summary>
    Dim msHostIP As String = ""
    Dim msHostIP2 As String = ""
    Dim miWeekDay As Integer, msWeekDayName As String

    ''' <summary>
    ''' InitializeComponent must run here first, so the controls exist before any event handler
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
