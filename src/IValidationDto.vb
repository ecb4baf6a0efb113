Imports System.Collections.Generic
Public Interface IValidationDto

    ''' <summary>
    ''' Returns a ValidationResult carrying a status and reasons, not just a Boolean.
    ''' </summary>
    Function IsDtoValid() As ValidationResult

    Property AdditionalRequiredFields() As List(Of String)
    ''' <summary>
    ''' Collection of the invalid fields.
    ''' </summary>
    ''' <returns>Collection of strings with field names.</returns>
    Property DataErrors() As List(Of DataValidationError)
    ''' <summary>
    ''' Warnings share the DataValidationError type.
    ''' </summary>
    Property DataWarnings() As List(Of DataValidationError)
    Property ExcludeRequiredFields() As List(Of String)
    Function PropertyHasError(propertyName As String) As Boolean
End Interface
