Public Class frmDate
    Public DatePicked As String = ""

    ''' <summary>
    ''' Shows the calendar; on OK DatePicked gets the chosen day as yyyy/MM/dd. psA and psB are not
    ''' used.
    ''' </summary>
    Public Function PickDate(psA As String, psB As String) As Boolean
        If Me.ShowDialog() <> DialogResult.OK Then Return False
        DatePicked = Format(calDate.SelectionStart, "yyyy/MM/dd")
        Return True
    End Function
End Class
