' Stand-in for ADO's COM library (no COM here), over System.Data.Odbc: one ODBC connection.
Namespace ADODB
    Public Class Connection
        Private mCnt As Odbc.OdbcConnection

        Public Sub Open(ByVal connectionString As String)
            mCnt = New Odbc.OdbcConnection(connectionString)
            mCnt.Open()
        End Sub

        ''' <summary>
        ''' Reads the whole result into memory, so further statements can run on this connection
        ''' while the recordset is still being read. values fill the statement's ? markers in order.
        ''' </summary>
        Public Function Execute(ByVal sql As String, ByRef recordsAffected As Integer, ByVal ParamArray values() As Object) As Recordset
            Using cmd As New Odbc.OdbcCommand(sql, mCnt)
                For Each v As Object In values
                    cmd.Parameters.AddWithValue("", v)
                Next
                Using rd As Odbc.OdbcDataReader = cmd.ExecuteReader()
                    Dim rs As New Recordset(rd)
                    recordsAffected = rd.RecordsAffected
                    Return rs
                End Using
            End Using
        End Function

        Public Sub Close()
            mCnt.Close()
        End Sub
    End Class
End Namespace
