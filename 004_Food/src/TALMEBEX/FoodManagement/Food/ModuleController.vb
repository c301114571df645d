' Hooks the Food module into the CAB shell. Its handlers are subscribed through the EventBroker by
' topic name and run on the UI thread. Navigation topics show the matching Food view in the
' "MainWorkspace" workspace, and popup topics show a dialog in "ModalWindows". After each view is
' shown, it is removed from the WorkItem's SmartParts. Two subcategory topics read the
' System.FoodBenefitDeliveryMethod system parameter, so only one of the two subcategory screens
' opens for a given setting. ModuleInitializer creates this controller inside a ControlledWorkItem
' and calls Run when the module loads.
Imports TALMEBEX.Infrastructure
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library

Imports TALMEBEX.FoodManagement.Food.Interface.ServiceAgents
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Imports TALMEBEX.SystemParameterController.Interface.Services

Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Library.ServiceAgents


Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Utility
Imports Microsoft.Practices.CompositeUI.Services
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.WinForms

Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Infrastructure.Control

Namespace TALMEBEX.FoodManagement.Food

    Public Class ModuleController
        Inherits WorkItemController

#Region "Methods"
#Region "IModuleController"
        ''' <summary>
        ''' Run is called at Module initialization.  Each Module should override this method and
        ''' properly handle Infrastructure.  Each module is responsible for adding services, views
        ''' components, etc; all other infrastructure tasks should be initiated at the application
        ''' level.
        ''' </summary>
        Public Overrides Sub Run()
            AddServices()
            ExtendMenu()
            ExtendToolStrip()
            AddViews()
        End Sub
#End Region

#Region "Private Methods"
        Private Sub AddServices()
        End Sub

        Private Sub ExtendMenu()
        End Sub

        Private Sub ExtendToolStrip()
        End Sub

        Private Sub AddViews()
        End Sub

        Private Sub RegisterEntityTranslators()
            Dim loginSvc As ILoginService = _
                Me.WorkItem.Services.Get(Of ILoginService)(True)
            Dim stfp_id As Guid = loginSvc.GetStfpID()
            Dim session_id As Guid = loginSvc.GetSessionID()
            Dim users As Dictionary(Of Guid, String) = loginSvc.GetUserNames()

            Dim svc As IEntityTranslatorService = _
                    Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)

            svc.RegisterEntityTranslator(New EntityTranslators.FoodDatasetTranslator(session_id))

            svc.RegisterEntityTranslator(New EntityTranslators.FoodCategoryTranslator(stfp_id, users))
            svc.RegisterEntityTranslator(New EntityTranslators.ManufacturerTranslator(stfp_id, users))
            svc.RegisterEntityTranslator(New EntityTranslators.ContainerPeerGroupTranslator(stfp_id, users))
            svc.RegisterEntityTranslator(New EntityTranslators.DetailProductPeerGroupTranslator(stfp_id, users))
            svc.RegisterEntityTranslator(New EntityTranslators.DetailProductAPLTypeTranslator(stfp_id, users))
            svc.RegisterEntityTranslator(New EntityTranslators.DetailProductTranslator(stfp_id, users))
            svc.RegisterEntityTranslator(New EntityTranslators.ProdContainerTranslator(stfp_id, users))
            svc.RegisterEntityTranslator(New EntityTranslators.ProductTranslator(stfp_id, users))
            svc.RegisterEntityTranslator(New EntityTranslators.PeerGroupTranslator(stfp_id, users))

        End Sub
