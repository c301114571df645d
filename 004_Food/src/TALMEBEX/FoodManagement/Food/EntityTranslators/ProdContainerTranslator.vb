Imports TALMEBEX.FoodManagement.Food.Interface
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports System.Collections.Generic
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LoginController.Services
Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
	''' <summary>
	''' BO-BE translator for the Prod Container Business Object and Entity
	''' </summary>
	Public Class ProdContainerTranslator
		Inherits EntityMapperTranslator(Of [Interface].BusinessEntities.cProdContainer, Services.FoodManagement.BusinessObjects.ProdContainer)

		''' <summary>
		''' Empty means no staff ID is fixed here, and GetStfpID then asks the login service.
		''' </summary>
		Dim _stfpId As Guid
		''' <summary>
		''' Staff ID to user name map. It stays Nothing until passed in or first needed by
		''' GetUserName.
		''' </summary>
		Dim _users As Dictionary(Of Guid, String)

#Region " Constructors "
		''' <summary>
		''' Constructor
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub
		''' <summary>
		''' Parameterized Constructor
		''' </summary>
		Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
			MyBase.new()
			_stfpId = stfpId
			_users = users
		End Sub

#End Region
#Region " Functions "
		''' <summary>
		''' Loads the StfpID
		''' </summary>
		Public Overridable Property StfpID() As Guid
			Get
				Return _stfpId
			End Get
			Set(ByVal Value As Guid)
				_stfpId = Value
			End Set
		End Property
		''' <summary>
		''' Gets the StfpID
		''' </summary>
		Private Function GetStfpID() As Guid
			Dim stfpId As Guid = Guid.Empty
			' Nothing for a Guid is Guid.Empty, so both tests match the same value. The login
			' service is asked afresh on every call, so a new record makes two calls, one for
			' insert and one for modify.
			If _stfpID.Equals(Nothing) OrElse _stfpID.Equals(Guid.Empty) Then
				stfpId = New LoginService().GetStfpID()

			Else
				stfpId = _stfpID
			End If
			Return stfpId
		End Function
		''' <summary>
		''' gets the user name
		''' </summary>
		Private Function GetUserName(ByVal id As Guid) As String
			Dim passedValue As String = String.Empty

			' The map is loaded once per instance. If the service returns Nothing, the load is
			' tried again on the next call.
			If _users Is Nothing Then
				Dim logSrv As LoginController.Interface.Services.ILoginService = New LoginController.Services.LoginService()
				_users = logSrv.GetUserNames()
			End If
			' An unknown ID, including Guid.Empty, yields an empty string rather than an error.
			If _users IsNot Nothing Then
				If _users.ContainsKey(id) = True Then
					passedValue = _users(id)
				End If
			End If
		
			Return passedValue
		End Function
