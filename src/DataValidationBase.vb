' Base class for data objects that validate themselves: it keeps per-property errors and warnings,
' exposes them through INotifyDataErrorInfo and raises ErrorsChanged on each change. IsDtoValid
' drives a validation pass. When a validator exists, it clears old entries and asks the validator
' for custom errors. It then runs Validate, which checks required fields and calls the validator's
' ValidateProperty for every public property, and merges the custom errors last. The IDtoValidator
' is resolved by reflection, either by naming convention or as given to SetValidator, and is
' created lazily. Required fields come from attribute arguments on TModel plus
' AdditionalRequiredFields, minus ExcludeRequiredFields, and changed property names are tracked
' for change notifications.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports Newtonsoft.Json
<DataContract(Name:="DataValidationBase")>
Public MustInherit Class DataValidationBase(Of TModel)
    Implements INotifyDataErrorInfo, IValidationDto, INotifyPropertyChanging, INotifyPropertyChanged, IDisposable

    ''' <summary>
    ''' Lazily filled from TModel attributes by RequiredFields; Validate removes excluded names from
    ''' this list in place, so an exclusion lasts for the life of the instance even if
    ''' ExcludeRequiredFields is later cleared.
    ''' </summary>
    Private _RequiredFields As List(Of String) = Nothing

    Public Sub New()
        ChangedFields = New List(Of String)
    End Sub

    Private _properties As PropertyInfo()

    <XmlIgnore()>
    <IgnoreDataMember>
    <JsonIgnore>
    Private ReadOnly Property Properties As PropertyInfo()
        Get
            If _properties Is Nothing Then
                ' Reflects over the runtime type, not TModel, so the derived class's properties
                ' and this base's public members are both included; the array is cached for the
                ' instance's lifetime.
                _properties = [GetType]().GetProperties
            End If
            Return _properties
        End Get
    End Property

    ''' <summary>
    ''' Holds both errors and warnings, told apart by ErrorType; AddWarning also copies each warning
    ''' into _dataWarnings.
    ''' </summary>
    Private _DataErrors As List(Of DataValidationError)

    <XmlIgnore()>
    <IgnoreDataMember>
    <JsonIgnore>
    Public Property DataErrors As List(Of DataValidationError) Implements IValidationDto.DataErrors
        Get
            If _DataErrors Is Nothing Then
                _DataErrors = New List(Of DataValidationError)
            End If
            Return _DataErrors
        End Get
        Set(value As List(Of DataValidationError))
            _DataErrors = value
        End Set
    End Property

    Private _dataWarnings As List(Of DataValidationError)

    <XmlIgnore()>
    <IgnoreDataMember>
    <JsonIgnore>
    Public Property DataWarnings() As List(Of DataValidationError) Implements IValidationDto.DataWarnings
        Get
            If _dataWarnings Is Nothing Then
                _dataWarnings = New List(Of DataValidationError)
            End If
            Return _dataWarnings
        End Get
        Set(value As List(Of DataValidationError))
            _dataWarnings = value
        End Set
    End Property

    ''' <summary>
    ''' Raised for both errors and warnings, carrying the affected property name.
    ''' </summary>
    Public Event ErrorsChanged As EventHandler(Of DataErrorsChangedEventArgs) Implements INotifyDataErrorInfo.ErrorsChanged

    Private _DataValidator As IDtoValidator

    <XmlIgnore()>
    <IgnoreDataMember>
    <JsonIgnore>
    Public ReadOnly Property DataValidator As IDtoValidator
        Get
            ' The instance is created on first access when a validator type resolves; with no
            ' resolvable type this returns Nothing and each later access retries the lookup.
            If _DataValidator Is Nothing Then
                If ValidatorType Is Nothing Then
                    Return Nothing
                End If
                InstanceValidator()
            End If
            Return _DataValidator
        End Get
    End Property

    Public Function GetErrors(prop As String) As System.Collections.IEnumerable Implements INotifyDataErrorInfo.GetErrors
        ' ToList copies the matches, so the removal below only trims what is returned and
        ' DataErrors keeps its IS_REQUIRED entry.
        Dim returned As List(Of DataValidationError) = DataErrors.Where(Function(x) x.PropertyName = prop).ToList
        ' With two or more messages the generic IS_REQUIRED is hidden in favour of the others:
        ' entries IS_REQUIRED and a validator message return only the validator message, while a
        ' lone IS_REQUIRED is returned as is. Only the first IS_REQUIRED match is dropped.
        If returned.Count > 1 Then
            Dim isRequiredEntry As DataValidationError = returned.FirstOrDefault(Function(y) y.Description = "IS_REQUIRED")
            If isRequiredEntry IsNot Nothing Then
                returned.Remove(isRequiredEntry)
            End If
        End If
        Return returned
    End Function


    Public ReadOnly Property HasErrors As Boolean Implements INotifyDataErrorInfo.HasErrors
        Get
            If DataErrors Is Nothing Then
                DataErrors = New List(Of DataValidationError)
            End If
            ' Counts warnings too, since they live in DataErrors; HasOnlyErrors looks at Error
            ' entries alone.
            Return DataErrors.Count > 0
        End Get
    End Property

    Public Function HasError(nPropertyName As String) As Boolean
        If String.IsNullOrEmpty(nPropertyName) Then
            Return False
        End If
        ' Only Error entries count; a warning on the same name does not.
        Return DataErrors.Where(Function(x) x.PropertyName = nPropertyName AndAlso x.ErrorType = DataValidationErrorTypeEnum.Error).Count > 0
    End Function

    Public Function HasWarning(nPropertyName As String) As Boolean
        If String.IsNullOrEmpty(nPropertyName) Then
            Return False
        End If
        ' Warnings are read from DataErrors, where AddWarning also stores them.
        Return DataErrors.Where(Function(x) x.PropertyName = nPropertyName AndAlso x.ErrorType = DataValidationErrorTypeEnum.Warning).Count > 0
    End Function


    <XmlIgnore()>
    <IgnoreDataMember>
    <JsonIgnore>
    Public ReadOnly Property HasOnlyErrors As Boolean
        Get
            If DataErrors Is Nothing Then
                DataErrors = New List(Of DataValidationError)
            End If
            ' True as soon as any Error entry exists, whatever warnings are present; IsDtoValid
            ' uses this to decide failure.
            Return DataErrors.Where(Function(x) x.ErrorType = DataValidationErrorTypeEnum.Error).Count > 0
        End Get
    End Property


    Public Sub AddError(propertyName As String, [error] As String)
        ' Entries are appended without a duplicate check, so the same message can appear twice
        ' unless the caller clears the property first, as ValidateProperty does.
        DataErrors.Add(New DataValidationError() With {.PropertyName = propertyName, .Description = [error], .ErrorType = DataValidationErrorTypeEnum.Error})
        RaiseErrorsChanged(propertyName)
    End Sub

    Public Sub RaiseErrorsChanged(propertyName As String)
        RaiseEvent ErrorsChanged(Me, New DataErrorsChangedEventArgs(propertyName))
    End Sub


    Public Sub RemoveError(propertyName As String)
        ' The guard looks at entries of any type but only Error entries are removed, so a property
        ' with only warnings still raises ErrorsChanged while its warnings stay.
        If DataErrors.Where(Function(x) x.PropertyName = propertyName).Count > 0 Then
            DataErrors.RemoveAll(Function(x) x.PropertyName = propertyName And x.ErrorType = DataValidationErrorTypeEnum.Error)
            RaiseErrorsChanged(propertyName)
        End If
    End Sub


    Public Sub RemoveAllErrors()
        ' Visits every public property of the runtime type, then any extra names used by
        ' CustomErrors, which need not match a real property.
        For Each prop As PropertyInfo In Properties
            RemoveError(prop.Name)
            RemoveWarning(prop.Name)
        Next
        If CustomErrors IsNot Nothing Then
            For Each group In CustomErrors.GroupBy(Of String)(Function(x) x.PropertyName)
                RemoveError(group.Key)
                RemoveWarning(group.Key)
            Next
        End If

    End Sub