#End Region
#Region "Event Handlers"

        ''' Adds Subscriber for the nodeUPCQuickSearch event of class UPCQuickSearchView
        <EventSubscription("nodeUPCQuickSearch", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowUPCQuickSearch(ByVal sender As Object, ByVal e As EventArgs)
            ' The view is shown first and only then dropped from the WorkItem's SmartParts
            ' collection. Every view handler below repeats this show-then-remove pairing.
            Dim view As UPCQuickSearchView = Me.ShowViewInWorkspace(Of UPCQuickSearchView)("MainWorkspace")
            MyBase.WorkItem.SmartParts.Remove(view)
        End Sub

        ''' Adds Subscriber for the nodeCategory event of class FoodCategoryView
        <EventSubscription("nodeCategory", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowFoodCategories(ByVal sender As Object, ByVal e As EventArgs)
            Dim view As FoodCategoryView = Me.ShowViewInWorkspace(Of FoodCategoryView)("MainWorkspace")
            MyBase.WorkItem.SmartParts.Remove(view)
        End Sub

        ''' Adds Subscriber for the nodeSubcategory event of class FoodSubcategoryMenuView
        <EventSubscription("nodeSubcategory", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowFoodSubcategories(ByVal sender As Object, ByVal e As EventArgs)
            'Check Food Benefit Delivery Method to choose which screen to use
            Dim svc As ISystemParameterService = Me.WorkItem.Services.Get(Of ISystemParameterService)(True)
            ' The parameter is read on every event, not cached, so a changed setting takes effect
            ' on the next click. It must be found, because its CharacterValue is read without a
            ' Nothing check.
            Dim sysFoodBenefitDeliveryMethod As cSystemParameter = svc.GetSystemParameter("System.FoodBenefitDeliveryMethod")
            ' Only "FI" opens the subcategory screen. Any other value, "EBT" included, makes this
            ' event do nothing; the EBT case is handled by the nodeSubcategoryDetails handler
            ' instead.
            If sysFoodBenefitDeliveryMethod.CharacterValue = "FI" Then
                Dim view As FoodSubcategoryView = Me.ShowViewInWorkspace(Of FoodSubcategoryView)("MainWorkspace")
                MyBase.WorkItem.SmartParts.Remove(view)
            End If
        End Sub

        ''' Adds Subscriber for the nodeSubcategoryDetails event of class FoodSubcategoryContainerView
        <EventSubscription("nodeSubcategoryDetails", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowFoodContainerSubcategories(ByVal sender As Object, ByVal e As EventArgs)
            'Check Food Benefit Delivery Method to choose which screen to use
            Dim svc As ISystemParameterService = Me.WorkItem.Services.Get(Of ISystemParameterService)(True)
            Dim sysFoodBenefitDeliveryMethod As cSystemParameter = svc.GetSystemParameter("System.FoodBenefitDeliveryMethod")
            ' The mirror of the "FI" check: only "EBT" opens the container-based subcategory
            ' screen, and any other value leaves this event without effect.
            If sysFoodBenefitDeliveryMethod.CharacterValue = "EBT" Then
                Dim view As FoodSubcategoryContainerView = Me.ShowViewInWorkspace(Of FoodSubcategoryContainerView)("MainWorkspace")
                MyBase.WorkItem.SmartParts.Remove(view)
            End If
        End Sub

        ''' Adds Subscriber for the nodeContainerDetails event of class ContainerDetailsView
        <EventSubscription("nodeContainerDetails", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowContainerDetails(ByVal sender As Object, ByVal e As EventArgs)
            Dim view As ContainerDetailsView = Me.ShowViewInWorkspace(Of ContainerDetailsView)("MainWorkspace")
            MyBase.WorkItem.SmartParts.Remove(view)
        End Sub

        ''' Adds Subscriber for the nodeProductDetails event of class UPCDetailProductsView
        <EventSubscription("nodeProductDetails", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowUPCProductDetails(ByVal sender As Object, ByVal e As EventArgs)
            Dim view As UPCDetailProductsView = Me.ShowViewInWorkspace(Of UPCDetailProductsView)("MainWorkspace")
            MyBase.WorkItem.SmartParts.Remove(view)
        End Sub


        ''' Adds Subscriber for the nodePeerGroupPricing event of class ContainerPeerGroupPricingView
        <EventSubscription("nodePeerGroupPricing", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowContainerPeerGroupPricing(ByVal sender As Object, ByVal e As EventArgs)
            ' The nodePeerGroupPricing and nodeSubcategoryPGPricing topics both open this same
            ' ContainerPeerGroupPricingView.
            Dim view As ContainerPeerGroupPricingView = Me.ShowViewInWorkspace(Of ContainerPeerGroupPricingView)("MainWorkspace")
            MyBase.WorkItem.SmartParts.Remove(view)
        End Sub

        ''' Adds Subscriber for the nodeSubcategoryPGPricing event of class ContainerPeerGroupPricingView
        <EventSubscription("nodeSubcategoryPGPricing", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowSubcategoryPeerGroupPricing(ByVal sender As Object, ByVal e As EventArgs)
            Dim view As ContainerPeerGroupPricingView = Me.ShowViewInWorkspace(Of ContainerPeerGroupPricingView)("MainWorkspace")
            MyBase.WorkItem.SmartParts.Remove(view)
        End Sub

        ''' Adds Subscriber for the nodeEBTPeerGroupPricing event of class UPCPeerGroupPricingView
        <EventSubscription("nodeEBTPeerGroupPricing", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowUPCPeerGroupPricing(ByVal sender As Object, ByVal e As EventArgs)
            ' The EBT peer-group topic uses the UPC-level pricing view rather than the container
            ' one.
            Dim view As UPCPeerGroupPricingView = Me.ShowViewInWorkspace(Of UPCPeerGroupPricingView)("MainWorkspace")
            MyBase.WorkItem.SmartParts.Remove(view)
        End Sub

#End Region
#End Region
#Region "Local Events"

        ''' Shows the Check Digit Tool popup
        <EventSubscription("CheckDigitToolPopup", Thread:=ThreadOption.UserInterface)> _
        Public Sub onCheckDigitToolPopup(ByVal sender As Object, ByVal e As EventArgs(Of cDetailProduct))
            ' The dialog info carries the window title that the ModalWindows workspace shows for
            ' this popup.
            Dim dsiCheckDigitTool As New Library.UI.DialogSmartPartInfo()
            dsiCheckDigitTool.Title = "Check Digit Tool"
            ' AddNew creates the popup inside the WorkItem, so it is built with the WorkItem's
            ' services. CurrentUPC is then set from the event's cDetailProduct payload before
            ' Show, so the popup already has its product when it is displayed.
            Dim CheckDigitToolView As CheckDigitToolPopup = WorkItem.SmartParts.AddNew(Of CheckDigitToolPopup)()
            CheckDigitToolView.CurrentUPC = e.Data
            WorkItem.Workspaces("ModalWindows").Show(CheckDigitToolView, dsiCheckDigitTool)
            WorkItem.SmartParts.Remove(CheckDigitToolView)
        End Sub

        ''' Display the Full UPC File screen
        <EventSubscription("ShowFullUPCFile", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnShowFullUPCFile(ByVal sender As Object, ByVal e As EventArgs)
            ' Any failure while building or showing the Full UPC File dialog reaches the publisher
            ' as an ArgumentException carrying only the original message. The original exception
            ' type and stack trace are not attached as an inner exception.
            Try
                Dim dsiFullUPCFile As New Library.UI.DialogSmartPartInfo()
                dsiFullUPCFile.Title = "Full UPC File"
                ' This overload takes the dialog info, so the view opens in the "ModalWindows"
                ' workspace with the "Full UPC File" title rather than in "MainWorkspace".
                Dim FullUPCFileView As FullUPCFile = Me.ShowViewInWorkspace(Of FullUPCFile)(dsiFullUPCFile, "ModalWindows")
                WorkItem.SmartParts.Remove(FullUPCFileView)
            Catch argEx As Exception
                Throw New ArgumentException(argEx.Message)
            End Try
        End Sub


#End Region
    End Class
End Namespace
