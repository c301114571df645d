''' <summary>
''' The extender provider the views' designers place as extBase / extPopupBase. It gives every
''' control of a view the properties Required, NeverResize, ValueType, IntegerLength,
''' CanBeNegative and Toggle. A text box with a ValueType takes only the keys its type allows;
''' a required field's label is shown in bold.
''' </summary>
<ProvideProperty("Required", GetType(System.Windows.Forms.Control))>
<ProvideProperty("NeverResize", GetType(System.Windows.Forms.Control))>
<ProvideProperty("ValueType", GetType(System.Windows.Forms.Control))>
<ProvideProperty("IntegerLength", GetType(System.Windows.Forms.Control))>
<ProvideProperty("CanBeNegative", GetType(System.Windows.Forms.Control))>
<ProvideProperty("Toggle", GetType(System.Windows.Forms.Control))>
Public Class WICExtender
    Inherits Component
    Implements IExtenderProvider

    ''' <summary>
    ''' Each rule dictionary is keyed by control. A control with no entry reads as the default:
    ''' False, AcceptedType.None or 0.
    ''' </summary>
    Private ReadOnly _required As New Dictionary(Of System.Windows.Forms.Control, Boolean)
    ''' <summary>
    ''' This holds the font each control had the first time SetRequired saw it, so clearing Required
    ''' can restore that font.
    ''' </summary>
    Private ReadOnly _normalFonts As New Dictionary(Of System.Windows.Forms.Control, Font)
    Private ReadOnly _neverResize As New Dictionary(Of System.Windows.Forms.Control, Boolean)
    Private ReadOnly _valueTypes As New Dictionary(Of System.Windows.Forms.Control, AcceptedType)
    Private ReadOnly _integerLengths As New Dictionary(Of System.Windows.Forms.Control, Byte)
    Private ReadOnly _canBeNegative As New Dictionary(Of System.Windows.Forms.Control, Boolean)
    Private ReadOnly _toggle As New Dictionary(Of System.Windows.Forms.Control, Boolean)
    ''' <summary>
    ''' These are the text boxes that already have OnFilteredKeyPress attached.
    ''' </summary>
    Private ReadOnly _filtered As New HashSet(Of System.Windows.Forms.Control)

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        ' Once added to the designer's container, the extender is disposed together with the
        ' form's other components.
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>The form whose controls this extender serves.</summary>
    Public Property ContainerControl As ContainerControl

    Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
        ' Every control except a Form gets the extended properties in the designer.
        Return TypeOf extendee Is System.Windows.Forms.Control AndAlso Not TypeOf extendee Is Form
    End Function

#Region "Required"
    Public Function GetRequired(ByVal control As System.Windows.Forms.Control) As Boolean
        Return _required.ContainsKey(control) AndAlso _required(control)
    End Function

    ''' <summary>A required field's label is drawn in bold; the label's own font comes back when it is no longer required.</summary>
    Public Sub SetRequired(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
        If control Is Nothing Then Return
        ' Only the first call records the font. Setting Required on and off again therefore never
        ' turns bold into the normal font, and never stacks bold styles.
        If Not _normalFonts.ContainsKey(control) Then _normalFonts(control) = control.Font
        _required(control) = value
        Dim normal As Font = _normalFonts(control)
        ' The bold font is built from the recorded font, so its other styles are kept; for
        ' example, Italic becomes Italic or Bold.
        control.Font = If(value, New Font(normal, normal.Style Or FontStyle.Bold), normal)
    End Sub
#End Region

#Region "NeverResize, Toggle"
    Public Function GetNeverResize(ByVal control As System.Windows.Forms.Control) As Boolean
        Return _neverResize.ContainsKey(control) AndAlso _neverResize(control)
    End Function

    Public Sub SetNeverResize(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
        If control IsNot Nothing Then _neverResize(control) = value
    End Sub

    Public Function GetToggle(ByVal control As System.Windows.Forms.Control) As Boolean
        Return _toggle.ContainsKey(control) AndAlso _toggle(control)
    End Function

    Public Sub SetToggle(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
        If control IsNot Nothing Then _toggle(control) = value
    End Sub
#End Region

#Region "Input rules"
    Public Function GetValueType(ByVal control As System.Windows.Forms.Control) As AcceptedType
        ' A control with no type reads as None, and IsAcceptedText accepts any text for None.
        Return If(_valueTypes.ContainsKey(control), _valueTypes(control), AcceptedType.None)
    End Function

    Public Sub SetValueType(ByVal control As System.Windows.Forms.Control, ByVal value As AcceptedType)
        If control Is Nothing Then Return
        _valueTypes(control) = value
        ' SetValueType, SetIntegerLength and SetCanBeNegative each call Filter, so the designer
        ' may set them in any order. The handler reads all three at every key.
        Filter(control)
    End Sub

    Public Function GetIntegerLength(ByVal control As System.Windows.Forms.Control) As Byte
        ' Zero, also the value for a control never set, means no limit on the digits before the
        ' point.
        Return If(_integerLengths.ContainsKey(control), _integerLengths(control), CByte(0))
    End Function

    ''' <summary>The most digits a number may have before its decimal point; 0 means no limit.</summary>
    Public Sub SetIntegerLength(ByVal control As System.Windows.Forms.Control, ByVal value As Byte)
        If control Is Nothing Then Return
        _integerLengths(control) = value
        Filter(control)
    End Sub

    Public Function GetCanBeNegative(ByVal control As System.Windows.Forms.Control) As Boolean
        Return _canBeNegative.ContainsKey(control) AndAlso _canBeNegative(control)
    End Function

    Public Sub SetCanBeNegative(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
        If control Is Nothing Then Return
        _canBeNegative(control) = value
        Filter(control)
    End Sub

    ' A grid reuses one editing text box for every column, so the handler goes on once and reads
    ' the rule current at each key.
    Private Sub Filter(ByVal control As System.Windows.Forms.Control)
        ' HashSet.Add returns False for a box already in the set, so the handler is attached once
        ' however many rules are set. Controls that are not text boxes keep their settings but are
        ' never filtered.
        If TypeOf control Is TextBoxBase AndAlso _filtered.Add(control) Then
            AddHandler control.KeyPress, AddressOf OnFilteredKeyPress
        End If
    End Sub

    Private Sub OnFilteredKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Control characters such as Backspace or Ctrl+V's character always pass, so editing keys
        ' keep working.
        If Char.IsControl(e.KeyChar) Then Return
        Dim box As TextBoxBase = DirectCast(sender, TextBoxBase)
        Dim text As String = If(box.Text, String.Empty)
        Dim start As Integer = Math.Min(box.SelectionStart, text.Length)
        ' The candidate is the text as it would be once the key replaces the selection. For
        ' example, "12.5" with SelectionStart 3, SelectionLength 1 and the key 7 gives "12." and
        ' then "12.7". Math.Min keeps a selection past the end within the text.
        Dim candidate As String = text.Remove(start, Math.Min(box.SelectionLength, text.Length - start)).Insert(start, e.KeyChar)
        If Not IsAcceptedText(GetValueType(box), GetIntegerLength(box), GetCanBeNegative(box), candidate) Then
            ' Handled = True makes the box drop the key.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Whether a text box of the given type may hold this text. Numbers may be typed part-way
    ''' ("", "-", "12.") and are held to integerLength digits before the point (0: no limit).
    ''' </summary>
    Public Shared Function IsAcceptedText(ByVal type As AcceptedType, ByVal integerLength As Byte, ByVal canBeNegative As Boolean, ByVal text As String) As Boolean
        ' Empty text is always accepted, so a box can be cleared.
        If String.IsNullOrEmpty(text) Then Return True
        Select Case type
            Case AcceptedType.NamePunctuation
                ' For example, "A.B. (No. 2)" passes, while "A;B" fails because ';' is not in the
                ' list.
                Return text.All(Function(c) Char.IsLetterOrDigit(c) OrElse c = " "c OrElse ".,'-&/()#".IndexOf(c) >= 0)
            Case AcceptedType.NameSingleQuote
                Return text.All(Function(c) Char.IsLetterOrDigit(c) OrElse c = " "c OrElse c = "'"c)
            Case AcceptedType.HyphenQuoteApostropheCompleteString
                Return text.All(Function(c) Char.IsLetterOrDigit(c) OrElse c = " "c OrElse "-'""".IndexOf(c) >= 0)
            Case AcceptedType.Standard_Sanitize
                ' The text is rejected if it holds any of < > " ' ; \ or %.
                Return text.IndexOfAny("<>""';\%".ToCharArray()) < 0
            Case AcceptedType.Guid
                ' The limit of 36 is 32 hex digits plus four hyphens. Where the hyphens stand is
                ' not checked.
                Return text.Length <= 36 AndAlso text.All(Function(c) Uri.IsHexDigit(c) OrElse c = "-"c)
            Case AcceptedType.PositiveInteger
                ' False is passed for negative, so a minus is refused even when CanBeNegative is
                ' set. Decimals 0 refuses any point.
                Return IsNumberText(text, integerLength, False, 0, False)
            Case AcceptedType.IntegerType, AcceptedType.Numeric, AcceptedType.NumericBasic, AcceptedType.PLUNumber, AcceptedType.Number_Sanitize
                Return IsNumberText(text, integerLength, canBeNegative, 0, False)
            Case AcceptedType.FloatType, AcceptedType.DecimalType, AcceptedType.WIC_Decimal
                ' Decimals -1 allows any number of digits after the point.
                Return IsNumberText(text, integerLength, canBeNegative, -1, False)
            Case AcceptedType.Currency, AcceptedType.MONEY
                ' "12.34" passes and "12.345" fails.
                Return IsNumberText(text, integerLength, canBeNegative, 2, False)
            Case AcceptedType.NumbersWithCommaAndTwoDecimals
                ' Commas may stand anywhere in the integer part: "1,234.50" passes, and
                ' IntegerLength counts only the four digits.
                Return IsNumberText(text, integerLength, canBeNegative, 2, True)
            Case Else
                Return True
        End Select
    End Function

    ' decimals: most digits after the point (-1: any, 0: no point at all).
    Private Shared Function IsNumberText(ByVal text As String, ByVal integerLength As Byte, ByVal negative As Boolean, ByVal decimals As Integer, ByVal commas As Boolean) As Boolean
        ' A leading minus is stripped only when negatives are allowed. A lone "-" becomes "",
        ' which passes, so the user can go on typing. "--1" keeps one minus and fails on the digit
        ' check.
        If negative AndAlso text.StartsWith("-") Then text = text.Substring(1)
        ' "12." splits into "12" and "", so a number with its point typed but no decimals yet
        ' passes. "1.2.3" gives three parts and fails.
        Dim parts As String() = text.Split("."c)
        If parts.Length > 2 OrElse (parts.Length = 2 AndAlso decimals = 0) Then Return False
        Dim integerPart As String = If(commas, parts(0).Replace(",", String.Empty), parts(0))
        If Not integerPart.All(Function(c) Char.IsDigit(c)) Then Return False
        ' With integerLength 3, "123.45" passes and "1234" fails.
        If integerLength > 0 AndAlso integerPart.Length > integerLength Then Return False
        If parts.Length = 2 Then
            If Not parts(1).All(Function(c) Char.IsDigit(c)) Then Return False
            ' Decimals -1 skips this check.
            If decimals >= 0 AndAlso parts(1).Length > decimals Then Return False
        End If
        Return True
    End Function
#End Region

End Class
