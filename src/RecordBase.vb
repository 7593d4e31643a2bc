''' <summary>
''' Holds one database row as strings keyed by lower-cased field name, plus an edit state that
''' decides how the row is saved. Loading from a recordset normalizes dates and numbers and marks
''' the row Original. Writing through Item marks it AddNew or Update, depending on whether rno is
''' nonzero. Save then routes to the subclass's AddNew or Update, or to FitsConnection.DelByRNo for
''' a pending delete. LoadFG shows a list of records in a grid.
''' </summary>
Public MustInherit Class RecordBase
    Protected mDict As New Dictionary(Of String, String)
    ''' <summary>
    ''' Save's delete path and Delete both need this; when it is empty, neither deletes.
    ''' </summary>
    Protected mTableName As String = ""
    Public Overloads MustOverride Function AddNew(ByRef pCnt As FitsConnection) As Boolean
    Public Overloads MustOverride Function Update(ByVal pCnt As FitsConnection) As Boolean
    Public Overloads MustOverride Function AddNew(ByRef pCnt As ADODB.Connection) As Boolean
    Public Overloads MustOverride Function Update(ByVal pCnt As ADODB.Connection) As Boolean

    Sub New()
        mStatus = RecordStatus.Empty
    End Sub
    Sub New(ByRef pRS As ADODB.Recordset)
        ' At end of file nothing is loaded, and mStatus keeps its zero value, Original.
        If pRS.EOF Then Exit Sub

        For I As Integer = 0 To pRS.Fields.Count - 1
            Dim fs_FieldName As String = pRS.Fields(I).Name.ToLower
            Dim fs_Value As String = pRS.Fields(I).Value & ""
            Dim fe_Type As ADODB.DataTypeEnum = pRS.Fields(I).Type
            Select Case fe_Type
                Case ADODB.DataTypeEnum.adFileTime, ADODB.DataTypeEnum.adDate, ADODB.DataTypeEnum.adDBTimeStamp
                    fs_Value = FormatDate(fs_Value)
                Case ADODB.DataTypeEnum.adInteger, ADODB.DataTypeEnum.adCurrency, ADODB.DataTypeEnum.adDecimal, ADODB.DataTypeEnum.adNumeric
                    ' Numbers are normalized through Val, so "12.50" becomes "12.5", and a null
                    ' numeric field becomes "0".
                    Dim fi_Val As Double = Val(fs_Value)
                    fs_Value = fi_Val
            End Select
            ' Two fields whose names differ only in case make Add throw.
            mDict.Add(fs_FieldName, fs_Value)
        Next
        mStatus = RecordStatus.Original
    End Sub
    Shared Sub LoadFG(ByRef pGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal pList As List(Of RecordBase))
        ' Keeps the fixed header rows and drops the rest; each record adds one row, filled using
        ' each column's Name as the field key, so unmatched columns get empty text.
        pGrid.Rows = pGrid.FixedRows
        For I As Integer = 0 To pList.Count - 1
            Dim loRec As RecordBase = pList(I)
            pGrid.AddItem("")
            For J As Integer = 0 To pGrid.Cols - 1
                Dim fs_FieldName As String = pGrid.ColumnCollection(J).Name
                Dim fs_Value As String = loRec.Item(fs_FieldName)
                pGrid.Item(pGrid.Rows - 1, J) = fs_Value
            Next
        Next
    End Sub
    Private mStatus As RecordStatus
    Property RecStatus() As RecordStatus
        Get
            Return mStatus
        End Get
        Set(ByVal value As RecordStatus)
            ' A record without a rno has never been saved, so deleting it just empties it and
            ' updating it means inserting.
            If value = RecordStatus.Delete AndAlso RNo = 0 Then
                mStatus = RecordStatus.Empty
            ElseIf RNo = 0 AndAlso value = RecordStatus.Update Then
                mStatus = RecordStatus.AddNew
            Else
                mStatus = value
            End If
        End Set
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Return mDict.Count
        End Get
    End Property

    Default Public Property Item(ByVal psKey As String) As String
        Get
            Dim fs_Key As String = psKey.ToLower
            If Not mDict.ContainsKey(fs_Key) Then Return ""
            Return mDict.Item(fs_Key)
        End Get
        Set(ByVal Value As String)
            Dim fs_Key As String = psKey.ToLower
            If Not mDict.ContainsKey(fs_Key) Then
                mDict.Add(fs_Key, Value)
            Else
                mDict.Item(fs_Key) = Value
            End If
            ' Every assignment marks the record dirty, even with an unchanged value or a pending
            ' Delete; the key is stored first, so assigning rno itself can give Update.
            If RNo = 0 Then
                mStatus = RecordStatus.AddNew
            Else
                mStatus = RecordStatus.Update
            End If
        End Set
    End Property
    Public ReadOnly Property RNo() As Long
        Get
            ' A missing or non-numeric rno gives 0, which the class reads as not yet in the
            ' database.
            If Not mDict.ContainsKey("rno") Then Return 0
            Return Val(mDict.Item("rno"))
        End Get
    End Property
    Public Property Remark() As String
        Get
            Return Item("Remark")
        End Get
        Set(ByVal Value As String)
            Item("Remark") = Value
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return Item("UserID")
        End Get
        Set(ByVal Value As String)
            Item("UserID") = Value
        End Set
    End Property
    Public ReadOnly Property FileDate() As String
        Get
            Return Item("FileDate")
        End Get
    End Property
    Public ReadOnly Property UpdDate() As String
        Get
            Return Item("UpdDate")
        End Get
    End Property
    Function Save(ByRef pCnt As FitsConnection) As Boolean
        If RecStatus = RecordStatus.Empty Then Return True
        If RecStatus = RecordStatus.Delete Then
            If mTableName = "" Then Return False
            Return pCnt.DelByRNo(mTableName, RNo)
        End If
        '-------------
        If RNo = 0 Then
            Return AddNew(pCnt)
        End If
        If RecStatus = RecordStatus.AddNew Then
            Return AddNew(pCnt)
        End If
        Return Update(pCnt)
    End Function
    Public Function Delete(ByVal pCnt As FitsConnection) As Boolean
        Dim fi_RNo As Long = RNo
        ' A record that cannot be deleted returns True, as if already gone; the status is left
        ' unchanged either way.
        If CanDelete = False Then Return True

        Dim fs_SQL As String = "delete from " & mTableName & " where rno =  " & fi_RNo
        Dim fi_Affect As Integer = 0
        Try
            pCnt.Execute(fs_SQL, fi_Affect)
            ' Success needs at least one affected row; SQL errors are logged with the statement
            ' and reported as False.
            If fi_Affect > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteErr(ex, "", fs_SQL)
            Return False
        End Try
    End Function
    Public ReadOnly Property CanDelete() As Boolean
        Get
            If RNo > 0 AndAlso mTableName <> "" Then Return True
            Return False
        End Get
    End Property
    Private Function FormatDate(ByVal psDate As String) As String
        ' Empty or unparseable text becomes empty; after trimming, more than 10 characters keeps
        ' the time (yyyy-MM-dd HH:mm:ss), otherwise only yyyy-MM-dd, so a long date-only text
        ' gains 00:00:00.
        If psDate = "" Then Return ""
        If IsDate(psDate) = False Then Return ""
        psDate = psDate.Trim
        Dim fi_Len = psDate.Length
        Dim fd_Date As Date = CVDate(psDate)
        If fi_Len > 10 Then
            Return Format(fd_Date, "yyyy-MM-dd HH:mm:ss")
        End If
        Return Format(fd_Date, "yyyy-MM-dd")

    End Function
End Class
