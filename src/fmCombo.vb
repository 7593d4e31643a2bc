Public Class fmCombo
    Public SelectedValue As String = ""

    ''' <summary>
    ''' Lists the names (Value) of pList; on OK psID gets the chosen Key and SelectedValue its name.
    ''' </summary>
    Public Function SelectItem(ByRef psID As String, pList As List(Of KeyValuePair(Of String, String)), psTitle As String) As Boolean
        lblTitle.Text = psTitle
        cboList.Items.Clear()
        For Each kv As KeyValuePair(Of String, String) In pList
            cboList.Items.Add(kv.Value)
        Next
        If cboList.Items.Count > 0 Then cboList.SelectedIndex = 0
        If Me.ShowDialog() <> DialogResult.OK OrElse cboList.SelectedIndex < 0 Then Return False
        psID = pList(cboList.SelectedIndex).Key
        SelectedValue = pList(cboList.SelectedIndex).Value
        Return True
    End Function
End Class
