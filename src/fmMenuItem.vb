' A modal picker that lists menu items grouped under their menu types in an outline grid and
' returns the chosen one through shared fields. showForm builds a single shared instance on first
' use and reopens it each time. The grid is filled in Load from the connection given to the
' constructor. Clicking a type row opens or closes its items. OK stores the selected item's name,
' type and code in the shared fields before closing.
Imports C1.Win.C1FlexGrid.Classic
Public Class fmMenuItem
    Public Shared ItemCode As String = ""
    ''' <summary>
    ''' Created once and reused, so the connection passed on later showForm calls is never used.
    ''' </summary>
    Shared _form As fmMenuItem = Nothing
    Public Shared ItemName As String = ""

    Public Shared TypeNo As Integer = 0
    Dim mGrid As FitsGrid
    Dim _cnt As FitsConnection = Nothing
    Public Sub New(ByRef pCnt As FitsConnection)

        ' 此為設計工具所需的呼叫。
        Call InitializeComponent()

        _cnt = pCnt

    End Sub
    Private Sub initForm()

        With Me
            mGrid = New FitsGrid(fgList)
            With mGrid
                .Cols = 2
                ' Tab-separated values passed to AddRow fill these columns in order; TypeNo is
                ' hidden.
                .ColNames = "ItemName|TypeNo"
                .Rows = 1
                .FixedCols = 0
                .ColHidden("TypeNo") = True
                .ExtendLastCol = True
                .MergeCells = MergeSettings.flexMergeSpill
                .OutlineBar = OutlineBarSettings.flexOutlineBarCompleteLeaf
            End With

            ' Menu types numbered 900 or above are left out.
            Dim strSql As String = "select typeno , typename from menutype where typeno < 900 order by typeno "

            Dim rs, rs2 As FitsRS
            Dim iTypeNo As Integer
            Dim typeName, strItemName, strItemCode As String
            rs = _cnt.Execute(strSql)
            Do While rs.EOF = False
                iTypeNo = rs(0)
                typeName = rs(1)
                With mGrid
                    .AddRow(typeName)
                    ' Type rows are marked as subtotal rows so they act as outline nodes;
                    ' cmdOK_Click rejects them and fgList_Click toggles them.
                    .IsSubtotal(.LastRow) = True

                    strSql = "select * from menuitem  where typeno = " & iTypeNo
                    ' Item numbers of 900 or above are left out, as with types.
                    strSql = strSql & " and itemno < 900 "
                    strSql = strSql & "   order by itemno "

                    rs2 = _cnt.Execute(strSql)
                    Do While rs2.EOF = False
                        strItemName = rs2("ItemName")
                        strItemCode = rs2("ItemCode")
                        .AddRow(strItemName & vbTab & iTypeNo)
                        ' The item code is kept in RowData rather than in a column, and
                        ' cmdOK_Click reads it back from there.
                        .RowData(.LastRow) = strItemCode
                        rs2.MoveNext()
                    Loop
                    rs.MoveNext()
                End With
            Loop
            ' Level 0 collapses the outline so only type rows show at first.
            mGrid.Outline = 0
        End With

    End Sub

    Private Sub fmMenuItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initForm()
    End Sub
    ''' <summary>
    ''' Returns True only on OK; on cancel both ByRef arguments keep their values, and ItemCode is
    ''' reachable only through the shared field.
    ''' </summary>
    Public Shared Function showForm(ByRef pCnt As FitsConnection, ByRef psItemName As String, Optional ByRef piTypeNo As Integer = 0) As Boolean
        If _form Is Nothing Then
            _form = New fmMenuItem(pCnt)
        End If
        With _form
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                psItemName = ItemName
                piTypeNo = TypeNo
                Return True
            End If
        End With
        Return False
    End Function
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim lRow As Integer = mGrid.Row
        With mGrid
            ' Row 0 is the fixed header row.
            If lRow < 1 Then
                Exit Sub
            End If
            If lRow > .LastRow Then
                Exit Sub
            End If
            If .IsSubtotal(lRow) Then
                Exit Sub
            End If
            ItemName = .Item(lRow, "ItemName")
            ' Val turns the hidden text back into a number, giving 0 for non-numeric text.
            TypeNo = Val(.Item(lRow, "TypeNo"))
            ItemCode = .RowData(lRow)
            ' Setting DialogResult closes the modal dialog, so ShowDialog in showForm returns OK.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End With
      
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub fgList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgList.Click
        Dim lRow As Integer = mGrid.Row
        With mGrid
            If lRow < 1 Then
                Exit Sub
            End If
            If lRow > .LastRow Then
                Exit Sub
            End If
            ' Only type rows toggle; clicks on item rows are ignored here.
            If .IsSubtotal(lRow) = False Then
                Exit Sub
            End If
            If .IsCollapsed(lRow) Then
                .IsCollapsed(lRow) = False
            Else
                .IsCollapsed(lRow) = True
            End If
        End With
    End Sub

   
End Class
