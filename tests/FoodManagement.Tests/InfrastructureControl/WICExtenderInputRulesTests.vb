Imports TALMEBEX.Infrastructure.Control

''' <summary>
''' Each case checks one sample text against the rule of one AcceptedType.
''' </summary>
Public Class WICExtenderInputRulesTests

    ''' <summary>
    ''' The arguments are the type, the integer-digit limit, whether negatives are allowed, the text
    ''' and the expected result. For example, PositiveInteger with a limit of 2 accepts "99" but
    ''' rejects the three digits of "100", and Currency accepts "999.99" but rejects "1.999".
    ''' </summary>
    <Theory>
    <InlineData(AcceptedType.PositiveInteger, 2, False, "99", True)>
    <InlineData(AcceptedType.PositiveInteger, 2, False, "100", False)>
    <InlineData(AcceptedType.PositiveInteger, 0, True, "-1", False)>
    <InlineData(AcceptedType.IntegerType, 3, True, "-12", True)>
    <InlineData(AcceptedType.IntegerType, 3, False, "-12", False)>
    <InlineData(AcceptedType.Number_Sanitize, 17, False, "04", True)>
    <InlineData(AcceptedType.Number_Sanitize, 17, False, "1.5", False)>
    <InlineData(AcceptedType.WIC_Decimal, 1, False, "0.6667", True)>
    <InlineData(AcceptedType.WIC_Decimal, 1, False, "12.5", False)>
    <InlineData(AcceptedType.FloatType, 3, False, "1.2.3", False)>
    <InlineData(AcceptedType.Currency, 3, False, "999.99", True)>
    <InlineData(AcceptedType.Currency, 3, False, "1.999", False)>
    <InlineData(AcceptedType.NumbersWithCommaAndTwoDecimals, 4, False, "9,999.99", True)>
    <InlineData(AcceptedType.NumbersWithCommaAndTwoDecimals, 4, False, "99,999", False)>
    <InlineData(AcceptedType.MONEY, 4, False, "1,000", False)>
    <InlineData(AcceptedType.NamePunctuation, 0, False, "Milk & Cheese, 1/2", True)>
    <InlineData(AcceptedType.NameSingleQuote, 0, False, "Baby's Food", True)>
    <InlineData(AcceptedType.NameSingleQuote, 0, False, "Milk & Cheese", False)>
    <InlineData(AcceptedType.Standard_Sanitize, 0, False, "Milk <b>", False)>
    <InlineData(AcceptedType.UserDefined, 0, False, "<any>", True)>
    Public Sub TextIsHeldToTheRuleOfItsType(type As AcceptedType, integerLength As Byte, canBeNegative As Boolean, text As String, accepted As Boolean)
        ' The test fails whenever the result differs from accepted, whether a good text is refused
        ' or a bad one is let through.
        Assert.Equal(accepted, WICExtender.IsAcceptedText(type, integerLength, canBeNegative, text))
    End Sub
End Class
