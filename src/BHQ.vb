' Manages one shared headquarters database connection and builds per-store connections from a
' template. Open connects with a given or default connection string, then reads a store connection
' template from id_apsys for apid 'BK' and appends a password clause. The other methods fill a
' database name into the template's [DBNAME] placeholder, looking the name up as the store's
' compno where needed. Open must run first, because the store methods return Nothing while the
' template is empty.
Imports System.Text.RegularExpressions

Public Class BHQ
    Private Shared _cnt As FitsConnection
    Private Shared _storeCntStr As String = ""

    Public Shared StoreCntString As String = ""
    Public Shared ReadOnly Property cnt() As FitsConnection
        Get
            Return _cnt
        End Get
    End Property

    ''' <summary>
    ''' Replaces everything from PWD= up to the next semicolon, ignoring case, so logged connection
    ''' strings hide the password; for example "UID=a;pwd=x;" becomes "UID=a;PWD=***;".
    ''' </summary>
    Private Shared Function MaskPwd(psCntStr As String) As String
        If psCntStr Is Nothing Then Return psCntStr
        Return Regex.Replace(psCntStr, "PWD=[^;]*", "PWD=***", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' On failure it logs, shows a message and returns False. On success the template is reset even
    ''' when no row is found, so a later Open replaces both the connection and the template.
    ''' </summary>
    Public Shared Function Open(psCntStr As String) As Boolean
        If psCntStr = "" Then psCntStr = "DRIVER={PostgreSQL Unicode};DATABASE=BHQ;SERVER=127.0.0.1;PORT=5432;UID=IDSA;PWD=<password>;"
        _cnt = New FitsConnection(psCntStr)

        If _cnt.Open() = False Then
            Dim s As String = _T("無法連線到總部資料庫主機")
            WriteLog(s & ":" & MaskPwd(psCntStr))
            frmMsg.ShowMsg(s, "", False)

            Return False
        End If

        Dim s1 As String, rs As FitsRS
        s1 = "select adocntstr from id_apsys where apid = 'BK' "
        rs = _cnt.Execute(s1)
        If rs.EOF Then
            _storeCntStr = ""
        Else
            _storeCntStr = rs(0)
        End If

        ' Only a nonempty template gets the password clause, which keeps the empty value that the
        ' store methods test for.
        If _storeCntStr <> "" Then
            _storeCntStr = _storeCntStr & "PWD=<password>;"
        End If

        Return True
    End Function

    Public Shared Function GetStoreCntStr(psStoreID As String) As String
        If _storeCntStr = "" OrElse psStoreID = "" OrElse _cnt Is Nothing Then Return Nothing

        Dim s1 As String, sDBName As String, rs As FitsRS
        s1 = "select compno from store where storeid = " & QuotStr(psStoreID)
        rs = _cnt.Execute(s1)
        If rs.EOF Then Return Nothing
        sDBName = rs(0)

        ' Returns the filled-in string without opening a connection, unlike GetStoreByID.
        s1 = _storeCntStr.Replace("[DBNAME]", sDBName)

        Return s1
    End Function

    Public Shared Function GetStoreByID(psStoreID As String) As FitsConnection
        If _storeCntStr = "" OrElse psStoreID = "" OrElse _cnt Is Nothing Then Return Nothing

        Dim s1 As String, sDBName As String, rs As FitsRS
        s1 = "select compno from store where storeid = " & QuotStr(psStoreID)
        rs = _cnt.Execute(s1)
        If rs.EOF Then Return Nothing
        sDBName = rs(0)

        Return GetStore(sDBName)
    End Function

    Public Shared Function GetStore(psDBName As String, Optional psHostIP As String = "", Optional psHostIP2 As String = "") As FitsConnection
        If _storeCntStr = "" OrElse psDBName = "" Then Return Nothing

        Dim s As String = _storeCntStr.Replace("[DBNAME]", psDBName)
        ' Substitution happens only when both addresses are given, and it replaces every
        ' occurrence of the first text in the whole string, not just the server part.
        If psHostIP <> "" AndAlso psHostIP2 <> "" Then
            s = Replace(s, psHostIP, psHostIP2)
        End If

        Dim stor As FitsConnection
        stor = New FitsConnection(s)
        ' A failed store connection is logged with the password masked and returns Nothing,
        ' without a message box.
        If stor.Open() = False Then
            WriteLog(_T("無法連線到分店資料庫:") & MaskPwd(s), gLOGFile)
            Return Nothing
        End If

        Return stor
    End Function
End Class
