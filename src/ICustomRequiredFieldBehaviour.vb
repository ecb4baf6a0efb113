''' <summary>
''' Holds an untyped, settable object under a custom required-field class property.
''' </summary>
Public Interface ICustomRequiredFieldBehaviour
    Property CustomRequiredFieldClass() As Object
End Interface
