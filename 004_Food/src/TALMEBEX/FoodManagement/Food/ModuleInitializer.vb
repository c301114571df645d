Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface

Namespace TALMEBEX.FoodManagement.Food

    ''' <summary>
    ''' Entry point the shell calls to load the food module.
    ''' </summary>
    Public Class ModuleInitializer
        Inherits ModuleInit
        ' _rootWorkItem is the root WorkItem of the parant shell or application
        ' The parent shell establishes a root WorkItem and subsequently instantiates the 
        ' Module Initializer, which then stores the root WorkItem
        Private _rootWorkItem As WorkItem

        ''' <summary>
        ''' ObjectBuilder picks this constructor and supplies the root WorkItem as a service
        ''' dependency, so the shell must register the root WorkItem before the module loads.
        ''' </summary>
        <InjectionConstructor()> _
        Public Sub New(<ServiceDependency()> ByVal rootWorkItem As WorkItem)
            _rootWorkItem = rootWorkItem
            ' _rootWorkItem is now assigned to the root WorkItem containing the parent application's 
            ' services and workitems.
        End Sub

        ''' Loads a Module into the host WorkItem and any child WorkItems.
        ''' Adds a ModuleController for this Module to the host and any child WorkItems
        Public Overrides Sub Load()
            ' Base loading runs before the child WorkItem is created. Everything the controller's
            ' Run adds goes into that new child WorkItem, not into the root.
            MyBase.Load()
            _rootWorkItem.WorkItems _
                         .AddNew(Of ControlledWorkItem(Of ModuleController))() _
                        .Controller.Run()
            ' The WorkItems collection (object of the WorkItemCollection class) 
            ' contains the AddNew() method,with the multiple versions. This one
            ' adds a new child WorkItem of the type specified in (Of...) 
            ' (obtained from the TALMEBEX.Infrastructure.Interface Namespace
            ' in this case).
            ' ControlledWorkItem has two important uses.
            ' 1. It supplies a Controller object. This Controller object derives
            '    from the type specified in (Of ...) [ModuleController, so that the Controller
            '    both inherits the capabilities of WorkItemController and may extend them
            '    itself if desired], and instantiates it by default. This controller object 
            '    contains the .Run() method, which adds any additional services, views, or commandhandlers
            '    desired by the module, and which performs other startup housework governing the behavior of the module.
            '    Controller objects support extended control of the behavior of the module.
            ' 2. ControlledWorkItem also makes the WorkItemsCollection object available as the public property
            '    "WorkItems". This WorkItemsCollection property is utilized by the (Of ModuleController)
            '    object declared as a member of the ControlledWorkItem class, enabling it to access the services
            '    and collections (SmartParts, Views, Items, Workspaces, and Commands) of the object into which it
            '    is loaded.


        End Sub

    End Class

End Namespace
