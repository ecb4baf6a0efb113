''' <summary>
''' Item type of IApplicationTheme.Themes; the library reads none of its members.
''' </summary>
Public Class UIThemeSetting
End Class
