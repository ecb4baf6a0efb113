Imports System.Runtime.Serialization

<DataContract(Name:="DataValidationErrorTypeEnum")>
Public Enum DataValidationErrorTypeEnum
    ''' <summary>
    ''' Warning is 0, so a default-initialized value reads as a warning.
    ''' </summary>
    Warning = 0
    [Error] = 1
End Enum
