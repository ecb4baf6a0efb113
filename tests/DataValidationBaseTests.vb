''' <summary>
''' Exercises DataValidationBase through Customer and its validators, one behaviour per test.
''' IsDtoValid is the central call: it checks required members, including those added or excluded
''' per instance, then the attached validator's property and custom checks, and returns a status
''' with reason codes while filling DataErrors. Other tests cover the error and warning calls used
''' by bound screens, change events, serialization and Dispose. Each test builds fresh Customer
''' objects, so no state passes between tests.
''' </summary>
Public Class DataValidationBaseTests

    <Fact>
    Public Sub RequiredFieldsDecideIsDtoValid()
        ' Name holds only spaces and City is unset; both count as missing, which gives one
        ' IS_REQUIRED reason per required member.
        Dim customer As New Customer With {.Name = "  "}
        Dim result = customer.IsDtoValid()
        Assert.Equal(StatusType.Error, result.Status)
        Assert.Equal({"IS_REQUIRED", "IS_REQUIRED"}, result.Reasons)
        Assert.True(customer.HasError("Name") AndAlso customer.HasError("City"))

        customer.Name = "Ann"
        customer.City = "Rome"
        Assert.Equal(StatusType.Success, customer.IsDtoValid().Status)

        customer.AdditionalRequiredFields.Add("Email")
        Assert.Equal(StatusType.Error, customer.IsDtoValid().Status)
        Assert.True(customer.HasError("Email"))

        customer.Email = "ann@example.org"
        customer.Name = Nothing
        ' Although the exclusion is spelled NAME, it still lets the Nothing Name pass, so names
        ' match regardless of case.
        customer.ExcludeRequiredFields.Add("NAME")
        Assert.Equal(StatusType.Success, customer.IsDtoValid().Status)
    End Sub

    <Fact>
    Public Sub RequiredDateAndBooleanFailOnlyWhenNothing()
        Dim customer As New Customer With {.Name = "Ann", .City = "Rome"}
        customer.AdditionalRequiredFields.AddRange({"Birthday", "Subscribed"})
        ' The result is ignored; the errors are read back from DataErrors, which this call fills.
        customer.IsDtoValid()
        Assert.Equal("IS_REQUIRED", customer.DataErrors.Single(Function(x) x.PropertyName = "Birthday").Description)
        Assert.Equal("IS_REQUIRED", customer.DataErrors.Single(Function(x) x.PropertyName = "Subscribed").Description)

        ' New Date() and False both pass: only Nothing counts as missing here.
        customer.Birthday = New Date()
        customer.Subscribed = False
        Assert.Equal(StatusType.Success, customer.IsDtoValid().Status)
    End Sub

    <Fact>
    Public Sub ValidatorSetByTypeNameOrInstanceReachesReasons()
        ' Attaches the same validator by type, by assembly and class name, and by instance; all
        ' three must behave alike.
        Dim setUps As New List(Of Action(Of Customer)) From {
            Sub(c) c.SetValidator(GetType(CustomerValidator)),
            Sub(c) c.SetValidator(GetType(CustomerValidator).Assembly.GetName().Name, NameOf(CustomerValidator)),
            Sub(c) c.SetValidator(New CustomerValidator())}
        For Each setUp In setUps
            Dim customer As New Customer With {.Name = "Ann", .City = "Nowhere", .Email = "ann"}
            setUp(customer)
            Dim result = customer.IsDtoValid()
            Assert.Equal(StatusType.Error, result.Status)
            ' The property check's reason comes before the custom check's reason.
            Assert.Equal({"EMAIL_INVALID", "CITY_UNKNOWN"}, result.Reasons)

            customer.City = "Rome"
            customer.Email = "ann@example.org"
            result = customer.IsDtoValid()
            Assert.Equal(StatusType.Success, result.Status)
            ' Validating again clears the errors left by the earlier failing run.
            Assert.Empty(customer.DataErrors)
        Next

        Dim withoutCustom As New Customer With {.Name = "Ann", .City = "Rome", .Email = "ann"}
        withoutCustom.SetValidator(New EmailValidator())
        Assert.Equal({"EMAIL_INVALID"}, withoutCustom.IsDtoValid().Reasons)
        Dim throwing As New Customer With {.Name = "Ann"}
        throwing.SetValidator(New CustomerValidator())
        ' City is Nothing, so CustomValidation throws on Trim; IsDtoValid must still return a
        ' status.
        Assert.Equal(StatusType.Error, throwing.IsDtoValid().Status)

        Dim removed As New Customer
        removed.SetValidator(New CustomerValidator())
        removed.RemoveValidator()
        ' xUnit's Throws matches the exact type, so GetValidator must throw a plain Exception once
        ' the validator is removed.
        Dim thrown = Assert.Throws(Of Exception)(Function() removed.GetValidator())
        Assert.Contains("Validator Not Found", thrown.Message)
    End Sub

    <Fact>
    Public Sub ErrorsAndWarningsForBoundScreens()
        Dim customer As New Customer With {.Name = "Ann", .City = "Rome"}
        customer.AddWarning("Email", "EMAIL_UNUSUAL")
        Assert.Equal(StatusType.Success, customer.IsDtoValid().Status)
        ' A warning does not fail IsDtoValid and outlives it; PropertyHasError counts warnings
        ' too, while HasError counts only errors.
        Assert.True(customer.HasWarning("Email") AndAlso customer.PropertyHasError("Email"))
        Assert.False(customer.HasError("Email"))

        Dim raised As New List(Of String)
        AddHandler customer.ErrorsChanged, Sub(sender, e) raised.Add(e.PropertyName)
        customer.AddError("City", "IS_REQUIRED")
        ' A second error on City replaces the first, as GetErrors shows.
        customer.AddError("City", "CITY_CLOSED")
        ' The warning is not kept while City has an error, and these three calls raise
        ' ErrorsChanged only twice.
        customer.AddWarning("City", "CITY_FAR")
        Assert.True(customer.HasError("City"))
        Assert.False(customer.HasWarning("City"))
        Assert.Equal({"CITY_CLOSED"}, customer.GetErrors("City").Cast(Of DataValidationError).Select(Function(x) x.Description))
        Assert.Equal({"City", "City"}, raised)

        customer.RemoveAllErrors()
        Assert.False(customer.HasErrors)
        Assert.Empty(customer.DataWarnings)
    End Sub

    <Fact>
    Public Sub ChangedFieldsRecordEachNameOnceInOrder()
        Dim customer As New Customer
        Dim changing As New List(Of String)
        Dim changed As New List(Of String)
        AddHandler customer.PropertyChanging, Sub(sender, e) changing.Add(e.PropertyName)
        AddHandler customer.PropertyChanged, Sub(sender, e) changed.Add(e.PropertyName)
        customer.City = "Rome"
        customer.Name = "Ann"
        customer.City = "Milan"
        ' ChangedFields keeps each name once, in the order of first change, while both events fire
        ' on every set.
        Assert.Equal({"City", "Name"}, customer.ChangedFields)
        Assert.Equal({"City", "Name", "City"}, changing)
        Assert.Equal({"City", "Name", "City"}, changed)
    End Sub

    <Fact>
    Public Sub SerializationCarriesDataOnly()
        Dim customer As New Customer With {.Name = "Ann", .City = "Rome"}
        customer.AddError("Name", "NAME_TAKEN")
        customer.AdditionalRequiredFields.Add("Email")
        Dim json = JsonConvert.SerializeObject(customer)
        ' Only data members appear, in declaration order with unset values as null; the added
        ' error and AdditionalRequiredFields are not written.
        Assert.Equal("{""Name"":""Ann"",""City"":""Rome"",""Email"":null,""Birthday"":null,""Subscribed"":null}", json)
        Assert.Equal("Ann", JsonConvert.DeserializeObject(Of Customer)(json).Name)

        Dim serializer As New DataContractSerializer(GetType(ValidationResult))
        Dim stream As New MemoryStream()
        serializer.WriteObject(stream, New ValidationResult With {.Status = StatusType.Error, .Reasons = New List(Of String) From {"IS_REQUIRED"}})
        ' WriteObject leaves the stream at its end, so it is rewound before ReadObject reads it.
        stream.Position = 0
        Dim back = CType(serializer.ReadObject(stream), ValidationResult)
        Assert.Equal(StatusType.Error, back.Status)
        Assert.Equal({"IS_REQUIRED"}, back.Reasons)

        serializer = New DataContractSerializer(GetType(DataValidationError))
        stream = New MemoryStream()
        serializer.WriteObject(stream, New DataValidationError With {.PropertyName = "Name", .ErrorType = DataValidationErrorTypeEnum.Error})
        stream.Position = 0
        Assert.Equal(DataValidationErrorTypeEnum.Error, CType(serializer.ReadObject(stream), DataValidationError).ErrorType)
    End Sub

    <Fact>
    Public Sub DisposeDropsValidationState()
        Dim customer As New Customer With {.Name = "Ann", .City = "Nowhere"}
        customer.SetValidator(New CustomerValidator())
        customer.IsDtoValid()
        customer.Dispose()
        Assert.Empty(customer.DataErrors)
        ' Dispose empties DataErrors, leaves CustomErrors as Nothing and drops the validator.
        Assert.Null(customer.CustomErrors)
        Assert.Throws(Of Exception)(Function() customer.GetValidator())
    End Sub

End Class