#Region "Warnings"

    Public Sub AddWarning(propertyName As String, Warning As String)
        ' Adding a warning after an error has no effect, while an error added later sits alongside
        ' the existing warning.
        If HasError(propertyName) = False Then
            DataErrors.Add(New DataValidationError() With {.PropertyName = propertyName, .Description = Warning, .ErrorType = DataValidationErrorTypeEnum.Warning})
            ' A second, separate entry goes to DataWarnings so warnings can be read without the
            ' errors.
            DataWarnings.Add(New DataValidationError() With {.PropertyName = propertyName, .Description = Warning, .ErrorType = DataValidationErrorTypeEnum.Warning})
            RaiseWarningChanged(propertyName)
        End If
    End Sub

    Public Sub RaiseWarningChanged(propertyName As String)
        RaiseEvent ErrorsChanged(Me, New DataErrorsChangedEventArgs(propertyName))
    End Sub

    Public Sub RemoveWarning(propertyName As String)
        ' Each list is cleaned on its own, so ErrorsChanged can fire twice for one call.
        If DataErrors.Where(Function(x) x.PropertyName = propertyName).Count > 0 Then
            DataErrors.RemoveAll(Function(x) x.PropertyName = propertyName And x.ErrorType = DataValidationErrorTypeEnum.Warning)
            RaiseWarningChanged(propertyName)
        End If

        If DataWarnings.Where(Function(x) x.PropertyName = propertyName).Count > 0 Then
            DataWarnings.RemoveAll(Function(x) x.PropertyName = propertyName And x.ErrorType = DataValidationErrorTypeEnum.Warning)
            RaiseWarningChanged(propertyName)
        End If

    End Sub


    Public Sub RemoveAllWarnings()
        ' Unlike RemoveAllErrors, names that appear only in CustomErrors are not visited.
        For Each prop As PropertyInfo In Properties
            RemoveWarning(prop.Name)
        Next
    End Sub

