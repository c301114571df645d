Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

''' <summary>
''' The shell's window: the navigation tree (each node publishes the topic of its name, after "Food Node
''' Selected" for a food node and "CloseYourView" to the view shown), the workspace panel, the messages the
''' views send ("ShowMessages"), the status text ("StatusUpdate"), the Save of the view shown ("AddSaveTask")
''' and the Full UPC File ("ShowFullUPCFile").
''' </summary>
Public Class ShellForm
    Inherits Form

    ''' <summary>
    ''' Set once in the constructor; the shell reads services, state and event topics through it.
    ''' </summary>
    Private ReadOnly _rootWorkItem As WorkItem
    ''' <summary>
    ''' HideSelection False keeps the selected node highlighted while focus is elsewhere, so the
    ''' node of the open view stays marked.
    ''' </summary>
    Private ReadOnly _tree As New TreeView() With {.Name = "tvNavigation", .Dock = DockStyle.Left, .Width = 240, .HideSelection = False}
    Private ReadOnly _messages As New ListBox() With {.Name = "lstMessages", .Dock = DockStyle.Bottom, .Height = 80}
    Private ReadOnly _status As New ToolStripStatusLabel() With {.Name = "lblStatus"}
    ''' <summary>
    ''' Starts disabled, so Save cannot be clicked before a view has registered a task through
    ''' AddSaveTask.
    ''' </summary>
    Private ReadOnly _save As New ToolStripButton("&Save") With {.Name = "btnSave", .Enabled = False}
    Private ReadOnly _foodNode As TreeNode
    ''' <summary>
    ''' The save task of the view shown, or Nothing. Each AddSaveTask replaces it, and only a
    ''' RemoveSaveTask for this same task clears it.
    ''' </summary>
    Private _saveTask As SaveTask

    Public ReadOnly WorkspacePanel As New Panel() With {.Name = "pnlWorkspace", .Dock = DockStyle.Fill, .AutoScroll = True}

    Public Sub New(ByVal rootWorkItem As WorkItem)
        _rootWorkItem = rootWorkItem
        Text = "Food Management"
        Size = New Size(1220, 860)
        ' Node keys double as event topic names: AfterSelect fires the topic named by the selected
        ' node's key, so renaming a key changes the topic a view must subscribe to.
        _foodNode = _tree.Nodes.Add("nodeFood", "Food")
        _foodNode.Nodes.Add("nodeUPCQuickSearch", "UPC Quick Search")
        _foodNode.Nodes.Add("nodeCategory", "Food Categories")
        ' The module opens the subcategories of the delivery method in force only.
        If DeliveryMethod = "FI" Then _foodNode.Nodes.Add("nodeSubcategory", "Food Subcategories")
        ' With any other value of the parameter neither subcategory node is added; "FI" and "EBT"
        ' each add one.
        If DeliveryMethod = "EBT" Then _foodNode.Nodes.Add("nodeSubcategoryDetails", "Subcategories and Containers")
        _foodNode.Nodes.Add("nodeContainerDetails", "Container Details")
        _foodNode.Nodes.Add("nodeProductDetails", "UPC Detail Products")
        _foodNode.Nodes.Add("nodePeerGroupPricing", "Container Peer Group Pricing")
        _foodNode.Nodes.Add("nodeSubcategoryPGPricing", "Subcategory Peer Group Pricing")
        _foodNode.Nodes.Add("nodeEBTPeerGroupPricing", "UPC Peer Group Pricing")
        _tree.ExpandAll()
        Dim tools As New ToolStrip()
        tools.Items.Add(_save)
        ' The Full UPC File button publishes ShowFullUPCFile with empty args and does not ask the
        ' view shown to close first.
        tools.Items.Add(New ToolStripButton("&Full UPC File", Nothing, Sub(s, e) Fire("ShowFullUPCFile", EventArgs.Empty)) With {.Name = "btnFullUPCFile"})
        Dim statusBar As New StatusStrip()
        statusBar.Items.Add(_status)
        ' Docking runs in reverse order of this array: the status bar and tool strip take the
        ' bottom and top edges first, the tree then takes 240 pixels on the left, the message list
        ' 80 at the bottom, and the panel fills what is left.
        Controls.AddRange(New Control() {WorkspacePanel, _messages, _tree, tools, statusBar})
        ' BeforeSelect runs before AfterSelect, so the old view is asked to close before the new
        ' node's topic fires; a cancel there leaves both the selection and the view as they were.
        AddHandler _tree.BeforeSelect, AddressOf OnBeforeSelect
        AddHandler _tree.AfterSelect, Sub(s, e) Fire(e.Node.Name, EventArgs.Empty)
        AddHandler _save.Click, Sub(s, e) _saveTask.Run()
    End Sub

    Public ReadOnly Property RootWorkItem As WorkItem
        Get
            Return _rootWorkItem
        End Get
    End Property

    ''' <summary>
    ''' Read from the service on every access, not cached; the constructor reads it twice, once for
    ''' each subcategory node test.
    ''' </summary>
    Private ReadOnly Property DeliveryMethod As String
        Get
            Return _rootWorkItem.Services.Get(Of TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService)(True).GetSystemParameter("System.FoodBenefitDeliveryMethod").CharacterValue
        End Get
    End Property

    ''' <summary>
    ''' Every topic the shell publishes goes out with global scope through the root WorkItem, with
    ''' Me as sender.
    ''' </summary>
    Private Sub Fire(ByVal topic As String, ByVal e As EventArgs)
        _rootWorkItem.EventTopics(topic).Fire(Me, e, Nothing, PublicationScope.Global)
    End Sub

    ''' <summary>True when the view shown agrees to close (it may save or ask first).</summary>
    Private Function CloseView() As Boolean
        ' Starts True, so with no subscriber to CloseYourView the close goes ahead; the result is
        ' whatever Data holds after the subscribers have run.
        Dim e As New EventArgs(Of Boolean)(True)
        Fire("CloseYourView", e)
        Return e.Data
    End Function

    Private Sub OnBeforeSelect(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs)
        ' Food Node Selected goes out only for the Food node and its direct children, and before
        ' CloseYourView, so it fires even when the view then refuses to close.
        If e.Node Is _foodNode OrElse e.Node.Parent Is _foodNode Then
            Fire("Food Node Selected", EventArgs.Empty)
        End If
        ' Cancelling keeps the old node selected, so AfterSelect does not fire and no new view is
        ' asked for.
        e.Cancel = Not CloseView()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' A refusal keeps the window open; the base call still runs, so FormClosing handlers see
        ' the cancel flag.
        e.Cancel = Not CloseView()
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' Views ask for a node by its key; setting SelectedNode goes through BeforeSelect and
    ''' AfterSelect as a click does, so the view shown is asked to close first.
    ''' </summary>
    <EventSubscription("Select Treenode By Name", ThreadOption.UserInterface)> _
    Public Sub OnSelectTreenodeByName(ByVal sender As Object, ByVal e As EventArgs(Of String))
        ' "nodeDetails" belongs to the module that owns manufacturers; the shell stands in for it and names the
        ' manufacturer the views asked for (State "ManufacturerID").
        If e.Data = "nodeDetails" Then
            ' State gives Nothing when no ManufacturerID is stored; the test in the lambda then
            ' matches no manufacturer and the status reads "none". CType throws if the state holds
            ' something other than a Guid.
            Dim id As Object = _rootWorkItem.State("ManufacturerID")
            ' GetFoods runs on every such request, so the name shown is the one the proxy holds at
            ' that moment.
            Dim asked = _rootWorkItem.Services.Get(Of TALMEBEX.FoodManagementProxyService.IFoodManagementProxyService)(True).GetFoods().ManufacturerList.FirstOrDefault(Function(m) id IsNot Nothing AndAlso m.ID = CType(id, Guid))
            _status.Text = "Manufacturer asked for: " & If(asked Is Nothing, "none", asked.Name)
            Return
        End If
        Dim found As TreeNode() = _tree.Nodes.Find(e.Data, True)
        ' Find searches all levels by key and takes the first match; no match, or the node already
        ' selected, leaves the tree untouched and no extra CloseYourView goes out.
        If found.Length > 0 AndAlso found(0) IsNot _tree.SelectedNode Then
            _tree.SelectedNode = found(0)
        End If
    End Sub

    <EventSubscription("StatusUpdate", ThreadOption.UserInterface)> _
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
        _status.Text = e.Data
    End Sub

    <EventSubscription("ShowMessages", ThreadOption.UserInterface)> _
    Public Sub OnShowMessages(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of cErrorMessage)))
        ' The list is replaced, not added to, so an empty message list clears what was shown.
        _messages.Items.Clear()
        For Each message As cErrorMessage In e.Data
            ' Only PublicErrorDc of each message is shown.
            _messages.Items.Add(message.PublicErrorDc)
        Next
    End Sub

    <EventSubscription("AddSaveTask", ThreadOption.UserInterface)> _
    Public Sub OnAddSaveTask(ByVal sender As Object, ByVal e As EventArgs(Of SaveTask))
        _saveTask = e.Data
        _save.Enabled = True
    End Sub

    <EventSubscription("RemoveSaveTask", ThreadOption.UserInterface)> _
    Public Sub OnRemoveSaveTask(ByVal sender As Object, ByVal e As EventArgs(Of SaveTask))
        ' Only the task currently held is cleared: a RemoveSaveTask for a task already replaced by
        ' a newer AddSaveTask leaves the newer one and the button enabled.
        If _saveTask Is e.Data Then
            _saveTask = Nothing
            _save.Enabled = False
        End If
    End Sub

End Class
