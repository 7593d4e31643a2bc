''' <summary>
''' Shows a report grid in a dialog and saves it as an Excel file. InitForm must run first, since it
''' creates RPT around the fgRpt control with the given column count and blank headers; callers then
''' fill RPT and call ShowForm. Both the file-name path in ShowForm and the save button go through
''' SaveToFile.
''' </summary>
Public Class frmView
    Public RPT As FitsGrid
    Private mDefRptName As String = ""
    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
        ' Hides rather than closes, so RPT and the form can be reused. Ending the dialog through
        ' DialogResult also enables the main window again, which a plain Hide leaves disabled on Mono.
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub SaveToFile(ByVal psFile As String)
        On Error GoTo errproc
        ' An existing file is deleted first so SaveToExcel writes a fresh one; any failure jumps
        ' to errproc, which reports through ErrorProc.
        If bmBase.FileExists(psFile) Then Kill(psFile)
        RPT.SaveToExcel(psFile, "")
        lblMsg.Text = bmBase._T("已存檔:", "") & psFile
exitproc:
        On Error Resume Next
        Exit Sub
errproc:
        bmBase.ErrorProc("SaveToFile")
        GoTo exitproc
        Resume Next
    End Sub
    Public Sub ShowForm(Optional ByVal psMailTo As String = "")
        On Error GoTo errproc
        ' When a file name is set, the report is saved into the configured FilePath folder without
        ' showing the form, and End then stops the whole application.
        If My.Application.FileName <> "" Then
            Dim sDir As String
            Dim sFile As String
            sDir = getIni("FilePath")
            sFile = AddBackslash(sDir, "\") & My.Application.FileName
            SaveToFile(sFile)
            End
        End If
        Me.ShowDialog()
exitproc:
        On Error Resume Next
        Exit Sub
errproc:
        bmBase.ErrorProc("ShowForm")
        GoTo exitproc
        Resume Next
    End Sub
    Public Sub InitForm(ByVal piCols As Integer, Optional ByVal psDefRptName As String = "")
        Dim i As Integer
        Me.RPT = New FitsGrid(fgRpt)
        Me.RPT.Cols = piCols
        Me.RPT.Rows = 1
        Me.RPT.FixedRows = 0
        Me.RPT.FixedCols = 0
        Me.mDefRptName = psDefRptName
        For i = 0 To Me.RPT.LastCol
            Me.RPT.ColumnName(i) = ""
        Next
    End Sub

    Private Sub frmView_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cmdSaveExcel_Click(sender As System.Object, e As System.EventArgs) Handles cmdSaveExcel.Click
        Dim sFile As String = ""
        With SaveFileDialog1
            .InitialDirectory = App.Path
            ' The default name from InitForm seeds the dialog, which starts in the application
            ' folder.
            .FileName = mDefRptName
            .Filter = "Excel檔案|*.xls"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                sFile = .FileName
                SaveToFile(sFile)
            End If
        End With
    End Sub
End Class
