''' <summary>
''' An application exception carrying only a caller-supplied reason message.
''' </summary>
Class CommException
    Inherits ApplicationException

    Public Sub New(ByVal Reason As String)
        MyBase.New(Reason)
    End Sub

End Class
