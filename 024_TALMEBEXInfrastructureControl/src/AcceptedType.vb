''' <summary>
''' What a text box takes as input. WICExtender.SetValueType gives a control its type, and
''' WICExtender.IsAcceptedText holds the rule of each type.
''' </summary>
Public Enum AcceptedType
    ' Any text.
    None = 0
    NoRestriction
    AnyText
    UserDefined
    [String]
    CompleteStringType
    WIC_Char
    WIC_Varchar
    WIC_Label
    No_Sanitize
    [Type]
    ' Names: letters, digits, blanks and the punctuation a name may hold.
    NamePunctuation
    NameSingleQuote
    HyphenQuoteApostropheCompleteString
    ' Any text but the characters that mean something to markup or SQL.
    Standard_Sanitize
    ' Whole numbers: digits, and a leading minus when the control can be negative.
    IntegerType
    PositiveInteger
    Numeric
    NumericBasic
    PLUNumber
    Number_Sanitize
    ' Numbers with a decimal point.
    FloatType
    DecimalType
    WIC_Decimal
    ' Amounts: at most two decimals.
    Currency
    MONEY
    NumbersWithCommaAndTwoDecimals
    ' A Guid: hexadecimal digits and hyphens.
    Guid
End Enum
