''' <summary>
''' Holds the preferred language as a long number.
''' </summary>
Public Interface ILanguagePreference


    Property Language() As Long
End Interface
