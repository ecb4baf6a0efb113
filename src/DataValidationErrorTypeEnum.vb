' Severity of a validation message, serialized by data contract as a warning or an error.
Imports System.Runtime.Serialization

<DataContract(Name:="DataValidationErrorTypeEnum")>
Public Enum DataValidationErrorTypeEnum
    <EnumMember> Warning = 0
    <EnumMember> [Error] = 1
End Enum
