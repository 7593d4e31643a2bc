' Stand-in for ADO's COM library (no COM here), over System.Data.Odbc: ADO's type codes in use.
Namespace ADODB
    Public Enum DataTypeEnum
        adInteger = 3
        adCurrency = 6
        adDate = 7
        adDecimal = 14
        adFileTime = 64
        adNumeric = 131
        adDBTimeStamp = 135
        adVarWChar = 202
    End Enum
End Namespace
