''' <summary>
''' One ODBC connection (headquarters or a store) over the ADODB stand-in.
''' </summary>
Public Class FitsConnection
    Private mCnt As New ADODB.Connection
    Private mCntStr As String
    ''' <summary>The statement that Execute runs when it is given none.</summary>
    Property SQL As String = ""

    Sub New(ByVal psCntStr As String)
        mCntStr = psCntStr
    End Sub

    ''' <summary>False when the connection cannot be made; the caller reports it.</summary>
    Function Open() As Boolean
        Try
            mCnt.Open(mCntStr)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Sub Close()
        mCnt.Close()
    End Sub

    ''' <summary>
    ''' Runs psSQL, or SQL when psSQL is empty, and returns its whole result (empty for a statement
    ''' without rows). SQL errors are thrown.
    ''' </summary>
    Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As FitsRS
        If psSQL = "" Then psSQL = SQL
        Return New FitsRS(mCnt.Execute(psSQL, piRecAffected))
    End Function

    ''' <summary>
    ''' A date literal such as '2025-03-04' from a Date or date text (2025/03/04); other text is
    ''' quoted as it is.
    ''' </summary>
    Function QuotDate(ByVal pDate As Object) As String
        If TypeOf pDate Is Date OrElse IsDate(pDate) Then Return "'" & Format(CDate(pDate), "yyyy-MM-dd") & "'"
        Return "'" & Replace(pDate & "", "'", "''") & "'"
    End Function

    ''' <summary>The description (dscp) of a code in the headquarters' xxcode table; "" when missing.</summary>
    Function CodeDscp(ByVal psCodeType As String, ByVal psCode As String) As String
        Return ReadOne("select dscp from xxcode where codetype = ? and code = ?", psCodeType, psCode)
    End Function

    Default ReadOnly Property Item(ByVal psCodeType As String, ByVal psCode As String) As String
        Get
            Return CodeDscp(psCodeType, psCode)
        End Get
    End Property

    ''' <summary>A named value from the headquarters' param table; "" when missing.</summary>
    Function Param(ByVal psName As String) As String
        Return ReadOne("select value from param where name = ?", psName)
    End Function

    ''' <summary>Deletes the row with this rno; True when a row was deleted.</summary>
    Function DelByRNo(ByVal psTable As String, ByVal piRNo As Long) As Boolean
        Dim fi_Affect As Integer = 0
        mCnt.Execute("delete from " & psTable & " where rno = ?", fi_Affect, piRNo)
        Return fi_Affect > 0
    End Function

    Private Function ReadOne(ByVal psSQL As String, ByVal ParamArray pValues() As Object) As String
        Dim rs As New FitsRS(mCnt.Execute(psSQL, 0, pValues))
        If rs.EOF Then Return ""
        Return rs(0)
    End Function
End Class
