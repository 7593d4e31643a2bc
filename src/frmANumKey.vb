Public Class frmANumKey
    ''' <summary>
    ''' Password entry: psTitle is the prompt; on OK psValue gets the typed text. psX is not used.
    ''' </summary>
    Public Function ShowInput2(ByRef psValue As String, psTitle As String, psX As String) As Boolean
        lblTitle.Text = psTitle
        txtInput.Text = psValue
        If Me.ShowDialog() <> DialogResult.OK Then Return False
        psValue = txtInput.Text
        Return True
    End Function
End Class
