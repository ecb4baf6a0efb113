''' <summary>
''' Exposes a settable list of UI theme settings for an application.
''' </summary>
Public Interface IApplicationTheme


    Property Themes As List(Of UIThemeSetting)

End Interface