#End Region
#Region "Overriden"
		''' <summary>
		''' Overriddent translation function
		''' </summary>
		Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As [Interface].BusinessEntities.cProdContainer) As Services.FoodManagement.BusinessObjects.ProdContainer
			Dim passedValue As New Services.FoodManagement.BusinessObjects.ProdContainer
			passedValue.isNew = value.isNew
			passedValue.isChanged = value.isChanged
			passedValue.ID = value.ID
			passedValue.Prod_ID = value.Prod_ID
			passedValue.UnitsPerContainerNr = value.UnitsPerContainerNr
			passedValue.ContainerSizeCd = value.ContainerSizeCd
			passedValue.FIDc = value.FIDc
			passedValue.PreparedSizeNr = value.PreparedSizeNr
			passedValue.OPCon_ID = value.OPCon_ID
			passedValue.OPCon_OptEquivalentRt = value.OPCon_OptEquivalentRt
			passedValue.MaxOverridePriceAmt = value.MaxOverridePriceAmt
			' Only new records get insert stamps. Existing ones carry their stored insert staff
			' and time back unchanged.
			If value.isNew = True Then
				passedValue.InsertStfpID = GetStfpID()
			Else
				passedValue.InsertStfpID = value.InsertStfpID
			End If
			If value.isNew = True Then
				passedValue.InsertDt = DateTime.UtcNow
			Else
				passedValue.InsertDt = value.InsertDt
			End If

			' A new record also counts as modified, so its modify stamp is set along with the
			' insert stamp. Each UtcNow is read separately, so InsertDt and ModifyDt can differ by
			' a few ticks.
			If value.isChanged = True Or value.isNew = True Then
				passedValue.ModifyStfpID = GetStfpID()
			Else
				passedValue.ModifyStfpID = value.ModifyStfpID
			End If

			If value.isChanged = True Or value.isNew = True Then
				passedValue.ModifyDt = DateTime.UtcNow
			Else
				passedValue.ModifyDt = value.ModifyDt
			End If

			passedValue.DirectShipCandidateIn = value.DirectShipCandidateIn
			passedValue.PriceResendIn = value.PriceResendIn
			passedValue.CombineAverageIn = value.CombineAverageIn
			passedValue.ProrateToZeroIn = value.ProrateToZeroIn
			passedValue.Prorate2Pct = value.Prorate2Pct
			passedValue.Prorate1Pct = value.Prorate1Pct
			' EffectiveDt holds the local form of the saved value. If it still matches, the user
			' left it alone, so the exact saved value goes back and the conversion cannot shift
			' it. For example, 05:00 saved shows as 00:00 at UTC-5, and 05:00 is returned.
			' Otherwise the edited local value is sent as entered.
			If value.EffectiveDtAsSaved.ToLocalTime().Equals(value.EffectiveDt) Then
				passedValue.EffectiveDt = value.EffectiveDtAsSaved
			Else
				passedValue.EffectiveDt = value.EffectiveDt
			End If
			' Same rule as the effective date: an untouched end date is sent back in its saved
			' form.
			If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
				passedValue.EndDt = value.EndDtAsSaved
			Else
				passedValue.EndDt = value.EndDt
			End If
			passedValue.MinOverridePriceAmt = value.MinOverridePriceAmt
            passedValue.AllowWithInfantIn = value.AllowWithInfantIn

			' ToArray on a list that is Nothing throws, so the entity must always carry all four
			' child lists, even when empty.
			passedValue.ContainerPeerGroupList = service.Translate(Of Services.FoodManagement.BusinessObjects.ContainerPeerGroup())(value.cContainerPeerGroupList.ToArray)

			' Deleted rows are sent along with live ones so the service receives the removals in
			' the same object.
			passedValue.ContainerPeerGroupDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.ContainerPeerGroup())(value.cContainerPeerGroupDeletedList.ToArray)

			' Loop and translate all product
			passedValue.DetailProductList = service.Translate(Of Services.FoodManagement.BusinessObjects.DetailProduct())(value.cDetailProductList.ToArray)

			' Loop and translate all deleted product
			passedValue.DetailProductDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.DetailProduct())(value.cDetailProductDeletedList.ToArray)

			Return passedValue
		End Function
		''' <summary>
		''' Overridden Service to Business Function
		''' </summary>
		Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Services.FoodManagement.BusinessObjects.ProdContainer) As [Interface].BusinessEntities.cProdContainer

			Dim passedValue As New [Interface].BusinessEntities.cProdContainer
			' Clear out the old original values
			passedValue.OriginalValues.Clear()

			' Each field is both set and recorded in OriginalValues so later edits can be compared
			' with what was loaded.
			passedValue.ID = value.ID
			passedValue.OriginalValues.Add("ID", value.ID)
			passedValue.Prod_ID = value.Prod_ID
			passedValue.OriginalValues.Add("Prod_ID", value.Prod_ID)
			passedValue.UnitsPerContainerNr = value.UnitsPerContainerNr
			passedValue.OriginalValues.Add("UnitsPerContainerNr", value.UnitsPerContainerNr)
			passedValue.ContainerSizeCd = value.ContainerSizeCd
			passedValue.OriginalValues.Add("ContainerSizeCd", value.ContainerSizeCd)
			passedValue.FIDc = value.FIDc
			passedValue.OriginalValues.Add("FIDc", value.FIDc)
			passedValue.PreparedSizeNr = value.PreparedSizeNr
			passedValue.OriginalValues.Add("PreparedSizeNr", value.PreparedSizeNr)
			passedValue.OPCon_ID = value.OPCon_ID
			passedValue.OriginalValues.Add("OPCon_ID", value.OPCon_ID)
			passedValue.OPCon_OptEquivalentRt = value.OPCon_OptEquivalentRt
			passedValue.OriginalValues.Add("OPCon_OptEquivalentRt", value.OPCon_OptEquivalentRt)
			passedValue.MaxOverridePriceAmt = value.MaxOverridePriceAmt
			passedValue.OriginalValues.Add("MaxOverridePriceAmt", value.MaxOverridePriceAmt)
			passedValue.InsertStfpID = value.InsertStfpID
			passedValue.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
			passedValue.InsertDt = value.InsertDt
			passedValue.OriginalValues.Add("InsertDt", value.InsertDt)
			' ToLocalTime treats an Unspecified Kind as UTC, which matches values stamped with
			' UtcNow on save.
			passedValue.LocalInsertDt = value.InsertDt.ToLocalTime()
			passedValue.ModifyStfpID = value.ModifyStfpID
			passedValue.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
			passedValue.ModifiedUserName = GetUserName(value.ModifyStfpID)
			passedValue.ModifyDt = value.ModifyDt
			passedValue.OriginalValues.Add("ModifyDt", value.ModifyDt)
			' ModifiedDate formats the stored value and LocalModifiedDate the converted one, so
			' near midnight they can show different days. The "/" in the format becomes the
			' current culture's date separator.
			passedValue.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
			passedValue.LocalModifiedDt = value.ModifyDt.ToLocalTime()
			passedValue.LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")
			passedValue.DirectShipCandidateIn = value.DirectShipCandidateIn
			passedValue.OriginalValues.Add("DirectShipCandidateIn", value.DirectShipCandidateIn)
			passedValue.PriceResendIn = value.PriceResendIn
			passedValue.OriginalValues.Add("PriceResendIn", value.PriceResendIn)
			passedValue.CombineAverageIn = value.CombineAverageIn
			passedValue.OriginalValues.Add("CombineAverageIn", value.CombineAverageIn)
			passedValue.ProrateToZeroIn = value.ProrateToZeroIn
			passedValue.OriginalValues.Add("ProrateToZeroIn", value.ProrateToZeroIn)
			passedValue.Prorate2Pct = value.Prorate2Pct
			passedValue.OriginalValues.Add("Prorate2Pct", value.Prorate2Pct)
			passedValue.Prorate1Pct = value.Prorate1Pct
			passedValue.OriginalValues.Add("Prorate1Pct", value.Prorate1Pct)
			' EffectiveDt holds local time, while EffectiveDtAsSaved keeps the stored value for
			' the comparison in BusinessToService.
			passedValue.EffectiveDt = value.EffectiveDt.ToLocalTime()
			passedValue.EffectiveDtAsSaved = value.EffectiveDt
			' This is the date part of the stored value, not the local one. At UTC-5, 02:00 stored
			' is 21:00 the day before, so EffectiveDtDate and EffectiveDt.Date can differ.
			passedValue.EffectiveDtDate = value.EffectiveDt.Date
			' The local value is recorded here, unlike InsertDt and ModifyDt, so it compares
			' directly with the EffectiveDt the user edits.
			passedValue.OriginalValues.Add("EffectiveDt", passedValue.EffectiveDt)
			passedValue.EndDt = value.EndDt.ToLocalTime()
			passedValue.EndDtAsSaved = value.EndDt
			passedValue.EndDtDate = value.EndDt.Date
			passedValue.OriginalValues.Add("EndDt", passedValue.EndDt)
			passedValue.MinOverridePriceAmt = value.MinOverridePriceAmt
			passedValue.OriginalValues.Add("MinOverridePriceAmt", value.MinOverridePriceAmt)
			passedValue.AllowWithInfantIn = value.AllowWithInfantIn
			passedValue.OriginalValues.Add("AllowWithInfantIn", value.AllowWithInfantIn)

			passedValue.cContainerPeerGroupList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cContainerPeerGroup)(service.Translate(Of [Interface].BusinessEntities.cContainerPeerGroup())(value.ContainerPeerGroupList))

			passedValue.cContainerPeerGroupDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cContainerPeerGroup)(service.Translate(Of [Interface].BusinessEntities.cContainerPeerGroup())(value.ContainerPeerGroupDeletedList))

			' Loop and translate all product
			passedValue.cDetailProductList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cDetailProduct)(service.Translate(Of [Interface].BusinessEntities.cDetailProduct())(value.DetailProductList))

			' Loop and translate all deleted product
			passedValue.cDetailProductDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cDetailProduct)(service.Translate(Of [Interface].BusinessEntities.cDetailProduct())(value.DetailProductDeletedList))

			Return passedValue
		End Function

#End Region
	End Class
End Namespace
