''' <summary>A row of table xxcode (code, dscp, remark).</summary>
Public Class xxCODE
    Public Property Code As String = ""
    Public Property Dscp As String = ""
    Public Property Remark As String = ""

    Public Sub New()
    End Sub

    ''' <summary>From the current row of "select code, dscp, remark from xxcode …".</summary>
    Public Sub New(rs As FitsRS)
        Code = rs("code") : Dscp = rs("dscp") : Remark = rs("remark")
    End Sub
End Class
