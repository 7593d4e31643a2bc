''' <summary>The headquarters connection under the name goFC.</summary>
Public Module FitsDB
    ''' <summary>Read through each time, so it follows a change of headquarters.</summary>
    Public ReadOnly Property goFC As FitsConnection
        Get
            Return BHQ.cnt
        End Get
    End Property
End Module
