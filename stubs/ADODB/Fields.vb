' Stand-in for ADO's COM library (no COM here), over System.Data.Odbc: the fields of the current row.
Namespace ADODB
    Public Class Fields
        Private mRS As Recordset

        Friend Sub New(ByVal pRS As Recordset)
            mRS = pRS
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mRS.mNames.Count
            End Get
        End Property

        ''' <summary>
        ''' index is a position or a field name (any letter case); an unknown name gives Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Object) As Field
            Get
                Dim i As Integer
                If TypeOf index Is String Then
                    i = mRS.mNames.FindIndex(Function(n) String.Equals(n, index, StringComparison.OrdinalIgnoreCase))
                    If i < 0 Then Return Nothing
                Else
                    i = CInt(index)
                End If
                Return New Field(mRS.mNames(i), mRS.mRows(mRS.mPos)(i), mRS.mTypes(i))
            End Get
        End Property
    End Class
End Namespace
