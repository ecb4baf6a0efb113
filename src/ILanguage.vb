''' <summary>
''' Describes a language by a long key, a name and an optional last-update time.
''' </summary>
Public Interface ILanguage


    Property PK_Language As Long
    Property LanguageName() As String
    Property LanguageLastUpdated As DateTime?

End Interface
