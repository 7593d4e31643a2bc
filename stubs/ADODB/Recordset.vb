' Stand-in for ADO's COM library (no COM here), over System.Data.Odbc: a result held in memory.
Namespace ADODB
    Public Class Recordset
        Friend mNames As New List(Of String)
        Friend mTypes As New List(Of DataTypeEnum)
        Friend mRows As New List(Of Object())
        Friend mPos As Integer
        Private mFields As Fields

        Friend Sub New(ByVal rd As Odbc.OdbcDataReader)
            mFields = New Fields(Me)
            For i As Integer = 0 To rd.FieldCount - 1
                mNames.Add(rd.GetName(i))
                mTypes.Add(AdoType(rd.GetFieldType(i)))
            Next
            While rd.Read()
                Dim row(rd.FieldCount - 1) As Object
                rd.GetValues(row)
                mRows.Add(row)
            End While
        End Sub

        ' Approximate numbers (float) count as adNumeric too.
        Private Shared Function AdoType(ByVal t As Type) As DataTypeEnum
            Select Case Type.GetTypeCode(t)
                Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64
                    Return DataTypeEnum.adInteger
                Case TypeCode.Decimal, TypeCode.Double, TypeCode.Single
                    Return DataTypeEnum.adNumeric
                Case TypeCode.DateTime
                    Return DataTypeEnum.adDate
            End Select
            Return DataTypeEnum.adVarWChar
        End Function

        Public ReadOnly Property EOF As Boolean
            Get
                Return mPos >= mRows.Count
            End Get
        End Property

        Public Sub MoveNext()
            ' ADO raises an error when MoveNext is called while EOF is already True; here the
            ' position only grows and EOF stays True.
            mPos += 1
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return mFields
            End Get
        End Property

        Public Sub Close()
            mRows.Clear()
        End Sub
    End Class
End Namespace
