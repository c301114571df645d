Imports TALMEBEX.CodeController.Services
Imports TALMEBEX.ErrorMessageController.Services
Imports TALMEBEX.SecurityController.Services
Imports TALMEBEX.SystemParameterController.Services

''' <summary>
''' Each lookup service is created with New and queried by the keys the screens use; unknown keys
''' give Nothing, or an empty string for code descriptions, rather than an exception.
''' </summary>
Public Class ControllerLookupTests

    <Fact>
    Public Sub CodeListsKeepInactiveCodesOnlyWhenAskedAndMatchCodesWithoutTrailingBlanks()
        Dim codes As New CodeService()
        ' Code table 46 holds "QT" as an inactive code: passing True lets it through and False
        ' filters it out.
        Assert.Contains(codes.GetCodeList(46, True).cCodeList, Function(c) c.AssignedCd = "QT")
        Assert.DoesNotContain(codes.GetCodeList(46, False).cCodeList, Function(c) c.AssignedCd = "QT")
        ' The lookup is given "PLU" without the trailing blank that TypeCd values such as "PLU "
        ' carry elsewhere, and it still matches.
        Assert.Equal("PLU (4 or 5 digits)", codes.GetCodeDescription(171, "PLU"))
        Assert.Equal(String.Empty, codes.GetCodeDescription(171, "XXXX"))
    End Sub

    <Fact>
    Public Sub EachErrorMessageIsAFreshCopyForTheCallerToFill()
        Dim messages As New ErrorMessageService()
        Dim first = messages.GetErrorMessage(9001)
        first.PublicErrorDc = String.Format(first.PublicErrorDc, "Category Name")
        Assert.Equal("Category Name is required.", first.PublicErrorDc)
        ' A second call returns the unformatted "{0} is required." template, so formatting the
        ' first result did not change the stored message.
        Assert.Equal("{0} is required.", messages.GetErrorMessage(9001).PublicErrorDc)
        Assert.Equal(48, messages.GetErrorMessage(32012).MessageBoxType.Value)
        Assert.Null(messages.GetErrorMessage(1))
    End Sub

    <Fact>
    Public Sub ParametersMatchWithoutTrailingBlanksAndUnitsGrantOnlyWhatTheyList()
        Dim parameters As New SystemParameterService()
        Assert.Equal(40, parameters.GetSystemParameter("FI.DescriptionMaxLength  ").IntegerValue.Value)
        Assert.Equal(1D, parameters.GetSystemParameter("Food.DefaultSystemFactor").DecimalValue.Value)
        Assert.Null(parameters.GetSystemParameter("No.Such.Parameter"))
        Dim security As New SecurityService()
        Dim manufacturer = security.GetUnitPermission("Manufacturer - Details")
        Assert.True(manufacturer.CanAccess)
        Assert.False(manufacturer.CanEdit)
        Assert.Null(security.GetUnitPermission("No Such Screen"))
    End Sub

End Class