#End Region

    <XmlIgnore()>
    <IgnoreDataMember>
    <JsonIgnore>
    Private ReadOnly Property ValidatorType As Type
        Get
            ' A failed lookup leaves the field Nothing, so resolution runs again on the next
            ' access.
            If _validatorType Is Nothing Then
                _validatorType = GetValidatorType()
            End If
            Return _validatorType
        End Get
    End Property
    Private _validatorType As Type

    Private _fullNameClassValidator As String
    Private _assemblyValidator As String
    Private _classNameValidator As String

    Protected Overridable Function GetValidatorType() As Type
        Dim ty As Type = Nothing
        ' The stored name is assembly plus class name, so this branch needs the validator's full
        ' name to start with the assembly name: assembly Shop.Rules and class OrderValidator look
        ' for Shop.Rules.OrderValidator inside Shop.Rules. Any load or lookup exception gives
        ' Nothing.
        If Not String.IsNullOrEmpty(_fullNameClassValidator) Then
            Try
                Dim validatorAssembly = Assembly.Load(_assemblyValidator)
                ty = validatorAssembly.GetType(_fullNameClassValidator)
            Catch ex As Exception
                Return Nothing
            End Try
        Else
            Try
                ' Convention lookup: a type MyApp.Order looks for MyApp.OrderValidator. Without an
                ' assembly qualifier Type.GetType searches only the assembly containing this class
                ' and the core library, and returns Nothing when the name is not found.
                Dim ValidatorName As String = [GetType]().FullName & "Validator"
                ty = Type.GetType(ValidatorName)
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        Return ty
    End Function


    ''' <summary>
    ''' Usare questo Metodo se il validator ha una NameSpace diversa dal DTO,
    ''' in caso di Usare questa , Ricorda di inizializzare tutti i campi required dell'Oggetto
    ''' </summary>
    ''' <param name="assembly">Nome dell'assembly dentro cui si trova il validator, se è nella stessa dll del tipo da validare basta passare una stringa vuota</param>
    ''' <param name="classname">nome della classe che implementa la logica di validazione dto</param>
    Public Sub SetValidator(assembly As String, classname As String)
        ' If either part is empty only the stored name is cleared; the cached type and any
        ' existing instance are kept.
        If String.IsNullOrEmpty(assembly) Or String.IsNullOrEmpty(classname) Then
            _fullNameClassValidator = Nothing
        Else
            _fullNameClassValidator = assembly & "." & classname
            _assemblyValidator = assembly
            _classNameValidator = classname
            ' Resetting the cached type makes ValidatorType resolve the new name before the
            ' instance is created right away; if the type is not found the previous instance
            ' stays.
            _validatorType = Nothing
            Me.InstanceValidator()
        End If
    End Sub


    ''' <summary>
    ''' usare il metodo SetValidator se e solo se il validator è presente nella stessa namespace del dto
    ''' In caso di Usare questa , Ricorda di inizializzare tutti i campi required dell'oggetto
    ''' </summary>
    ''' <param name="validatorType">ValidatorType della Classe che implementa la logica di validazione per il tipo da validare</param>
    Public Sub SetValidator(validatorType As Type)
        ' Passing Nothing makes ValidatorType fall back to GetValidatorType on its next read.
        _validatorType = validatorType
        InstanceValidator()
    End Sub

    Public Sub SetValidator(ByVal nInstance As IDtoValidator)
        ' The given instance is used directly; ValidatorType is neither consulted nor changed.
        _DataValidator = nInstance
    End Sub
    Public Sub RemoveValidator()
        ' DataValidator recreates an instance from ValidatorType on its next access when that type
        ' resolves, so the object stays without a validator only if no type can be found.
        _DataValidator = Nothing
    End Sub
    Public Overridable Function GetValidator() As IDtoValidator
        ' Reads the field, not DataValidator, so no lazy creation happens here; for a type Order
        ' the message is "OrderValidator Not Found".
        If _DataValidator Is Nothing Then
            Throw New Exception(Me.GetType().Name & "Validator Not Found")
        End If
        Return _DataValidator
    End Function

    Private Sub InstanceValidator()
        If ValidatorType IsNot Nothing Then
            ' Activator.CreateInstance needs a public parameterless constructor, and the cast
            ' throws if the type does not implement IDtoValidator.
            _DataValidator = CType(Activator.CreateInstance(Me.ValidatorType), IDtoValidator)
        End If
    End Sub
    ''' <summary>
    ''' Replaced on each IsDtoValid run that has a validator, then appended to DataErrors after
    ''' Validate.
    ''' </summary>
    Public Property CustomErrors As List(Of DataValidationError)
    Public Overridable Function IsDtoValid() As ValidationResult Implements IValidationDto.IsDtoValid
        Dim ValidationRes As New ValidationResult With {.Status = StatusType.Success}
        ' Any exception in this block is reported as an Error with its message as the reason.
        Try
            If DataValidator IsNot Nothing Then
                ' Old entries are cleared only when a validator exists; without one,
                ' ValidateProperty still clears Error entries property by property but warnings
                ' remain.
                RemoveAllErrors()
                Dim customValidationMethod As MethodInfo = DataValidator.GetType().GetMethod("CustomValidation")
                ' The result replaces CustomErrors and is merged into DataErrors only after
                ' Validate, because ValidateProperty calls RemoveError for each property and would
                ' wipe custom errors that share a property name.
                ' A validator without a public CustomValidation method has no custom errors.
                CustomErrors = If(customValidationMethod Is Nothing, Nothing, CType(customValidationMethod.Invoke(DataValidator, New Object() {Me}), List(Of DataValidationError)))
            End If
            Validate()
            If CustomErrors IsNot Nothing Then
                If CustomErrors.Count > 0 Then
                    DataErrors.AddRange(CustomErrors)
                End If
            End If
            ' Any Error entry fails the result, and then every DataErrors description, warnings
            ' included, becomes a reason; warnings alone leave Success with no reasons.
            If HasOnlyErrors = True Then
                For Each err As DataValidationError In DataErrors
                    ValidationRes.Reasons.Add(err.Description)
                Next
                ValidationRes.Status = StatusType.Error
            Else
                ValidationRes.Status = StatusType.Success
            End If

        Catch ex As Exception
            ValidationRes.Status = StatusType.Error
            ValidationRes.Reasons.Add(ex.GetBaseException().Message)
        End Try
        Return ValidationRes
    End Function

    Public Overridable Sub Validate()
        ' Exclusion is case-insensitive and removes the first matching name from the cached
        ' RequiredFields list; names from AdditionalRequiredFields are not affected.
        If ExcludeRequiredFields IsNot Nothing Then
            If ExcludeRequiredFields.Count > 0 Then
                For Each item In ExcludeRequiredFields
                    Dim itemToRemove As String = RequiredFields.FirstOrDefault(Function(x) x.ToUpper = item.ToUpper)
                    If itemToRemove IsNot Nothing Then
                        RequiredFields.RemoveAt(RequiredFields.IndexOf(itemToRemove))
                    End If

                Next
            End If

        End If

        ' Every public property of the runtime type is validated, this base's public members
        ' included, so the validator also receives names such as DataErrors and HasErrors.
        For Each prop As PropertyInfo In Properties

            ValidateProperty(prop.Name)
        Next

    End Sub

    Private Function ValidateRequiredField(value As Object) As String
        ' Convert.ToString turns Nothing into an empty string, so a missing value of any type ends
        ' at the IS_REQUIRED check at the bottom.
        Dim objValue As String = Convert.ToString(value)
        If TypeOf value Is Date Then
            If IsObjectNullable(value) Then
                If CType(value, Date?).HasValue = False Then
                    Return "IS_REQUIRED"
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        ElseIf TypeOf value Is Boolean Then
            If IsObjectNullable(value) Then
                Dim b As Boolean? = CType(value, Boolean?)
                If b.HasValue Then
                    If b.Value = False Then
                        Return "TRUE_REQUIRED"
                    Else
                        Return Nothing
                    End If
                Else
                    Return "TRUE_REQUIRED"
                End If
            End If
        End If

        ' IsNullOrWhiteSpace already covers the empty case: "   " yields IS_REQUIRED, while the
        ' number 0 converts to "0" and passes.
        If String.IsNullOrEmpty(objValue) OrElse String.IsNullOrWhiteSpace(objValue) Then
            Return "IS_REQUIRED"
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Nothing and reference types count as nullable; a value type counts only when its runtime
    ''' type is Nullable(Of T).
    ''' </summary>
    Public Function IsObjectNullable(obj As Object) As Boolean
        If obj Is Nothing Then
            Return True
        End If
        Dim ty As Type = obj.GetType()
        If ty.IsValueType = False Then
            Return True
        End If
        Return ty.IsGenericType AndAlso ty.GetGenericTypeDefinition Is GetType(Nullable(Of ))
    End Function

    <XmlIgnore()>
    <IgnoreDataMember>
    <JsonIgnore>
    Public Property AllRequiredFields As List(Of String)
        Set
        End Set
        Get
            ' Built fresh on every read and the setter ignores its value, so changes go through
            ' AdditionalRequiredFields or ExcludeRequiredFields. Distinct and the later Contains
            ' compare case-sensitively.
            Dim fields As List(Of String) = New List(Of String)()
            If RequiredFields IsNot Nothing Then fields.AddRange(RequiredFields)
            If AdditionalRequiredFields IsNot Nothing Then fields.AddRange(AdditionalRequiredFields)
            fields = fields.Distinct().ToList()
            Return fields
        End Get
    End Property

    Public Overridable Sub ValidateProperty(columnName As String)
        Dim objectType As System.Type = Me.[GetType]()
        Dim propertyInfo As PropertyInfo
        Dim val As Object = Nothing
        Dim validatorMessage As String = Nothing
        Dim requiredMessage As String = Nothing
        Try
            ' GetProperty is case-sensitive; an unknown name does nothing, and an exception from
            ' the lookup or the getter is recorded as an Error on that name.
            propertyInfo = objectType.GetProperty(columnName)
            If propertyInfo IsNot Nothing Then
                ' Earlier Error entries for this property are cleared first so re-validation
                ' replaces them; warnings are left in place.
                RemoveError(columnName)
                val = propertyInfo.GetValue(Me)
                ' The required check and the validator can both add an entry; GetErrors then hides
                ' IS_REQUIRED behind the other message.
                If AllRequiredFields.Contains(columnName) Then
                    requiredMessage = ValidateRequiredField(val)
                    If Not String.IsNullOrEmpty(requiredMessage) Then
                        AddError(columnName, requiredMessage)
                    End If

                End If

                ' Without a validator only the required check applies.
                If DataValidator Is Nothing Then Return

                validatorMessage = DataValidator.ValidateProperty(columnName, val)
                If Not String.IsNullOrEmpty(validatorMessage) Then
                    AddError(columnName, validatorMessage)
                End If

            End If
        Catch ex As Exception
            AddError(columnName, ex.GetBaseException().Message)
        End Try
    End Sub

    <XmlIgnore()>
    <IgnoreDataMember>
    <JsonIgnore>
    Private ReadOnly Property RequiredFields As List(Of String)
        Get
            If _RequiredFields Is Nothing Then
                Try
                    ' Reads TModel, not the runtime type: any attribute on a TModel property with
                    ' a named argument IsRequired, in any casing, set to True marks it required,
                    ' so SomeAttribute(IsRequired:=True) on Name adds Name.
                    Dim properties() As PropertyInfo = GetType(TModel).GetProperties
                    _RequiredFields = New List(Of String)
                    For Each pro As PropertyInfo In properties
                        For Each attr As CustomAttributeData In pro.CustomAttributes
                            For Each named As CustomAttributeNamedArgument In attr.NamedArguments
                                ' Arguments whose value cannot be compared are skipped; a failure
                                ' reading the whole type leaves the list empty.
                                Try
                                    If named.MemberName.ToLower = "isrequired" Then
                                        If named.TypedValue.Value = True Then
                                            _RequiredFields.Add(pro.Name)
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            Next
                        Next
                    Next
                Catch ex As Exception
                    _RequiredFields = New List(Of String)
                End Try
            End If
            Return _RequiredFields
        End Get
    End Property


    Private _AdditionalRequiredFields As List(Of String)
    ''' <summary>
    ''' Names here are required on top of the attribute-derived ones and are never removed by
    ''' ExcludeRequiredFields.
    ''' </summary>
    Public Property AdditionalRequiredFields() As List(Of String) Implements IValidationDto.AdditionalRequiredFields
        Get
            If _AdditionalRequiredFields Is Nothing Then
                _AdditionalRequiredFields = New List(Of String)
            End If
            Return _AdditionalRequiredFields
        End Get
        Set(value As List(Of String))
            _AdditionalRequiredFields = value
        End Set
    End Property


    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    ''' <summary>
    ''' Does not touch ChangedFields; only OnPropertyChanged records names.
    ''' </summary>
    Protected Sub OnPropertyChanging(info As String)
        RaiseEvent PropertyChanging(Me, New PropertyChangingEventArgs(info))
    End Sub


    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub OnPropertyChanged(Name As String)

        ' Each name is recorded once, in first-change order, before listeners are notified.
        If Not ChangedFields.Any(Function(p) p = Name) Then
            ChangedFields.Add(Name)
        End If
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
    End Sub

    Private _changedFields As List(Of String)

    <XmlIgnore()>
    <IgnoreDataMember>
    <JsonIgnore>
    Public Property ChangedFields As List(Of String)
        Set(value As List(Of String))
            _changedFields = value
        End Set
        Get
            If _changedFields Is Nothing Then
                _changedFields = New List(Of String)
            End If
            Return _changedFields
        End Get
    End Property

    Public Function PropertyHasError(ByVal propertyName As String) As Boolean Implements IValidationDto.PropertyHasError
        Dim b As Boolean = False
        Try
            ' Unlike HasError, warnings count too; an exception yields False.
            b = DataErrors.Where(Function(x) x.PropertyName = propertyName).Count > 0
        Catch ex As Exception
        End Try
        Return b
    End Function


    Private _ExcludeRequiredFields As List(Of String)
    Public Property ExcludeRequiredFields() As List(Of String) Implements IValidationDto.ExcludeRequiredFields
        Get
            If _ExcludeRequiredFields Is Nothing Then
                _ExcludeRequiredFields = New List(Of String)
            End If
            Return _ExcludeRequiredFields
        End Get
        Set(value As List(Of String))
            _ExcludeRequiredFields = value
        End Set
    End Property


    Protected disposedValue As Boolean

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Clears cached reflection data, lists and the validator; the lazy getters rebuild the
        ' lists if the object is used afterwards. disposedValue is set even when disposing is
        ' False.
        If Not Me.disposedValue Then
            If disposing Then
                Try
                    _properties = Nothing
                    _DataErrors = Nothing
                    _DataValidator = Nothing
                    _validatorType = Nothing
                    _dataWarnings = Nothing
                    CustomErrors = Nothing

                Catch ex As Exception
                End Try
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' A finalizer declared in a derived class is skipped after this explicit disposal.
        GC.SuppressFinalize(Me)
    End Sub
End Class
