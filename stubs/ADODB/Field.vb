' Stand-in for ADO's COM library (no COM here), over System.Data.Odbc: one field of the current row.
Namespace ADODB
    Public Class Field
        Public ReadOnly Property Name As String
        ''' <summary>DBNull.Value for NULL.</summary>
        Public ReadOnly Property Value As Object
        Public ReadOnly Property Type As DataTypeEnum

        Friend Sub New(ByVal psName As String, ByVal pValue As Object, ByVal peType As DataTypeEnum)
            Name = psName
            Value = pValue
            Type = peType
        End Sub
    End Class
End Namespace
