Imports System.Windows.Forms
Imports FoodManagementShell

' The tests that show the module's windows share Mono's one WinForms message loop: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the Food Management shell as its user does: starts it through the program's own Start, selects
''' navigation nodes, reads the view shown, presses buttons and answers the message boxes that come up.
''' </summary>
Friend Class ShellDriver
    Implements IDisposable

    Public ReadOnly Shell As ShellForm
    ''' <summary>The text of each message box answered, in order.</summary>
    Public ReadOnly MessageBoxes As New List(Of String)
    Private ReadOnly _answers As New Queue(Of String)
    Private ReadOnly _dialogs As New Queue(Of Func(Of Form, Boolean))
    Private ReadOnly _timer As New Timer() With {.Interval = 50}

    Public Sub New()
        ScreenDisplay.Ensure()
        Shell = Program.Start()
        Shell.Show()
        AddHandler _timer.Tick, AddressOf AnswerMessageBox
        _timer.Start()
        Application.DoEvents()
    End Sub

    ''' <summary>The folder of the tests' assembly (its CodeBase: also right when xunit shadow-copies it).</summary>
    Friend Shared ReadOnly Folder As String = IO.Path.GetDirectoryName(New Uri(GetType(ShellDriver).Assembly.CodeBase).LocalPath)

    ''' <summary>
    ''' Until disposed, the controllers read a copy of ControllerData.xml in which the system parameter has that
    ''' character value (through TALMEBEX_CONTROLLER_DATA).
    ''' </summary>
    Public Shared Function SystemParameter(ByVal name As String, ByVal value As String) As IDisposable
        Dim data As String = IO.Path.GetTempFileName()
        Dim parameter As New Text.RegularExpressions.Regex("(<Parameter name=""" & Text.RegularExpressions.Regex.Escape(name) & """ character="")[^""]*")
        IO.File.WriteAllText(data, parameter.Replace(IO.File.ReadAllText(IO.Path.Combine(Folder, "ControllerData.xml")), "${1}" & value))
        Environment.SetEnvironmentVariable("TALMEBEX_CONTROLLER_DATA", data)
        Return New Restore(data)
    End Function

    ''' <summary>Until disposed, the controllers read a copy of ControllerData.xml with the text replaced (through TALMEBEX_CONTROLLER_DATA).</summary>
    Public Shared Function ControllerData(ByVal text As String, ByVal replacement As String) As IDisposable
        Dim data As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(data, IO.File.ReadAllText(IO.Path.Combine(Folder, "ControllerData.xml")).Replace(text, replacement))
        Environment.SetEnvironmentVariable("TALMEBEX_CONTROLLER_DATA", data)
        Return New Restore(data)
    End Function

    Private Class Restore
        Implements IDisposable
        Private ReadOnly _data As String
        Public Sub New(ByVal data As String)
            _data = data
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("TALMEBEX_CONTROLLER_DATA", Nothing)
            IO.File.Delete(_data)
        End Sub
    End Class

    ''' <summary>The Food Management server's stand-in the shell registered.</summary>
    Public ReadOnly Property Server As FoodManagementServer.FoodManagementService
        Get
            Return DirectCast(Shell.RootWorkItem.Services.Get(Of TALMEBEX.FoodManagementProxyService.IFoodManagementProxyService)(), FoodManagementServer.FoodManagementService)
        End Get
    End Property

    ''' <summary>Changes a field of the view as the user does: focus, change, and on to the next field.</summary>
    Private Shared Sub Edit(ByVal view As Control, ByVal name As String, ByVal change As Action(Of Control))
        Dim field As Control = view.Controls.Find(name, True).Single()
        field.Focus()
        change(field)
        Application.DoEvents()
        view.SelectNextControl(field, True, True, True, True)
        Application.DoEvents()
    End Sub

    ''' <summary>Types text into the named field of the view.</summary>
    Public Shared Sub Type(ByVal view As Control, ByVal name As String, ByVal text As String)
        Edit(view, name, Sub(field) field.Text = text)
    End Sub

    Public Function Find(Of T As Control)(ByVal name As String) As T
        Return DirectCast(Shell.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Every control inside parent, at any depth.</summary>
    Public Shared Function Descendants(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(Of Control)(c))).OfType(Of T)()
    End Function

    Private Shared Function Navigator(ByVal view As Control, ByVal name As String) As TALMEBEX.Infrastructure.Layout.BaseNavigator
        Return Descendants(Of TALMEBEX.Infrastructure.Layout.BaseNavigator)(view).Single(Function(n) n.Name = name)
    End Function

    ''' <summary>The texts the list of a record navigator of the view shows (the view's own one unless named).</summary>
    Public Shared Function NavigatorItems(ByVal view As Control, Optional ByVal name As String = "baseNavigatorUserControl") As String()
        Dim combo As ComboBox = Navigator(view, name).cboNavigator.ComboBox
        Return combo.Items.Cast(Of Object)().Select(Function(item) combo.GetItemText(item)).ToArray()
    End Function

    ''' <summary>The button of that text on a record navigator of the view (Add, Edit, Delete, &lt;, &gt;).</summary>
    Public Shared Function NavigatorButton(ByVal view As Control, ByVal buttonText As String, Optional ByVal name As String = "baseNavigatorUserControl") As ToolStripButton
        Return Navigator(view, name).Items.OfType(Of ToolStripButton)().Single(Function(b) b.Text = buttonText)
    End Function

    ''' <summary>Presses the button of that text on a record navigator of the view (Add, Edit, Delete, &lt;, &gt;).</summary>
    Public Shared Sub ClickNavigator(ByVal view As Control, ByVal buttonText As String, Optional ByVal name As String = "baseNavigatorUserControl")
        NavigatorButton(view, buttonText, name).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Picks the entry of that text in the named list of the view.</summary>
    Public Shared Sub Pick(ByVal view As Control, ByVal name As String, ByVal text As String)
        Edit(view, name, Sub(field)
                             Dim combo As ComboBox = DirectCast(field, ComboBox)
                             combo.SelectedIndex = Enumerable.Range(0, combo.Items.Count).Single(Function(i) combo.GetItemText(combo.Items(i)) = text)
                         End Sub)
    End Sub

    ''' <summary>Opens the named list of the view, chooses the entry of that text and closes it, as the user does.</summary>
    Public Shared Sub Choose(ByVal view As Control, ByVal name As String, ByVal text As String)
        Edit(view, name, Sub(field)
                             Dim combo As ComboBox = DirectCast(field, ComboBox)
                             Dim raise = Sub(method As String) GetType(ComboBox).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(combo, {EventArgs.Empty})
                             raise("OnDropDown")
                             combo.SelectedIndex = Enumerable.Range(0, combo.Items.Count).Single(Function(i) combo.GetItemText(combo.Items(i)) = text)
                             raise("OnSelectionChangeCommitted")
                         End Sub)
    End Sub

    ''' <summary>Picks the date in the named date picker of the view.</summary>
    Public Shared Sub PickDate(ByVal view As Control, ByVal name As String, ByVal value As Date)
        Edit(view, name, Sub(field) DirectCast(field, DateTimePicker).Value = value)
    End Sub

    ''' <summary>Opens the named date picker's calendar and chooses its Today, as the user does (Mono's picker and calendar).</summary>
    Public Shared Sub ChooseToday(ByVal view As Control, ByVal name As String)
        Edit(view, name, Sub(field)
                             Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                             GetType(DateTimePicker).GetMethod("DropDownButtonClicked", flags).Invoke(field, Nothing)
                             Application.DoEvents()
                             Dim calendar As Object = GetType(DateTimePicker).GetField("month_calendar", flags).GetValue(field)
                             GetType(MonthCalendar).GetMethod("TodayMenuItemClickHandler", flags).Invoke(calendar, {Nothing, EventArgs.Empty})
                         End Sub)
    End Sub

    ''' <summary>Edits a cell of the grid as the user does: the cell becomes current, is edited and left.</summary>
    Public Shared Sub EditCell(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String, ByVal value As Object)
        grid.Focus()
        grid.CurrentCell = grid.Rows(row).Cells(column)
        grid.BeginEdit(True)
        If TypeOf grid.EditingControl Is DateTimePicker Then
            DirectCast(grid.EditingControl, DateTimePicker).Value = CDate(value)
        Else
            grid.EditingControl.Text = CStr(value)
        End If
        grid.NotifyCurrentCellDirty(True)
        grid.EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>Presses a dialog key (Escape) in the control of the view that has the focus, as the keyboard does.</summary>
    Public Shared Sub PressKey(ByVal view As Control, ByVal key As Keys)
        Dim focused As Control = Descendants(Of Control)(view).Single(Function(c) c.Focused)
        GetType(Control).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(focused, {key})
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks the named button or radio button of the view.</summary>
    Public Shared Sub Click(ByVal view As Control, ByVal name As String)
        Dim control As Control = view.Controls.Find(name, True).Single()
        ' A click moves the focus to the button first (a cell being edited is left).
        control.Focus()
        Application.DoEvents()
        If TypeOf control Is RadioButton Then
            DirectCast(control, RadioButton).PerformClick()
        Else
            DirectCast(control, Button).PerformClick()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks the named link of the view.</summary>
    Public Shared Sub ClickLink(ByVal view As Control, ByVal name As String)
        Dim link As LinkLabel = DirectCast(view.Controls.Find(name, True).Single(), LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        Application.DoEvents()
    End Sub

    ''' <summary>The text a tool strip item of the view shows (the subcategory navigator's list, for one).</summary>
    Public Shared Function ToolText(ByVal view As Control, ByVal name As String) As String
        Return Descendants(Of ToolStrip)(view).SelectMany(Function(t) t.Items.Find(name, False)).Single().Text
    End Function

    ''' <summary>Adds the category 07 Juice in Food Categories and saves it: a category with no subcategory yet.</summary>
    Public Sub AddJuiceCategory()
        SelectNode("nodeCategory")
        Dim categories As TALMEBEX.FoodManagement.Food.FoodCategoryView = View(Of TALMEBEX.FoodManagement.Food.FoodCategoryView)()
        ClickNavigator(categories, "Add")
        Type(categories, "CategoryNumber", "7")
        Type(categories, "txtCategoryName", "Juice")
        Type(categories, "txtShortName", "JUICE")
        PickDate(categories, "dtmEffectiveDate", Today.AddDays(1))
        Save()
    End Sub

    ''' <summary>Moves the view to the last category (Cereal), edits the named field of its record and saves.</summary>
    Public Sub EditAndSaveOnCereal(ByVal view As Control, ByVal name As String, ByVal text As String)
        ClickNavigator(view, ">", "bngPrimary")
        ClickNavigator(view, ">", "bngPrimary")
        ClickNavigator(view, "Edit")
        Type(view, name, text)
        Save()
    End Sub

    ''' <summary>Selects the navigation node of that name, as a click on it does.</summary>
    Public Sub SelectNode(ByVal name As String)
        Dim tree As TreeView = Find(Of TreeView)("tvNavigation")
        tree.SelectedNode = tree.Nodes.Find(name, True).Single()
        Application.DoEvents()
    End Sub

    Public ReadOnly Property SelectedNode As String
        Get
            Return Find(Of TreeView)("tvNavigation").SelectedNode.Name
        End Get
    End Property

    ''' <summary>The view the main workspace shows.</summary>
    Public Function View(Of T As Control)() As T
        Return Find(Of Panel)("pnlWorkspace").Controls.OfType(Of T)().Single()
    End Function

    Public ReadOnly Property Messages As String()
        Get
            Return Find(Of ListBox)("lstMessages").Items.Cast(Of String)().ToArray()
        End Get
    End Property

    Public ReadOnly Property Status As String
        Get
            Return Shell.Controls.OfType(Of StatusStrip)().Single().Items("lblStatus").Text
        End Get
    End Property

    Public Sub Save()
        Shell.Controls.OfType(Of ToolStrip)().First(Function(t) Not TypeOf t Is StatusStrip).Items("btnSave").PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The next message box that comes up is answered with the button of that text.</summary>
    Public Sub Answer(ByVal buttonText As String)
        _answers.Enqueue(buttonText)
    End Sub

    ''' <summary>When a window of type T comes up (a modal popup), the user does this in it.</summary>
    Public Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        _dialogs.Enqueue(Function(form As Form)
                             If Not TypeOf form Is T Then Return False
                             action(DirectCast(form, T))
                             Return True
                         End Function)
    End Sub

    Private Sub AnswerMessageBox(ByVal sender As Object, ByVal e As EventArgs)
        ' A popup the module shows in its "ModalWindows" workspace sits inside the window that workspace opens.
        If _dialogs.Count > 0 AndAlso Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).SelectMany(Function(f) {f}.Concat(Descendants(Of Form)(f))).Any(Function(f) _dialogs.Peek()(f)) Then
            _dialogs.Dequeue()
            Return
        End If
        Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name.Contains("MessageBox"))
        If box Is Nothing Then
            Return
        End If
        ' Mono's message box draws its text itself and keeps it in a field.
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)).Trim()
        Dim buttons = box.Controls.OfType(Of Button)().ToDictionary(Function(b) b.Text.Replace("&", ""))
        ' A box the test did not expect is recorded as such and closed with its last button.
        MessageBoxes.Add(If(_answers.Count = 0, "Unexpected: " & text, text))
        buttons(If(_answers.Count = 0, buttons.Keys.Last(), _answers.Dequeue())).PerformClick()
    End Sub

    ''' <summary>Closes the shell's window as its close box does; True when it closed.</summary>
    Public Function CloseShell() As Boolean
        Shell.Close()
        Application.DoEvents()
        Return Shell.IsDisposed
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
        If Not Shell.IsDisposed Then
            Shell.Dispose()
        End If
    End Sub

End Class
