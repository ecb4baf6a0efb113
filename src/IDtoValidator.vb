''' <summary>
''' Checks one named property's value and reports the outcome as a string.
''' </summary>
Public Interface IDtoValidator
    Function ValidateProperty(ByVal propertyName As String, ByVal value As Object) As String
End Interface
