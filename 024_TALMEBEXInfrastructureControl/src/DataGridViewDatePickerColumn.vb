''' <summary>
''' A grid column of dates (the effective dates of the peer-group price grids): its cells show
''' the date in CustomFormat (an unset Date.MinValue shows empty) and are edited with a date
''' picker.
''' </summary>
Public Class DataGridViewDatePickerColumn
    Inherits DataGridViewColumn

    ''' <summary>
    ''' The base column keeps this cell as its CellTemplate, and each cell the grid adds to the
    ''' column is made from that template.
    ''' </summary>
    Public Sub New()
        MyBase.New(New DataGridViewDatePickerCell())
    End Sub

    Public Property BindType As WICDateTimePicker.BindTypes
    Public Property DateType As WICDateTimePicker.DateTypes
    Public Property UseUTC As Boolean
    ''' <summary>
    ''' The cells fall back to MM/dd/yyyy when this is set to Nothing or an empty string.
    ''' </summary>
    Public Property CustomFormat As String = "MM/dd/yyyy"

End Class

''' <summary>A cell of a DataGridViewDatePickerColumn.</summary>
Public Class DataGridViewDatePickerCell
    Inherits DataGridViewTextBoxCell

    Private ReadOnly Property DateFormat As String
        Get
            ' The format is read from the owning column each time it is needed, so a new
            ' CustomFormat shows at the next format or edit. A cell outside a
            ' DataGridViewDatePickerColumn also uses MM/dd/yyyy.
            Dim column As DataGridViewDatePickerColumn = TryCast(Me.OwningColumn, DataGridViewDatePickerColumn)
            Return If(column Is Nothing OrElse String.IsNullOrEmpty(column.CustomFormat), "MM/dd/yyyy", column.CustomFormat)
        End Get
    End Property

    Public Overrides ReadOnly Property EditType As Type
        Get
            ' When a cell of this type enters edit mode, the grid shows a DatePickerEditingControl
            ' in its place.
            Return GetType(DatePickerEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType As Type
        Get
            Return GetType(Date)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue As Object
        Get
            ' A new row's cell starts on today's date with no time part.
            Return Date.Today
        End Get
    End Property

    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
        If TypeOf value Is Date Then
            Dim day As Date = DirectCast(value, Date)
            ' An unset entity date (Date.MinValue) shows as an empty cell instead of the first day
            ' of year 1. Every other date is written in the column's format.
            Return If(day = Date.MinValue, String.Empty, day.ToString(DateFormat))
        End If
        ' Any value that is not a Date, such as Nothing or DBNull, is formatted by the base text
        ' box cell.
        Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
    End Function

    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
        Dim day As Date
        ' Text that Date.TryParse reads with the current culture is stored without its time part.
        ' Other text, including the empty text of an unset date, goes to the base cell's
        ' conversion.
        If TypeOf formattedValue Is String AndAlso Date.TryParse(DirectCast(formattedValue, String), day) Then Return day.Date
        Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
    End Function

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' The base call has to run first, because only after it does DataGridView.EditingControl
        ' hold the control for this cell.
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Dim picker As DatePickerEditingControl = TryCast(Me.DataGridView.EditingControl, DatePickerEditingControl)
        If picker Is Nothing Then Return
        picker.CustomFormat = DateFormat
        ' The raw cell value is read instead of initialFormattedValue. An unset date's formatted
        ' text is empty and would not parse.
        Dim value As Object = Me.GetValue(rowIndex)
        Dim day As Date = If(TypeOf value Is Date, DirectCast(value, Date), Date.Today)
        ' DateTimePicker.Value throws for a date outside MinDate..MaxDate, and Date.MinValue lies
        ' below MinDate, so such a date opens the picker on today.
        picker.Value = If(day < picker.MinDate OrElse day > picker.MaxDate, Date.Today, day)
    End Sub

End Class

''' <summary>The date picker a DataGridViewDatePickerCell is edited with.</summary>
Public Class DatePickerEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    Private _grid As DataGridView
    Private _changed As Boolean
    Private _rowIndex As Integer

    Public Sub New()
        ' CustomFormat only takes effect when Format is Custom, and InitializeEditingControl sets
        ' it from the column.
        Me.Format = DateTimePickerFormat.Custom
    End Sub

    Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' When editing ends, the grid hands this text to the cell's ParseFormattedValue, which
            ' parses it back into a Date. The format therefore has to be one that Date.TryParse
            ' can read.
            Return Me.Value.ToString(Me.CustomFormat)
        End Get
        Set(ByVal value As Object)
            Dim day As Date
            ' Text that does not parse leaves the picker's value as it is.
            If TypeOf value Is String AndAlso Date.TryParse(DirectCast(value, String), day) Then Me.Value = day
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return EditingControlFormattedValue
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
    End Sub

    Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return _rowIndex
        End Get
        Set(ByVal value As Integer)
            _rowIndex = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Masking with KeyCode drops the modifier bits, so Shift+Left is handled the same as Left.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                ' These keys move between and through the picker's date fields, so the picker
                ' keeps them instead of letting the grid move to another cell.
                Return True
            Case Else
                ' Any other key goes to the picker only when the grid does not claim it.
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The control's size does not change with its value, so the grid never needs to
            ' reposition it.
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return _grid
        End Get
        Set(ByVal value As DataGridView)
            _grid = value
        End Set
    End Property

    Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return _changed
        End Get
        Set(ByVal value As Boolean)
            _changed = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        _changed = True
        ' Marking the cell dirty makes the grid treat the edit as a change and commit the picked
        ' date when editing ends. Without it, the grid would keep the old value.
        If _grid IsNot Nothing Then _grid.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged(eventargs)
    End Sub

End Class
