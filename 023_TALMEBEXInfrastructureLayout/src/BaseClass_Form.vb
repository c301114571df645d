''' <summary>
''' Base of every Food Management view. It holds the user's rights on the view (_canAdd, _canEdit,
''' _canDelete, set by the view from its ViewName's unit permission) and applies them through
''' SetSecurity when the view is shown; txtFocus takes the focus so that the field being edited
''' writes its value back; lblModifiedUser and lblModifiedDate show who last changed the record.
''' </summary>
Public Class BaseClass_Form
    Inherits Form

    Protected _canAdd As Boolean
    Protected _canEdit As Boolean
    Protected _canDelete As Boolean
    ''' <summary>Whether the view validates the current item as it changes (while adding or editing).</summary>
    Protected _enableValidate As Boolean

    Protected WithEvents txtFocus As TextBox
    Protected WithEvents lblModifiedUser As Label
    Protected WithEvents lblModifiedDate As Label

    Private _headerText As String = String.Empty

    Public Sub New()
        Me.SuspendLayout()
        Me.KeyPreview = True
        txtFocus = New TextBox() With {.Name = "txtFocus", .Location = New Point(-100, -100), .Size = New Size(10, 20), .TabStop = False}
        lblModifiedUser = New Label() With {.Name = "lblModifiedUser", .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        lblModifiedDate = New Label() With {.Name = "lblModifiedDate", .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        lblModifiedUser.Location = New Point(8, Me.ClientSize.Height - 20)
        lblModifiedDate.Location = New Point(200, Me.ClientSize.Height - 20)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {txtFocus, lblModifiedUser, lblModifiedDate})
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>The view's name in the unit permissions.</summary>
    Public Property ViewName As String = String.Empty

    ''' <summary>The view's title.</summary>
    Public Property HeaderText As String
        Get
            Return _headerText
        End Get
        Set(ByVal value As String)
            _headerText = value
            Me.Text = value
        End Set
    End Property

    ''' <summary>Locks (True) or opens (False) the view's fields for editing.</summary>
    Protected Overridable Sub MakeReadOnly(ByVal value As Boolean)
    End Sub

    ''' <summary>Applies _canAdd, _canEdit and _canDelete to the view.</summary>
    Protected Overridable Sub SetSecurity()
    End Sub

    ''' <summary>Deletes the current item; False when the user declines.</summary>
    Protected Overridable Function DeleteItem() As Boolean
        Return True
    End Function

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        SetSecurity()
        MyBase.OnShown(e)
    End Sub

    ''' <summary>
    ''' .NET's BindingSource reports its current item changed (ListChanged ItemChanged) when a property of that
    ''' item is set through its descriptor (a binding writing a control's value), and .NET's CurrencyManager
    ''' then shows the item's values again in the bound controls; Mono's do neither. The views revalidate on
    ''' that report, so their binding sources are given both here.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim sources As New HashSet(Of BindingSource)
        Dim controls As New Stack(Of Control)({Me})
        While controls.Count > 0
            Dim control As Control = controls.Pop()
            For Each binding As Binding In control.DataBindings
                If TypeOf binding.DataSource Is BindingSource AndAlso sources.Add(DirectCast(binding.DataSource, BindingSource)) Then
                    WatchCurrentItem(DirectCast(binding.DataSource, BindingSource))
                    ReportCurrentItem(DirectCast(binding.DataSource, BindingSource))
                End If
            Next
            Dim combo As ComboBox = TryCast(control, ComboBox)
            If combo IsNot Nothing AndAlso TypeOf combo.DataSource Is BindingSource Then SelectPositionOnReset(combo, DirectCast(combo.DataSource, BindingSource))
            For Each child As Control In control.Controls
                controls.Push(child)
            Next
        End While
    End Sub

    Private Shared Sub WatchCurrentItem(ByVal source As BindingSource)
        Dim watched As Object = Nothing
        Dim onValueChanged As EventHandler = Sub(s, e) source.ResetCurrentItem()
        Dim watch As Action = Sub()
                                  If watched IsNot Nothing Then
                                      For Each prop As PropertyDescriptor In TypeDescriptor.GetProperties(watched)
                                          prop.RemoveValueChanged(watched, onValueChanged)
                                      Next
                                  End If
                                  watched = If(source.Position < 0 OrElse source.Position >= source.Count, Nothing, source.Current)
                                  If watched IsNot Nothing Then
                                      For Each prop As PropertyDescriptor In TypeDescriptor.GetProperties(watched)
                                          prop.AddValueChanged(watched, onValueChanged)
                                      Next
                                  End If
                              End Sub
        AddHandler source.CurrentChanged, Sub(s, e) watch()
        AddHandler source.ListChanged, Sub(s As Object, e As ListChangedEventArgs)
                                           If e.ListChangedType = ListChangedType.ItemChanged AndAlso e.NewIndex = source.Position Then
                                               For Each binding As Binding In source.CurrencyManager.Bindings
                                                   binding.ReadValue()
                                               Next
                                           End If
                                       End Sub
        watch()
    End Sub

    ''' <summary>
    ''' .NET's combo box reloads its items when its currency manager reports the list reset (ItemChanged -1: an item
    ''' removed, AllowNew set, the list of another parent item, ...) and then selects the manager's position; Mono's
    ''' selects none unless the list has one item, and the combo box (a record navigator's, a view's own subcategory
    ''' list) went blank with the record still shown. The manager reports the list changed after that reload: the
    ''' position is selected here.
    ''' </summary>
    Private Shared Sub SelectPositionOnReset(ByVal combo As ComboBox, ByVal source As BindingSource)
        AddHandler source.CurrencyManager.ListChanged, Sub(s, e)
                                                           If combo.DataSource Is source AndAlso combo.Items.Count > source.Position Then combo.SelectedIndex = source.Position
                                                       End Sub
    End Sub

    ' The binding sources whose current item ReportCurrentItem reports, each once.
    Private Shared ReadOnly _reportingSources As New Runtime.CompilerServices.ConditionalWeakTable(Of BindingSource, Object)

    ''' <summary>
    ''' .NET's CurrencyManager reports its current item changed whenever it changes: onto the first item that comes
    ''' into an empty list (the views validate a new item on that report, and the binding sources chained to the source
    ''' take the new item's lists) and to none when the list is emptied. Mono's leaves the report out where the position
    ''' was or becomes -1 (it raises only PositionChanged, which follows its reports), so the first subcategory of an
    ''' empty category went unvalidated and its container's fields were written nowhere, and an emptied list's view kept
    ''' its last item. The report is given here: onto an item by refreshing the currency manager, which tells the
    ''' chained sources and the bound controls too; to none, where a refresh tells nothing, by the binding source.
    ''' </summary>
    Private Shared Sub ReportCurrentItem(ByVal source As BindingSource)
        Dim known As Object = Nothing
        If _reportingSources.TryGetValue(source, known) Then Return
        _reportingSources.Add(source, Nothing)
        Dim reported As Object = Nothing
        Dim current As Func(Of Object) = Function() If(source.Position < 0 OrElse source.Position >= source.Count, Nothing, source.Current)
        AddHandler source.CurrencyManager.CurrentChanged, Sub(s, e) reported = current()
        AddHandler source.PositionChanged, Sub(s, e)
                                               Dim shown As Object = current()
                                               If shown Is reported Then Return
                                               If shown IsNot Nothing Then
                                                   source.CurrencyManager.Refresh()
                                               Else
                                                   reported = Nothing
                                                   ShowNoItem(source)
                                                   GetType(BindingSource).GetMethod("OnCurrentChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(source, {EventArgs.Empty})
                                               End If
                                           End Sub
    End Sub

    ''' <summary>
    ''' Where its list has no current item, .NET's Binding sets its control's property to Nothing (the binding's
    ''' DataSourceNullValue for a property of type Object), unless it never updates the control, and keeps quiet about
    ''' an exception when formatting is enabled; Mono's leaves the control as it was, so a view with an emptied list
    ''' went on showing the fields of the item it showed before. The controls bound to the source are cleared here.
    ''' </summary>
    Private Shared Sub ShowNoItem(ByVal source As BindingSource)
        For Each binding As Binding In source.CurrencyManager.Bindings
            If binding.ControlUpdateMode = ControlUpdateMode.Never Then Continue For
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(binding.BindableComponent).Find(binding.PropertyName, True)
            Try
                prop.SetValue(binding.BindableComponent, If(prop.PropertyType Is GetType(Object), binding.DataSourceNullValue, Nothing))
            Catch ex As Exception When binding.FormattingEnabled
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Gives a binding source its DataMember again, with no data source until the view binds one. Mono's
    ''' BindingSource drops a DataMember that the designer sets together with a type as DataSource (it looks the
    ''' member up on System.Type itself); the views call this after InitializeComponent. When the source is given a
    ''' new list, .NET's CurrencyManager moves its position into that list before it reports the change of metadata to
    ''' the binding sources chained to it; Mono's reports it first, and a chained source then reads the current item
    ''' past the new list's end, or at -1 where an empty list left the position and the new list has items. The
    ''' position is moved in here first, ahead of the chained sources, which join later; the bound controls, which
    ''' would read that item too, show the new list's item on the reset that follows. Where the parent has no
    ''' current item (an empty list), .NET gives the source an empty list of the member list's items; Mono's gives
    ''' it a list of the member's own type, on which a source chained further finds no member (ArgumentException
    ''' 'dataMember', or its DataMember dropped and the parent's items read as its own): that list is replaced.
    ''' </summary>
    Protected Shared Sub KeepDataMember(ByVal source As BindingSource, ByVal dataMember As String)
        AddHandler source.CurrencyManager.MetaDataChanged, Sub(s, e)
                                                               If source.Count = 0 AndAlso source.DataSource IsNot Nothing AndAlso source.DataMember <> "" Then
                                                                   Dim member As PropertyDescriptor = ListBindingHelper.GetListItemProperties(source.DataSource).Find(source.DataMember, True)
                                                                   Dim items As Reflection.PropertyInfo = If(member Is Nothing, Nothing, member.PropertyType.GetProperty("Item", {GetType(Integer)}))
                                                                   Dim setList As Reflection.MethodInfo = GetType(BindingSource).GetMethod("SetList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(IList)}, Nothing)
                                                                   If items IsNot Nothing AndAlso setList IsNot Nothing AndAlso ListBindingHelper.GetListItemType(source.List) IsNot items.PropertyType Then
                                                                       setList.Invoke(source, {Activator.CreateInstance(GetType(BindingList(Of )).MakeGenericType(items.PropertyType))})
                                                                       Return
                                                                   End If
                                                               End If
                                                               If source.Position < source.Count AndAlso (source.Position >= 0 OrElse source.Count = 0) Then Return
                                                               source.SuspendBinding()
                                                               source.CurrencyManager.Refresh()
                                                               source.ResumeBinding()
                                                           End Sub
        ReportCurrentItem(source)
        source.DataSource = Nothing
        source.DataMember = dataMember
    End Sub

End Class
