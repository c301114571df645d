Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace TALMEBEX.Infrastructure.[Interface]

    ''' <summary>A module's controller, built in its ControlledWorkItem; Run starts the module.</summary>
    Public Class WorkItemController

        Private _workItem As WorkItem

        <ServiceDependency()> _
        Public Property WorkItem() As WorkItem
            Get
                Return _workItem
            End Get
            Set(ByVal value As WorkItem)
                _workItem = value
            End Set
        End Property

        Public Overridable Sub Run()
        End Sub

        ''' <summary>Builds the view (and its presenter) in the WorkItem and shows it in the named workspace.</summary>
        Protected Function ShowViewInWorkspace(Of TView)(ByVal workspaceName As String) As TView
            Dim view As TView = WorkItem.SmartParts.AddNew(Of TView)()
            WorkItem.Workspaces(workspaceName).Show(view)
            Return view
        End Function

        Protected Function ShowViewInWorkspace(Of TView)(ByVal smartPartInfo As ISmartPartInfo, ByVal workspaceName As String) As TView
            Dim view As TView = WorkItem.SmartParts.AddNew(Of TView)()
            WorkItem.Workspaces(workspaceName).Show(view, smartPartInfo)
            Return view
        End Function

    End Class

    ''' <summary>A child WorkItem that builds its controller as soon as it joins its parent.</summary>
    Public Class ControlledWorkItem(Of TController)
        Inherits WorkItem

        Private _controller As TController

        Public ReadOnly Property Controller() As TController
            Get
                Return _controller
            End Get
        End Property

        Protected Overrides Sub OnInitialized()
            MyBase.OnInitialized()
            _controller = Items.AddNew(Of TController)()
        End Sub

    End Class

End Namespace
