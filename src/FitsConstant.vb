''' <summary>
''' Shared enumerations for database kind, a record's edit state, form mode and the coarse column
''' type that IRecordSetBase reports.
''' </summary>
Public Enum DBType
    Unknow = 0
    MSSQL = 1
    Access = 2
    Postgres = 3
    SQLite = 4
    Oracle = 5
End Enum
Public Enum RecordStatus
    AddNew = 1
    Update = 2
    Original = 0
    Delete = 3
    Empty = -1
End Enum
Public Enum FormMode
    AddNew = 0
    Update = 1
    Delete = 2
    Browse = 3
    Print = 4
    Init = 5
End Enum
Public Enum FitsDataType
    Text = 0
    Numeric = 1
    DateTime = 2
    Unknown = 3
End Enum
