' Validation outcome carrying a status and a list of reason strings, serialized as a data contract
' named ValidationResult.
Imports System.Collections.Generic
Imports System.Runtime.Serialization

<DataContract([Name]:="ValidationResult")>
Public Class ValidationResult
    ''' <summary>
    ''' Reasons starts empty rather than null, and an unset Status is Success, the zero value.
    ''' </summary>
    Public Sub New()
        Me.Reasons = New List(Of String)()
    End Sub

    <DataMember([Name]:="Reasons")>
    Public Property Reasons() As List(Of String)
    <DataMember([Name]:="Status")>
    Public Property Status() As StatusType

    Public Sub metodo()
    End Sub
End Class
