''' <summary>
''' Runs model-specific checks on a model of the given type and returns the resulting errors.
''' </summary>
Public Interface IDtoCustomValidation(Of TModel)

    Function CustomValidation(Model As TModel) As List(Of DataValidationError)

End Interface
