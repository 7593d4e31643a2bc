''' <summary>
''' Runs one SQL statement, returning a result cursor and the affected-row count by reference.
''' </summary>
Public Interface IConnection
    Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As IRecordSetBase

End Interface
