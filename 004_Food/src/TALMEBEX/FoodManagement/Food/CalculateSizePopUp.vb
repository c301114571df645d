' Converts a typed quantity in a chosen unit into one scaled number that callers read through
' Result. The constructor fills the unit combo box from a UnitCollection, showing each Unit's
' description and using its code as the selected value. Clicking the close button runs
' btnClose_Click, which reads the text and the selected code and multiplies the quantity by a
' fixed factor for that code. Callers read Result after the click.
Namespace TALMEBEX.FoodManagement.Food
Public Class CalculateSizePopUp
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Simple_Popup

    ''' <summary>
    ''' Stays 0 until a close click computes a value. It keeps its previous value when the selected
    ''' code matches no case.
    ''' </summary>
    Private _result As Decimal = 0.0

    ' basic class for unit
    Public Class Unit
        ' private variables: use both class won't affect
        Private _unitCode As Integer
        Private _unitDescription As String

        Public Sub New(ByVal unitCode As Integer, ByVal unitDescription As String)
            Me._unitCode = unitCode
            Me._unitDescription = unitDescription
        End Sub

        ' set get unit code
        Public Property UnitCode() As Integer
            Get
                Return Me._unitCode
            End Get
            Set(ByVal value As Integer)
                Me._unitCode = value
            End Set
        End Property

        ' set get unit description
        Public Property UnitDescription() As String
            Get
                Return Me._unitDescription
            End Get
            Set(ByVal value As String)
                Me._unitDescription = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Codes 1 to 7 of the units in UnitCollection and of the cases in btnClose_Click.
    ''' </summary>
    Public Class UnitType
        ''' <summary>
        ''' Each constant must equal the code given to its Unit in UnitCollection and to a Case in
        ''' btnClose_Click, because the combo's SelectedValue is compared against these.
        ''' </summary>
        Public Const Pounds As Integer = 1
        Public Const Gallons As Integer = 2
        Public Const HalfGallons As Integer = 3
        Public Const Quarts As Integer = 4
        Public Const Grams As Integer = 5
        Public Const Milliliters As Integer = 6
        Public Const Liters As Integer = 7

        ''' <summary>
        ''' The protected constructor stops code outside the class or its derived classes from
        ''' creating an instance, so the class serves only as a holder of constants.
        ''' </summary>
        Protected Sub New()
        End Sub
    End Class

    Public Class UnitCollection
        ' strong type the unit list
        Private _unitList As New List(Of Unit)

        ' get unit list
        Public ReadOnly Property UnitList() As List(Of Unit)
            Get
                Return Me._unitList
            End Get
        End Property

        ' add unit into unit list method
        Public Sub New()
            Dim newUnit As Unit = Nothing

            ' A blank entry with code 0 comes first so the combo starts with no unit chosen. Code
            ' 0 has no case in btnClose_Click, so choosing it leaves the result unchanged.
            newUnit = New Unit(0, String.Empty)
            Me.Add(newUnit)

            ' Units are added in code order, so after the blank entry list position k holds the
            ' unit with code k; for example, Item(4) is Quarts.
            newUnit = New Unit(UnitType.Pounds, "Pounds")
            Me.Add(newUnit)

            newUnit = New Unit(UnitType.Gallons, "Gallons")
            Me.Add(newUnit)

            newUnit = New Unit(UnitType.HalfGallons, "1/2 Gallons")
            Me.Add(newUnit)

            newUnit = New Unit(UnitType.Quarts, "Quarts")
            Me.Add(newUnit)

            newUnit = New Unit(UnitType.Grams, "Grams")
            Me.Add(newUnit)

            newUnit = New Unit(UnitType.Milliliters, "Milliliters")
            Me.Add(newUnit)

            newUnit = New Unit(UnitType.Liters, "Liters")
            Me.Add(newUnit)
        End Sub

        ' code convion : add remove
        Public Sub Add(ByVal value As Unit)
            Me._unitList.Add(value)
        End Sub
        Public Sub remove(ByVal value As Unit)
            Me._unitList.Remove(value)
        End Sub
        ' get unit with index
        Default Public ReadOnly Property Item(ByVal Index As Integer) As Unit
            Get
                ' An index outside 0 to Count-1 throws ArgumentOutOfRangeException, as List(Of T)
                ' does.
                Return Me._unitList(Index)
            End Get
        End Property
    End Class

    ' get result
    Public ReadOnly Property Result() As Decimal
        Get
            Return _result
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim myUnitList As New UnitCollection
        ' These properties tell the binding to show descriptions and to make SelectedValue the
        ' integer code rather than the Unit object.
        Me.cboUnit.DisplayMember = "UnitDescription"
        Me.cboUnit.ValueMember = "UnitCode"
        Me.cboUnit.DataSource = myUnitList.UnitList

        ' Hide the status bar
        Me.barBaseStatus.Visible = False

    End Sub

    Private Sub txtNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumber.TextChanged

    End Sub

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' if empty text, result is zero
        If String.IsNullOrEmpty(Me.txtNumber.Text) = True Then
            _result = 0.0
            Exit Sub
        End If
        ' Example: text "2" with Gallons selected gives 2 * 128 = 256, and text "500" with Grams
        ' gives 500 * 0.03527 = 17.635.
        Select Case Me.cboUnit.SelectedValue
            Case UnitType.Pounds
                _result = CDec(txtNumber.Text) * 16
            Case UnitType.Gallons
                _result = CDec(txtNumber.Text) * 128
            Case UnitType.HalfGallons
                _result = CDec(txtNumber.Text) * 64
            Case UnitType.Quarts
                _result = CDec(txtNumber.Text) * 32
            Case UnitType.Grams
                _result = CDec(txtNumber.Text) * 0.03527
            Case UnitType.Milliliters
                _result = CDec(txtNumber.Text) * 0.03381
            Case UnitType.Liters
                _result = CDec(txtNumber.Text) * 33.81402
        End Select
    End Sub
End Class
End Namespace
