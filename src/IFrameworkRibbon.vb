''' <summary>
''' Read-only ribbon descriptor made of a long key, a name and a numeric order.
''' </summary>
Public Interface IFrameworkRibbon
    ReadOnly Property PK_Ribbon As Long
    ReadOnly Property RibbonName As String
    ReadOnly Property [Order] As Long
End Interface
