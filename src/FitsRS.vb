''' <summary>
''' A query result read whole into memory (see ADODB.Recordset). Every value comes back as text:
''' NULL reads "0" in a number column and "" elsewhere, dates read yyyy/MM/dd (plus HH:mm:ss when
''' the time is not midnight), and a name the result lacks reads "".
''' </summary>
Public Class FitsRS
    Private mRS As ADODB.Recordset

    Sub New(ByVal pRS As ADODB.Recordset)
        mRS = pRS
    End Sub

    Default ReadOnly Property Item(ByVal Index As Integer) As String
        Get
            Return AsText(mRS.Fields(Index))
        End Get
    End Property
    ''' <summary>Names ignore case: PostgreSQL returns them lower case.</summary>
    Default ReadOnly Property Item(ByVal FieldName As String) As String
        Get
            Return AsText(mRS.Fields(FieldName))
        End Get
    End Property

    Private Function AsText(ByVal pField As ADODB.Field) As String
        If pField Is Nothing Then Return ""
        Dim v As Object = pField.Value
        If IsDBNull(v) Then
            ' Sums over no rows are NULL, and several reports put them straight into numbers.
            If pField.Type = ADODB.DataTypeEnum.adInteger OrElse pField.Type = ADODB.DataTypeEnum.adNumeric Then Return "0"
            Return ""
        End If
        If TypeOf v Is Date Then
            If CDate(v).TimeOfDay.Ticks = 0 Then Return Format(v, "yyyy/MM/dd")
            Return Format(v, "yyyy/MM/dd HH:mm:ss")
        End If
        Return CStr(v)
    End Function

    ReadOnly Property EOF() As Boolean
        Get
            Return mRS.EOF
        End Get
    End Property

    Function MoveNext() As Boolean
        mRS.MoveNext()
        Return Not mRS.EOF
    End Function

    Sub Close()
        mRS.Close()
    End Sub

    ReadOnly Property ADORecordset() As ADODB.Recordset
        Get
            Return mRS
        End Get
    End Property
End Class
