''' <summary>
''' One error or warning entry of a data object, kept per property name.
''' </summary>
Public Class DataValidationError
    Public Property PropertyName As String
    Public Property Description As String
    Public Property ErrorType As DataValidationErrorTypeEnum
End Class
