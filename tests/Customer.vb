''' <summary>
''' What a caller of the library supplies: a data class and its validator.
''' </summary>
<DataContract>
Public Class Customer
    Inherits DataValidationBase(Of Customer)

    Private _name As String
    Private _city As String

    <DataMember(IsRequired:=True)>
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            ' Changing is raised before the field is stored and changed after, once per set even
            ' when the value is the same; in the tests ChangedFields lists each such name only
            ' once.
            OnPropertyChanging(NameOf(Name))
            _name = value
            OnPropertyChanged(NameOf(Name))
        End Set
    End Property

    <DataMember(IsRequired:=True)>
    Public Property City As String
        Get
            Return _city
        End Get
        Set(value As String)
            OnPropertyChanging(NameOf(City))
            _city = value
            OnPropertyChanged(NameOf(City))
        End Set
    End Property

    ''' <summary>
    ''' Email, Birthday and Subscribed are plain auto properties: they raise no change events here
    ''' and are required only when a caller adds them to AdditionalRequiredFields.
    ''' </summary>
    <DataMember>
    Public Property Email As String

    <DataMember>
    Public Property Birthday As Date?

    <DataMember>
    Public Property Subscribed As Boolean?
End Class

''' <summary>
''' A validator with no CustomValidation method.
''' </summary>
Public Class EmailValidator
    Implements IDtoValidator

    Public Function ValidateProperty(propertyName As String, value As Object) As String Implements IDtoValidator.ValidateProperty
        ' A Nothing email passes, which leaves absence to the required check; "ann" yields
        ' EMAIL_INVALID, and any text containing @ passes.
        If propertyName = "Email" AndAlso value IsNot Nothing AndAlso Not CStr(value).Contains("@") Then Return "EMAIL_INVALID"
        Return Nothing
    End Function
End Class

''' <summary>
''' Inherits ValidateProperty from EmailValidator, so one instance serves both the property check
''' and the whole-object check.
''' </summary>
Public Class CustomerValidator
    Inherits EmailValidator
    Implements IDtoCustomValidation(Of Customer)

    Public Function CustomValidation(Model As Customer) As List(Of DataValidationError) Implements IDtoCustomValidation(Of Customer).CustomValidation
        Dim errors As New List(Of DataValidationError)
        ' Throws when City is Nothing, as a careless validator would.
        If Model.City.Trim() = "Nowhere" Then
            errors.Add(New DataValidationError With {.PropertyName = "Address", .Description = "CITY_UNKNOWN", .ErrorType = DataValidationErrorTypeEnum.Error})
        End If
        Return errors
    End Function
End Class
