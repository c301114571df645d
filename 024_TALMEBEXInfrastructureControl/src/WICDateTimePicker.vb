''' <summary>
''' The views' date picker. Views bind their entity dates to DateOnly. A date outside the
''' picker's range (an entity's unset Date.MinValue) shows as an empty box and is kept as it is
''' until the user picks a date; with CanBeNull, Delete empties the box again. ReadOnly keeps the
''' user from changing the date.
''' </summary>
Public Class WICDateTimePicker
    Inherits DateTimePicker

    ''' <summary>How the bound value is read and written.</summary>
    Public Enum BindTypes
        DateOnly
        Date_Only
        DateTime
        Complex
        NOTNULL
    End Enum

    ''' <summary>What kind of date the field holds.</summary>
    Public Enum DateTypes
        [Date]
        DateandTime
        FUTURE
        Historical_Data
        RequiredDate
    End Enum

    Private _date As Date
    Private _empty As Boolean
    Private _format As String = "MM/dd/yyyy"
    Private _readOnly As Boolean
    Private _showing As Boolean
    Private _droppedDown As Boolean

    Public Event DateOnlyChanged As EventHandler

    Public Sub New()
        MyBase.New()
        Me.Format = DateTimePickerFormat.Custom
        MyBase.CustomFormat = _format
        _date = Me.Value.Date
    End Sub

    Public Property BindType As BindTypes
    Public Property DateType As DateTypes
    Public Property CanBeNull As Boolean
    Public Property IncompleteDate As Boolean
    Public Property SuppressValidation As Boolean
    Public Property UseTime As Boolean
    Public Property UseUTC As Boolean
    Public Property UsingShortDate As Boolean
    Public Property DateAsSaved As DateTimeOffset
    Public Property NullableDateAsSaved As DateTimeOffset?
    Public Property Offset As DateTimeOffset

    Public Shadows Property CustomFormat As String
        Get
            Return _format
        End Get
        Set(ByVal value As String)
            _format = value
            If Not _empty Then MyBase.CustomFormat = value
        End Set
    End Property

    Public Property [ReadOnly] As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            _readOnly = value
            Me.Enabled = Not value
        End Set
    End Property

    ''' <summary>The date shown; Date.MinValue (or any date the picker can't show) leaves the box empty.</summary>
    <Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DateOnly As Date
        Get
            Return _date
        End Get
        Set(ByVal value As Date)
            Dim shown As Date = If(UseTime, value, value.Date)
            _date = shown
            _showing = True
            Try
                If shown < Me.MinDate OrElse shown > Me.MaxDate Then
                    ShowEmpty()
                Else
                    _empty = False
                    MyBase.CustomFormat = _format
                    Me.Invalidate()
                    Me.Value = shown
                End If
            Finally
                _showing = False
            End Try
        End Set
    End Property

    ''' <summary>The picker's value; one it can't show (a designer's Date.MinValue) leaves the box empty.</summary>
    Public Shadows Property Value As Date
        Get
            Return MyBase.Value
        End Get
        Set(ByVal value As Date)
            If value < Me.MinDate OrElse value > Me.MaxDate Then
                DateOnly = value
            Else
                MyBase.Value = value
            End If
        End Set
    End Property

    ''' <summary>Whether the box is empty (its date unset).</summary>
    Public ReadOnly Property IsEmpty As Boolean
        Get
            Return _empty
        End Get
    End Property

    ' Mono's picker does not redraw for a new CustomFormat: a box emptied, or filled with its hidden value, is redrawn.
    Private Sub ShowEmpty()
        _empty = True
        MyBase.CustomFormat = " "
        Me.Invalidate()
    End Sub

    Private Sub TakeUserDate()
        _empty = False
        MyBase.CustomFormat = _format
        Me.Invalidate()
        _date = If(UseTime, Me.Value, Me.Value.Date)
        RaiseEvent DateOnlyChanged(Me, EventArgs.Empty)
        WriteOffsetDate()
    End Sub

    ''' <summary>The date the user picks or clears is written to the bound entity's DateTimeOffset too.</summary>
    Private Sub WriteOffsetDate()
        Dim binding As Binding = Me.DataBindings("DateOnly")
        If binding Is Nothing OrElse binding.BindingManagerBase Is Nothing OrElse binding.BindingManagerBase.Position < 0 Then Return
        MemberValues.WriteOffsetDate(binding.BindingManagerBase.Current, binding.BindingMemberInfo.BindingField, _date)
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        MyBase.OnValueChanged(eventargs)
        If Not _showing Then TakeUserDate()
    End Sub

    ' Picking the date the empty box already stood on (its Today where that is the hidden value) raises no ValueChanged.
    Protected Overrides Sub OnCloseUp(ByVal eventargs As EventArgs)
        _droppedDown = False
        MyBase.OnCloseUp(eventargs)
        If _empty AndAlso Not _readOnly Then TakeUserDate()
    End Sub

    ' Mono's picker raises no CloseUp: its calendar takes the focus as it drops down and gives it back as it closes.
    Private Sub OnDroppedDown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DropDown
        _droppedDown = True
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        If _droppedDown Then OnCloseUp(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If CanBeNull AndAlso Not _readOnly AndAlso (e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back) Then
            _date = Date.MinValue
            ShowEmpty()
            RaiseEvent DateOnlyChanged(Me, EventArgs.Empty)
            WriteOffsetDate()
            e.Handled = True
            Return
        End If
        MyBase.OnKeyDown(e)
    End Sub

End Class
