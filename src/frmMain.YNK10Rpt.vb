' Builds a per-item stock reconciliation table for a report. The constructor loads the tracked
' items once; callers then zero, accumulate and read the figures. Items come from menu types below
' 900, in type order, and only menu items whose remark carries an item code and a unit are kept.
' Each item is held both in a list, which fixes the output order, and in a dictionary keyed by
' item name, which every update method uses. The usual sequence is Clear, then the Set methods and
' SetProdRpt for each source row, then Count and GetLine to emit tab-separated rows.
Partial Public Class frmMain

    Private Class YNK10Rpt
        Private mList As List(Of Prod)
        ''' <summary>
        ''' Shares the Prod objects held in mList, so an update found through the item name also
        ''' shows up in the list row; only the first item with a given name is stored.
        ''' </summary>
        Private mDict As Dictionary(Of String, Prod)
        Private Class Prod
            Public Property TypeName As String = ""
            Public Property ItemCode As String = ""
            Public Property ItemName As String = ""
            Public Property Unit As String = "0"
            Public Property BBQty As Integer = 0
            Public Property Qty As Integer = 0
            Public Property InQty As Integer = 0
            Public Property OutQty As Integer = 0
            Public Property TQty As Integer = 0
            Public Property ODQty As Integer = 0
            Public Property GQty As Integer = 0
            Public Property SaleQty As Integer = 0
            Public Property OtherQty As Integer = 0
            Public Property PCQty As Integer = 0
            Public ReadOnly Property AdjustQty As Integer
                Get
                    ' Counted stock minus the expected balance. For example, BBQty 10, InQty 5,
                    ' OutQty 2, SaleQty 4 and PCQty 8 give 8 - (10 + 5 - 2 - 4) = 8 - 9 = -1, a
                    ' shortfall of one.
                    Return Me.PCQty - (Me.BBQty + Me.Qty + Me.InQty - Me.OutQty - Me.SaleQty - Me.ODQty - Me.TQty - Me.GQty - Me.OtherQty)
                End Get
            End Property
        End Class

        Public Sub New()
            mList = New List(Of Prod)
            mDict = New Dictionary(Of String, Prod)
            Dim rs, rs1 As FitsRS
            Dim sTypeNo, sTypeName As String
            Dim sParts() As String
            Dim p As Prod
            Dim sRemark As String

            cnt.SQL = "select typeno , typeName from menutype where typeno < 900 order by typeno "
            rs = cnt.Execute("", 0)
            Do Until rs.EOF
                sTypeName = rs("TypeName")
                sTypeNo = rs("TypeNo")

                cnt.SQL = "select ItemName , remark from menuitem " &
                                      " where remark <> '' " &
                                      "   and typeno = " & sTypeNo &
                                      " order by itemno "
                rs1 = cnt.Execute("", 0)
                Do Until rs1.EOF
                    sRemark = rs1("Remark") & ""
                    ' A remark such as "x/A01/box" yields item code A01 from the second part and
                    ' unit box from the third; remarks with fewer than three parts are skipped.
                    sParts = Split(sRemark, "/")
                    If sParts.Length >= 3 Then
                        p = New Prod
                        p.TypeName = sTypeName
                        p.ItemName = rs1("ItemName")
                        p.Unit = sParts(2)
                        p.ItemCode = sParts(1)
                        ' Items whose code part is empty are left out of the report entirely.
                        If p.ItemCode = "" Then GoTo skip
                        If mDict.ContainsKey(p.ItemName) = False Then
                            mList.Add(p)
                            mDict.Add(p.ItemName, p)
                            ' Clearing the type name after the first item is added means only the
                            ' first row of each type group carries its name.
                            sTypeName = ""
                        End If
                    End If
skip:
                    rs1.MoveNext()
                Loop
                rs1.Close()
                rs.MoveNext()
            Loop
            rs.Close()
        End Sub
        ''' <summary>
        ''' Resets every figure but keeps the item list, so the object can be reused for another run
        ''' without querying the database again.
        ''' </summary>
        Public Sub Clear()
            For Each p As Prod In mList
                p.BBQty = 0
                p.PCQty = 0
                p.Qty = 0
                p.InQty = 0
                p.OutQty = 0
                p.ODQty = 0
                p.TQty = 0
                p.GQty = 0
                p.SaleQty = 0
                p.OtherQty = 0
            Next
        End Sub
        ''' <summary>
        ''' Adds to the value rather than replacing it, so repeated calls for one item sum up, and
        ''' names not loaded by the constructor are ignored; SetPCQty works the same way.
        ''' </summary>
        Public Sub SetBBQty(ByVal psItemName As String, ByVal piQty As Integer)
            Dim p As Prod
            If mDict.ContainsKey(psItemName) Then
                p = mDict(psItemName)
                p.BBQty += piQty
            End If
        End Sub
        Public Sub SetPCQty(ByVal psItemName As String, ByVal piQty As Integer)
            Dim p As Prod
            If mDict.ContainsKey(psItemName) Then
                p = mDict(psItemName)
                p.PCQty += piQty
            End If
        End Sub
        Public Sub SetProdRpt(ByRef rs As FitsRS)
            Dim p As Prod
            Dim ItemName As String = rs("ItemName")
            If mDict.ContainsKey(ItemName) Then
                p = mDict(ItemName)
                ' Each field goes through ValFS and is added to the running totals of the matching
                ' item; rows for item names not in the dictionary are dropped.
                p.Qty += ValFS(rs("Qty"))
                p.InQty += ValFS(rs("InQty"))
                p.OutQty += ValFS(rs("OutQty"))
                p.TQty += ValFS(rs("TQty"))
                p.GQty += ValFS(rs("GQty"))
                p.ODQty += ValFS(rs("ODQty"))
                p.SaleQty += ValFS(rs("SaleQty"))
            End If
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function GetLine(ByVal piIndex As Integer) As String
            Dim r As String
            ' An index past the end gives an empty string rather than an error.
            If piIndex > mList.Count - 1 Then Return ""
            r = mList(piIndex).TypeName
            r = r & vbTab & mList(piIndex).ItemCode
            r = r & vbTab & mList(piIndex).ItemName
            r = r & vbTab & mList(piIndex).Unit
            ' In the output, the counted quantity comes before the opening balance and the derived
            ' adjustment comes last.
            r = r & vbTab & mList(piIndex).PCQty
            r = r & vbTab & mList(piIndex).BBQty
            r = r & vbTab & mList(piIndex).Qty
            r = r & vbTab & mList(piIndex).InQty
            r = r & vbTab & mList(piIndex).OutQty
            r = r & vbTab & mList(piIndex).SaleQty
            r = r & vbTab & mList(piIndex).ODQty
            r = r & vbTab & mList(piIndex).TQty
            r = r & vbTab & mList(piIndex).GQty
            r = r & vbTab & mList(piIndex).OtherQty
            r = r & vbTab & mList(piIndex).AdjustQty
            Return r
        End Function
    End Class
End Class
