''' <summary>
''' Groups a language preference, a list of translation rows and a language descriptor.
''' </summary>
Public Interface ILanguageEntity
    Property LanguagePreference As ILanguagePreference
    Property Values As List(Of UITranslationView)
    Property LanguageDto As ILanguage
End Interface
