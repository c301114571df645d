Imports System.Windows.Forms
Imports FoodManagementServer
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports TALMEBEX.FoodManagement.Food
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.FoodManagementProxyService
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services

''' <summary>
''' The module started as a shell starts it: services in the root WorkItem, the workspace "MainWorkspace",
''' ModuleInitializer loaded; then the navigation's topic opens a view whose presenter is built and injected.
''' </summary>
Public Class ModuleStartTests

    ''' <summary>The shell's part: shows each view in a window and records what it was told.</summary>
    Private Class MainWorkspace
        Implements IWorkspace

        Public ReadOnly Shown As New List(Of Object)
        Public ReadOnly Closed As New List(Of Object)
        Public ReadOnly Window As New Form()

        Public Sub Show(ByVal smartPart As Object) Implements IWorkspace.Show
            Dim view As Control = DirectCast(smartPart, Control)
            Shown.Add(smartPart)
            Window.Controls.Add(view)
            view.Show()
            Window.Show()
            Application.DoEvents()
        End Sub

        Public Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
            Show(smartPart)
        End Sub

        Public Sub Close(ByVal smartPart As Object) Implements IWorkspace.Close
            If Shown.Contains(smartPart) Then
                Closed.Add(smartPart)
                Window.Controls.Remove(DirectCast(smartPart, Control))
            End If
        End Sub
    End Class

    ''' <summary>The shell's status bar: what the presenters send on "StatusUpdate".</summary>
    Public Class StatusBar
        Public ReadOnly Texts As New List(Of String)

        <EventSubscription("StatusUpdate", ThreadOption.UserInterface)>
        Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
            Texts.Add(e.Data)
        End Sub
    End Class

    <Fact>
    Public Sub CategoryNodeOpensTheCategoriesViewLoadedFromTheServerAndCloseYourViewClosesIt()
        ScreenDisplay.Ensure()
        Dim root As New WorkItem()
        root.Services.Add(Of IFoodManagementProxyService)(New FoodManagementService())
        root.Services.Add(Of IEntityTranslatorService)(New EntityTranslatorService())
        root.Services.Add(Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(New TALMEBEX.ErrorMessageController.Services.ErrorMessageService())
        root.Services.Add(Of TALMEBEX.LoginController.Interface.Services.ILoginService)(New TALMEBEX.LoginController.Services.LoginService())
        root.Services.Add(Of TALMEBEX.SecurityController.Interface.Services.ISecurityService)(New TALMEBEX.SecurityController.Services.SecurityService())
        root.Services.Add(Of TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService)(New TALMEBEX.SystemParameterController.Services.SystemParameterService())
        root.Services.Add(Of TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService)(New TALMEBEX.CacheConfigController.Services.CacheConfigService())
        root.Services.Add(Of TALMEBEX.CodeController.Interface.Services.ICodeService)(New TALMEBEX.CodeController.Services.CodeService())
        Dim workspace As New MainWorkspace()
        root.Workspaces.Add(workspace, "MainWorkspace")
        Dim status As New StatusBar()
        root.Items.Add(status)
        Try
            root.Items.AddNew(Of ModuleInitializer)().Load()
            root.EventTopics("nodeCategory").Fire(Me, EventArgs.Empty, Nothing, PublicationScope.Global)

            Dim view As FoodCategoryView = Assert.IsType(Of FoodCategoryView)(workspace.Shown.Single())
            Dim moduleWorkItem As WorkItem = root.WorkItems.Single()
            Dim loaded As cFoodDatasetEntity = Assert.IsType(Of cFoodDatasetEntity)(moduleWorkItem.State("FoodDatasetEntity"))
            Dim server As New FoodManagementService()
            Assert.Equal(server.GetFoods().FoodCategoryList.Select(Function(c) c.Name), loaded.cFoodCategoryList.Select(Function(c) c.Name))
            Assert.Equal({"Loading Food ....", "Ready"}, status.Texts)

            Dim closing As New EventArgs(Of Boolean)
            root.EventTopics("CloseYourView").Fire(Me, closing, Nothing, PublicationScope.Global)
            Assert.True(closing.Data)
            Assert.Equal({view}, workspace.Closed)
            Assert.Null(moduleWorkItem.State("FoodDatasetEntity"))
        Finally
            workspace.Window.Dispose()
        End Try
    End Sub

End Class
