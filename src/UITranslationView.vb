''' <summary>
''' Item type of ILanguageEntity.Values; the library reads none of its members.
''' </summary>
Public Class UITranslationView
End Class
