''' <summary>
''' Operation outcome status with explicit values, running from success through warning.
''' </summary>
Public Enum StatusType
    Success = 0
    Failed = 1
    [Error] = 2
    Warning = 3
End Enum
