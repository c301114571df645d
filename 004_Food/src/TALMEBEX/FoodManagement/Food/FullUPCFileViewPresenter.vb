' Either asks the service to send a full UPC file or builds and writes one here, depending on the
' EBT.EBTDeliveryMethod system parameter. When it is "Online", RequestUPCData only passes the
' pricing choice to RequestToSendUPCFile. Otherwise CreateFullUPCFile loads foods and, if asked,
' peer group pricing, and registers session-bound translators to convert them. It then builds UPC
' detail records, writes just that record list through the service and unregisters the translators
' in its Finally. The system parameter service must be set before RequestUPCData or any parameter
' property is used.
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.FoodManagement.Food.EntityTranslators
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.FoodManagementProxyService
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services

Namespace TALMEBEX.FoodManagement.Food
	Public Class FullUPCFileViewPresenter
		Inherits Presenter(Of IFullUPCFileView)

		Private _workitem As Microsoft.Practices.CompositeUI.WorkItem
		Private _foodDatasetEntity As cFoodDatasetEntity
		Private _detailProductReadOnlyDatasetEntity As cDetailProductReadOnlyDatasetEntity
		Private _translator As IEntityTranslatorService
		Private _foodManagementService As IFoodManagementProxyService
		Private _systemParmService As SystemParameterController.Interface.Services.ISystemParameterService

		''' <summary>
		''' Backing cache for FoodPricingStateType, where Nothing means the parameter has not been
		''' read yet.
		''' </summary>
		Private _vendorPricingType As String

		<ServiceDependency()> _
		Public WriteOnly Property SystemParmService() As ISystemParameterService
			Set(ByVal value As ISystemParameterService)
				_systemParmService = value
			End Set
		End Property

		<ServiceDependency()> _
			Public WriteOnly Property RootWorkitem() As Microsoft.Practices.CompositeUI.WorkItem
			Set(ByVal value As Microsoft.Practices.CompositeUI.WorkItem)
				_workitem = value
			End Set
		End Property

		Public Sub New(<ServiceDependency()> ByVal foodmanagementService As IFoodManagementProxyService, _
									 <ServiceDependency()> ByVal translator As IEntityTranslatorService)
			_translator = translator
			_foodManagementService = foodmanagementService
		End Sub

		' Which peer group is used to price WIC for 50%.
		' Also can be used to determine whether or not to use peer group pricing.
		Friend ReadOnly Property WIC50PctPeerGroupNbr() As Integer
			Get
				' This expects the parameter to exist with an integer value, because no fallback
				' is applied here as it is in FoodPricingStateType.
				Return _systemParmService.GetSystemParameter("Vendor.WIC50%PeerGroupNbr").IntegerValue.Value
			End Get
		End Property

		' The name of the peer group used to price WIC for 50%.
		Friend ReadOnly Property WIC50PctName() As String
			Get
				Return _systemParmService.GetSystemParameter("Vendor.WIC50%Name").CharacterValue
			End Get
		End Property

		Friend ReadOnly Property FoodPricingStateType() As String
			Get
				' Read once per presenter and cached, so a changed setting is seen only by a new
				' presenter. If the parameter is missing or has no character value, the default
				' code is used.
				If _vendorPricingType Is Nothing Then
					' The default is assigned before the lookup, so a missing parameter still
					' leaves a non-Nothing cache and later calls skip the lookup.
					_vendorPricingType = "SD".AssignCode()
					Dim state As cSystemParameter = _systemParmService.GetSystemParameter("Vendor.PricingStateType")
					If state IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(state.CharacterValue) Then
						_vendorPricingType = state.CharacterValue
					End If
				End If

				Return _vendorPricingType
			End Get
		End Property

		Public Overrides Sub OnViewReady()
			MyBase.OnViewReady()
    End Sub

    Public Sub OnCloseView()
      CloseView()
    End Sub

		Public Sub RequestUPCData()
			' Only the online method skips building the file locally, and any other value, a blank
			' value or a missing parameter takes the CreateFullUPCFile path.
			Dim EBTdeliveryMethodParameter As cSystemParameter = _systemParmService.GetSystemParameter("EBT.EBTDeliveryMethod")
					If EBTdeliveryMethodParameter IsNot Nothing AndAlso _
						 Not String.IsNullOrWhiteSpace(EBTdeliveryMethodParameter.CharacterValue) AndAlso _
						 EBTdeliveryMethodParameter.CharacterValue.IsEqual("Online") Then
				' LockMouse and UnLockMouse are paired through Try/Finally, so the mouse and
				' cursor come back even if the service call throws.
				LockMouse()
				Try
				View.ShowMessage("Setting the Request Indicator ....")
				' DoEvents lets the label repaint before the blocking service call.
				Application.DoEvents()
				CType(View, FullUPCFile).Cursor = Cursors.WaitCursor
				_foodManagementService.RequestToSendUPCFile(View.UPCPricingIncluded)
				Finally
				UnLockMouse()
				CType(View, FullUPCFile).Cursor = Cursors.Default
				End Try
				' This follows End Try, so "Ready" shows only when the request succeeded, and an
				' exception skips it and propagates.
				View.ShowMessage("Ready")
				Application.DoEvents()
			Else
				CreateFullUPCFile(View.UPCPricingIncluded)
			End If
		End Sub

		Protected Sub CreateFullUPCFile(ByVal withPrices As Boolean)
			LockMouse()
			' It starts as Nothing so the Finally removes translators only if RegisterTranslators
			' actually ran, for example not when GetFoods throws first.
			Dim translators As List(Of IEntityTranslator) = Nothing
			Try
			View.ShowMessage("Loading Food ....")
			Application.DoEvents()
			CType(View, FullUPCFile).Cursor = Cursors.WaitCursor
			Dim foodDataset As FoodDatasetEntity = _foodManagementService.GetFoods()
			' Registration must come before the first Translate call, which relies on these
			' translators.
			translators = RegisterTranslators()
			_foodDatasetEntity = _translator.Translate(Of cFoodDatasetEntity)(foodDataset)

			Dim detailProductReadOnlyDataset As DetailProductReadOnlyDatasetEntity = Nothing
			' This is cleared on every run, so a run without prices never passes pricing data left
			' from an earlier run.
			_detailProductReadOnlyDatasetEntity = Nothing
			If withPrices Then
				View.ShowMessage("Loading Peer Group Pricing ....")
				Application.DoEvents()
				detailProductReadOnlyDataset = _foodManagementService.GetDetailProductsReadOnly()
				_detailProductReadOnlyDatasetEntity = _translator.Translate(Of cDetailProductReadOnlyDatasetEntity)(detailProductReadOnlyDataset)
				' The peer group table is loaded only when pricing is included, after the priced
				' dataset has been translated.
				_foodDatasetEntity.LoadPGHashtable()
			End If

			View.ShowMessage("Creating UPC File ....")
			Application.DoEvents()
			CType(View, FullUPCFile).Cursor = Cursors.WaitCursor
			' This is the first read of FoodPricingStateType, which caches the state type for the
			' life of this presenter.
			_foodDatasetEntity.InitializeAutomaticUpdates(True, withPrices, _detailProductReadOnlyDatasetEntity, FoodPricingStateType)

			View.ShowMessage("Writing UPC File ....")
			Application.DoEvents()
			CType(View, FullUPCFile).Cursor = Cursors.WaitCursor
			' A new dataset holding only the UPC detail record list is translated and sent, so
			' WriteUPCRecords gets those records and not the whole food data.
			Dim foodDatasetEntity_ReadNecessaryDataSet As New cFoodDatasetEntity
			With foodDatasetEntity_ReadNecessaryDataSet
				.cUPCDetailHostFileRecordList = _foodDatasetEntity.cUPCDetailHostFileRecordList
			End With
			_foodManagementService.WriteUPCRecords(_translator.Translate(Of FoodDatasetEntity)(foodDatasetEntity_ReadNecessaryDataSet))

			foodDatasetEntity_ReadNecessaryDataSet.Dispose()
			foodDatasetEntity_ReadNecessaryDataSet = Nothing

			foodDataset.Dispose()
			foodDataset = Nothing

			' The translated dataset is published to the WorkItem state only after the write
			' succeeds, and a failure leaves the earlier state value in place.
			WorkItem.State("FoodDatasetEntity") = _foodDatasetEntity
			Finally
			If translators IsNot Nothing Then RemoveTranslators(translators)
			UnLockMouse()
			CType(View, FullUPCFile).Cursor = Cursors.Default
			End Try
			' "File Finished" sits after End Try, so it appears only when every step succeeded.
			View.ShowMessage("File Finished")
		End Sub

		Private Function RegisterTranslators() As List(Of IEntityTranslator)
			Dim loginService As TALMEBEX.LoginController.Interface.Services.ILoginService = WorkItem.Services.Get(Of TALMEBEX.LoginController.Interface.Services.ILoginService)(True)
			' The session ID goes to the dataset-level translators, and the staff ID and user
			' names go to the row-level ones.
			Dim ID As Guid = loginService.GetStfpID
			Dim sessionID As Guid = loginService.GetSessionID
			Dim userNames As Dictionary(Of Guid, String) = loginService.GetUserNames

			' Every instance is both registered and kept in this list, so RemoveTranslators can
			' unregister exactly these instances later.
			Dim translators As New List(Of IEntityTranslator)
			' Registration goes to the WorkItem's translator service, while the translation calls
			' use the service passed to the constructor.
			Dim translatorService As IEntityTranslatorService = WorkItem.Services.Get(Of IEntityTranslatorService)(True)
			With translatorService
				Dim translator As IEntityTranslator = New FoodDatasetTranslator(sessionID)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New FoodCategoryTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New ManufacturerTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New ContainerPeerGroupTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New DetailProductPeerGroupTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New DetailProductAPLTypeTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New DetailProductTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New ProdContainerTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New ProductTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New PeerGroupTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)

				translator = New DetailProductReadOnlyDatasetTranslator(sessionID)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New DetailProductPeerGroupReadOnlyTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New DetailProductReadOnlyTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New UPCRebateRateROTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)

				translator = New FileTraceDatasetTranslator(sessionID)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New FileTraceTranslator(ID, userNames)
				translators.Add(translator)
				.RegisterEntityTranslator(translator)

				' These two record translators are built without any login data.
				translator = New UPCDetailHostFileRecordTranslator
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
				translator = New UPCPricingHostFileRecordTranslator
				translators.Add(translator)
				.RegisterEntityTranslator(translator)
			End With

			Return translators
		End Function

		Private Sub RemoveTranslators(ByVal translators As List(Of IEntityTranslator))
			' The same WorkItem service used for registration is fetched again, so removal matches
			' the instances added by RegisterTranslators.
			Dim translatorService As IEntityTranslatorService = WorkItem.Services.Get(Of IEntityTranslatorService)(True)
			For Each translator As IEntityTranslator In translators
				translatorService.RemoveEntityTranslator(translator)
				translator = Nothing
			Next translator
		End Sub

	End Class
End Namespace
