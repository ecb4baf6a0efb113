''' <summary>
''' Shows validation and mail merge end to end: Order declares three required members, and
''' OrderValidator adds a per-property check and a whole-order check. Main attaches the validator
''' and validates an order that has no customer, an unknown city and an oversized quantity. It then
''' fixes all three and validates again, printing each status with its reasons. Finally it lists a
''' letter's «…» fields and fills them from the order.
''' </summary>
<DataContract>
Public Class Order
    Inherits DataValidationBase(Of Order)

    <DataMember(IsRequired:=True)>
    Public Property Customer As String
    <DataMember(IsRequired:=True)>
    Public Property City As String
    <DataMember(IsRequired:=True)>
    Public Property Quantity As Integer?
End Class

Public Class OrderValidator
    Implements IDtoValidator, IDtoCustomValidation(Of Order)

    Public Function ValidateProperty(propertyName As String, value As Object) As String Implements IDtoValidator.ValidateProperty
        ' Only a City equal to Atlantis yields a reason code; Nothing means the value passes.
        If propertyName = "City" AndAlso value = "Atlantis" Then Return "CITY_UNKNOWN"
        Return Nothing
    End Function

    Public Function CustomValidation(Model As Order) As List(Of DataValidationError) Implements IDtoCustomValidation(Of Order).CustomValidation
        Dim errors As New List(Of DataValidationError)
        ' A Nothing Quantity makes the comparison Nothing, which the If treats as False; 500 adds
        ' TOO_LARGE, 3 adds nothing.
        If Model.Quantity > 100 Then
            errors.Add(New DataValidationError With {.PropertyName = "Order", .Description = "TOO_LARGE", .ErrorType = DataValidationErrorTypeEnum.Error})
        End If
        Return errors
    End Function
End Class

Module Program
    Sub Main()
        Dim order As New Order With {.City = "Atlantis", .Quantity = 500}
        order.SetValidator(New OrderValidator())
        Print(order.IsDtoValid())
        order.Customer = "Ann Rossi"
        order.City = "Rome"
        order.Quantity = 3
        Print(order.IsDtoValid())

        Dim letter = "Dear «Customer», your order of «Quantity» items ships to «City»."
        Dim fields = DocumentUtilities.GetMergeFields(letter)
        Console.WriteLine("Merge fields: " & String.Join(", ", fields))
        Dim values As New Dictionary(Of String, Object) From {{"Customer", order.Customer}, {"Quantity", order.Quantity}, {"City", order.City}}
        Console.WriteLine(DocumentUtilities.MailMerge(letter, fields, values))
    End Sub

    Sub Print(result As ValidationResult)
        Console.WriteLine("Status: " & result.Status.ToString() & "; Reasons: " & String.Join(", ", result.Reasons))
    End Sub
End Module
