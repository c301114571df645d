Imports FoodManagementServer
Imports TALMEBEX.FoodManagement.Food
Imports TALMEBEX.FoodManagementProxyService
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.UI

''' <summary>Starts the Food Management module in its shell.</summary>
Public Module Program

    ''' <summary>
    ''' Windows Forms needs the UI thread in a single-threaded apartment for COM-based features such
    ''' as the clipboard and common dialogs.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        ' Must run before any control is created, so it comes ahead of Start, which builds the
        ' shell.
        Application.EnableVisualStyles()
        Application.Run(Start())
    End Sub

    ''' <summary>
    ''' Builds the root WorkItem with the services the module asks for (the Food Management server is its
    ''' stand-in), the shell window with the workspaces "MainWorkspace" and "ModalWindows", and loads the module.
    ''' </summary>
    Public Function Start() As ShellForm
        ' Every service goes in before the shell is built, because the ShellForm constructor reads
        ' the delivery-method parameter through ISystemParameterService, asking for it with True;
        ' without that service in place the constructor would fail.
        Dim root As New WorkItem()
        With root.Services
            .Add(Of IFoodManagementProxyService)(New FoodManagementService())
            .Add(Of IEntityTranslatorService)(New EntityTranslatorService())
            .Add(Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(New TALMEBEX.ErrorMessageController.Services.ErrorMessageService())
            .Add(Of TALMEBEX.LoginController.Interface.Services.ILoginService)(New TALMEBEX.LoginController.Services.LoginService())
            .Add(Of TALMEBEX.SecurityController.Interface.Services.ISecurityService)(New TALMEBEX.SecurityController.Services.SecurityService())
            .Add(Of TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService)(New TALMEBEX.SystemParameterController.Services.SystemParameterService())
            .Add(Of TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService)(New TALMEBEX.CacheConfigController.Services.CacheConfigService())
            .Add(Of TALMEBEX.CodeController.Interface.Services.ICodeService)(New TALMEBEX.CodeController.Services.CodeService())
        End With
        ' The shell comes before the workspaces because MainWorkspace docks views into the shell's
        ' panel and WindowWorkspace is built over the form.
        Dim shell As New ShellForm(root)
        root.Workspaces.Add(New MainWorkspace(shell.WorkspacePanel), "MainWorkspace")
        root.Workspaces.Add(New WindowWorkspace(shell), "ModalWindows")
        ' Adding the shell to Items lets the WorkItem connect its EventSubscription methods, such
        ' as StatusUpdate and AddSaveTask, to their topics.
        root.Items.Add(shell)
        ' The module loads last, once services, workspaces and the shell exist, since loading may
        ' show views and publish topics.
        root.Items.AddNew(Of ModuleInitializer)().Load()
        Return shell
    End Function

End Module

''' <summary>"MainWorkspace": shows one view at a time, filling the shell's panel.</summary>
Friend Class MainWorkspace
    Implements IWorkspace

    Private ReadOnly _panel As Panel

    Public Sub New(ByVal panel As Panel)
        _panel = panel
    End Sub

    ''' <summary>
    ''' Show never removes an earlier view, so only one view at a time holds if each is closed
    ''' before the next is shown. A Form loses its border so it shows without a caption inside the
    ''' panel.
    ''' </summary>
    Public Sub Show(ByVal smartPart As Object) Implements IWorkspace.Show
        ' DirectCast throws InvalidCastException if the smart part is not a Control.
        Dim view As Control = DirectCast(smartPart, Control)
        If TypeOf view Is Form Then
            DirectCast(view, Form).FormBorderStyle = FormBorderStyle.None
        End If
        view.Dock = DockStyle.Fill
        _panel.Controls.Add(view)
        view.Show()
    End Sub

    ''' <summary>
    ''' The smart-part info is ignored; both overloads show a view the same way.
    ''' </summary>
    Public Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
        Show(smartPart)
    End Sub

    Public Sub Close(ByVal smartPart As Object) Implements IWorkspace.Close
        ' TryCast gives Nothing for a non-Control, which Contains reports as absent, so closing an
        ' object that is not shown does nothing.
        If _panel.Controls.Contains(TryCast(smartPart, Control)) Then
            _panel.Controls.Remove(DirectCast(smartPart, Control))
        End If
    End Sub

End Class
