''' <summary>
''' Shared read-only properties report the startup folder, assembly name, version and title, then
''' reuse them for the executable's write time and a duplicate-process check.
''' </summary>
Class App
    Public Shared ReadOnly Property Path() As String
        Get
            Return Application.StartupPath
        End Get
    End Property
    Public Shared ReadOnly Property EXEName() As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property
    Public Shared ReadOnly Property Version() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property
    Public Shared ReadOnly Property Title() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property
    Public Shared ReadOnly Property UpdateDate() As String
        Get
            ' Assumes the executable sits in the startup folder, named after the assembly with an
            ' .exe suffix.
            Dim strPath As String = Path & "\" & EXEName & ".exe"
            Dim fi As New IO.FileInfo(strPath)
            Return Format(fi.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property
    Public Shared ReadOnly Property PrevInstance() As Boolean
        Get
            Dim pp() As Process = Process.GetProcessesByName(EXEName)
            ' This process counts itself, so more than one match means another same-named process
            ' runs.
            If pp.Length > 1 Then Return True
            Return False
        End Get
    End Property
End Class
