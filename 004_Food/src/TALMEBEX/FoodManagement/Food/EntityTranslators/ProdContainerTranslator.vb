' Converts product container data in both directions between the client-side cProdContainer entity
' and the service-side ProdContainer business object. Going to the service, it copies the fields
' and fills the insert and modify audit fields from the current staff ID and the UTC clock, based
' on the isNew and isChanged flags. It also sends back the stored dates when the client's
' local-time copies were not edited. Coming from the service, it copies the fields and records a
' baseline in OriginalValues. It also adds local-time and formatted date copies and looks up the
' name of the user who last changed the record. Peer group and detail product child lists, both
' live and deleted, are passed to the translator service for their own translation.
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
		''' Staff ID used for the audit stamps. While it is Guid.Empty, GetStfpID asks the login
		''' service each time a stamp is needed.
		''' </summary>
		Dim _stfpId As Guid
		''' <summary>
		''' Map from staff ID to user name. If no map is supplied, GetUserName loads it on first use
		''' and keeps it for every later lookup by this instance.
		''' </summary>
		Dim _users As Dictionary(Of Guid, String)

#Region " Constructors "
		''' <summary>
		''' Constructor
		''' </summary>
		Public Sub New()
			' With neither a staff ID nor a name map, stamping and name lookup fall back to the
			' login service when first needed.
			MyBase.New()
		End Sub
		''' <summary>
		''' Parameterized Constructor
		''' </summary>
		Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
			' Passing a staff ID and a name map lets one instance translate many items without
			' calling the login service. Passing Guid.Empty or Nothing keeps the fallback.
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
				' Setting Guid.Empty makes GetStfpID go back to asking the login service.
				_stfpId = Value
			End Set
		End Property
		''' <summary>
		''' Gets the StfpID
		''' </summary>
		Private Function GetStfpID() As Guid
			Dim stfpId As Guid = Guid.Empty
			' A Guid is a value type, so Nothing compares as Guid.Empty and both tests catch the
			' unset case. The ID returned by the login service is not stored in the field, so each
			' call asks again.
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
			Dim userName As String = String.Empty

			' The map is fetched at most once per instance while the service returns a value. If
			' the service returns Nothing, the next call tries again.
			If _users Is Nothing Then
				Dim logSrv As LoginController.Interface.Services.ILoginService = New LoginController.Services.LoginService()
				_users = logSrv.GetUserNames()
			End If
			If _users IsNot Nothing Then
				' An ID that is not in the map gives an empty string instead of an error.
				If _users.ContainsKey(id) = True Then
					userName = _users(id)
				End If
			End If
		
			Return userName
		End Function
#End Region
#Region "Overriden"
		''' <summary>
		''' Overriddent translation function
		''' </summary>
		Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As [Interface].BusinessEntities.cProdContainer) As Services.FoodManagement.BusinessObjects.ProdContainer
			Dim svcContainer As New Services.FoodManagement.BusinessObjects.ProdContainer
			' Both flags are copied across, and they also decide the audit stamps below.
			svcContainer.isNew = value.isNew
			svcContainer.isChanged = value.isChanged
			svcContainer.ID = value.ID
			svcContainer.Prod_ID = value.Prod_ID
			svcContainer.UnitsPerContainerNr = value.UnitsPerContainerNr
			svcContainer.ContainerSizeCd = value.ContainerSizeCd
			svcContainer.FIDc = value.FIDc
			svcContainer.PreparedSizeNr = value.PreparedSizeNr
			svcContainer.OPCon_ID = value.OPCon_ID
			svcContainer.OPCon_OptEquivalentRt = value.OPCon_OptEquivalentRt
			svcContainer.MaxOverridePriceAmt = value.MaxOverridePriceAmt
			' A new record gets the current staff ID and UTC time as its insert stamp. An existing
			' record keeps the stamp it was loaded with, so saving again never changes who created
			' it.
			If value.isNew = True Then
				svcContainer.InsertStfpID = GetStfpID()
			Else
				svcContainer.InsertStfpID = value.InsertStfpID
			End If
			If value.isNew = True Then
				svcContainer.InsertDt = DateTime.UtcNow
			Else
				svcContainer.InsertDt = value.InsertDt
			End If

			' A new or changed record gets a fresh modify stamp, and an untouched record passes
			' its loaded values through. Example: isNew False and isChanged True keeps InsertDt
			' but sets ModifyDt to now.
			If value.isChanged = True Or value.isNew = True Then
				svcContainer.ModifyStfpID = GetStfpID()
			Else
				svcContainer.ModifyStfpID = value.ModifyStfpID
			End If

			If value.isChanged = True Or value.isNew = True Then
				svcContainer.ModifyDt = DateTime.UtcNow
			Else
				svcContainer.ModifyDt = value.ModifyDt
			End If

			svcContainer.DirectShipCandidateIn = value.DirectShipCandidateIn
			svcContainer.PriceResendIn = value.PriceResendIn
			svcContainer.CombineAverageIn = value.CombineAverageIn
			svcContainer.ProrateToZeroIn = value.ProrateToZeroIn
			svcContainer.Prorate2Pct = value.Prorate2Pct
			svcContainer.Prorate1Pct = value.Prorate1Pct
			' On the client, EffectiveDt holds the local-time form and EffectiveDtAsSaved holds
			' the stored value, as set in ServiceToBusiness. If the stored value converted to
			' local time still equals EffectiveDt, the user did not edit it, so the stored value
			' is sent back unchanged. Otherwise the edited value is sent as entered. Example:
			' 14:00 stored, shown as 09:00 at UTC-5, still 09:00 on save, so 14:00 is sent.
			If value.EffectiveDtAsSaved.ToLocalTime().Equals(value.EffectiveDt) Then
				svcContainer.EffectiveDt = value.EffectiveDtAsSaved
			Else
				svcContainer.EffectiveDt = value.EffectiveDt
			End If
			' Same test for the end date: an unedited local value sends back the stored value.
			If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
				svcContainer.EndDt = value.EndDtAsSaved
			Else
				svcContainer.EndDt = value.EndDt
			End If
			svcContainer.MinOverridePriceAmt = value.MinOverridePriceAmt
            svcContainer.AllowWithInfantIn = value.AllowWithInfantIn

			' Each child list is turned into an array and passed to the translator service, which
			' translates it element by element. Deleted items are sent in lists separate from the
			' live ones.
			svcContainer.ContainerPeerGroupList = service.Translate(Of Services.FoodManagement.BusinessObjects.ContainerPeerGroup())(value.cContainerPeerGroupList.ToArray)

			svcContainer.ContainerPeerGroupDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.ContainerPeerGroup())(value.cContainerPeerGroupDeletedList.ToArray)

			' Loop and translate all product
			svcContainer.DetailProductList = service.Translate(Of Services.FoodManagement.BusinessObjects.DetailProduct())(value.cDetailProductList.ToArray)

			' Loop and translate all deleted product
			svcContainer.DetailProductDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.DetailProduct())(value.cDetailProductDeletedList.ToArray)

			Return svcContainer
		End Function
		''' <summary>
		''' Overridden Service to Business Function
		''' </summary>
		Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Services.FoodManagement.BusinessObjects.ProdContainer) As [Interface].BusinessEntities.cProdContainer

			Dim clientContainer As New [Interface].BusinessEntities.cProdContainer
			' Clear out the old original values
			clientContainer.OriginalValues.Clear()

			' OriginalValues was emptied just before this, so only the values loaded here make up
			' the baseline. Each field below is set and also recorded under its property name.
			clientContainer.ID = value.ID
			clientContainer.OriginalValues.Add("ID", value.ID)
			clientContainer.Prod_ID = value.Prod_ID
			clientContainer.OriginalValues.Add("Prod_ID", value.Prod_ID)
			clientContainer.UnitsPerContainerNr = value.UnitsPerContainerNr
			clientContainer.OriginalValues.Add("UnitsPerContainerNr", value.UnitsPerContainerNr)
			clientContainer.ContainerSizeCd = value.ContainerSizeCd
			clientContainer.OriginalValues.Add("ContainerSizeCd", value.ContainerSizeCd)
			clientContainer.FIDc = value.FIDc
			clientContainer.OriginalValues.Add("FIDc", value.FIDc)
			clientContainer.PreparedSizeNr = value.PreparedSizeNr
			clientContainer.OriginalValues.Add("PreparedSizeNr", value.PreparedSizeNr)
			clientContainer.OPCon_ID = value.OPCon_ID
			clientContainer.OriginalValues.Add("OPCon_ID", value.OPCon_ID)
			clientContainer.OPCon_OptEquivalentRt = value.OPCon_OptEquivalentRt
			clientContainer.OriginalValues.Add("OPCon_OptEquivalentRt", value.OPCon_OptEquivalentRt)
			clientContainer.MaxOverridePriceAmt = value.MaxOverridePriceAmt
			clientContainer.OriginalValues.Add("MaxOverridePriceAmt", value.MaxOverridePriceAmt)
			clientContainer.InsertStfpID = value.InsertStfpID
			clientContainer.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
			clientContainer.InsertDt = value.InsertDt
			clientContainer.OriginalValues.Add("InsertDt", value.InsertDt)
			' The local copy is for display only. The UTC InsertDt is the value BusinessToService
			' sends back for an existing record.
			clientContainer.LocalInsertDt = value.InsertDt.ToLocalTime()
			clientContainer.ModifyStfpID = value.ModifyStfpID
			clientContainer.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
			' Looks up the modifier's name in the cached staff-to-name map, which may be loaded
			' from the login service on this first call.
			clientContainer.ModifiedUserName = GetUserName(value.ModifyStfpID)
			clientContainer.ModifyDt = value.ModifyDt
			clientContainer.OriginalValues.Add("ModifyDt", value.ModifyDt)
			' ModifiedDate comes from the UTC value and LocalModifiedDate from local time, so near
			' midnight they can show different days. The / in the pattern is replaced by the
			' current culture's date separator.
			clientContainer.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
			clientContainer.LocalModifiedDt = value.ModifyDt.ToLocalTime()
			clientContainer.LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")
			clientContainer.DirectShipCandidateIn = value.DirectShipCandidateIn
			clientContainer.OriginalValues.Add("DirectShipCandidateIn", value.DirectShipCandidateIn)
			clientContainer.PriceResendIn = value.PriceResendIn
			clientContainer.OriginalValues.Add("PriceResendIn", value.PriceResendIn)
			clientContainer.CombineAverageIn = value.CombineAverageIn
			clientContainer.OriginalValues.Add("CombineAverageIn", value.CombineAverageIn)
			clientContainer.ProrateToZeroIn = value.ProrateToZeroIn
			clientContainer.OriginalValues.Add("ProrateToZeroIn", value.ProrateToZeroIn)
			clientContainer.Prorate2Pct = value.Prorate2Pct
			clientContainer.OriginalValues.Add("Prorate2Pct", value.Prorate2Pct)
			clientContainer.Prorate1Pct = value.Prorate1Pct
			clientContainer.OriginalValues.Add("Prorate1Pct", value.Prorate1Pct)
			' EffectiveDt becomes local time, and EffectiveDtAsSaved keeps the stored value for
			' the unedited test in BusinessToService. EffectiveDtDate takes the date part of the
			' stored value, not the local one.
			clientContainer.EffectiveDt = value.EffectiveDt.ToLocalTime()
			clientContainer.EffectiveDtAsSaved = value.EffectiveDt
			clientContainer.EffectiveDtDate = value.EffectiveDt.Date
			' For the two dates, the baseline recorded is the local-time value the client edits,
			' not the stored value.
			clientContainer.OriginalValues.Add("EffectiveDt", clientContainer.EffectiveDt)
			clientContainer.EndDt = value.EndDt.ToLocalTime()
			clientContainer.EndDtAsSaved = value.EndDt
			clientContainer.EndDtDate = value.EndDt.Date
			clientContainer.OriginalValues.Add("EndDt", clientContainer.EndDt)
			clientContainer.MinOverridePriceAmt = value.MinOverridePriceAmt
			clientContainer.OriginalValues.Add("MinOverridePriceAmt", value.MinOverridePriceAmt)
			clientContainer.AllowWithInfantIn = value.AllowWithInfantIn
			clientContainer.OriginalValues.Add("AllowWithInfantIn", value.AllowWithInfantIn)

			' Arrays from the service are translated through the translator service and wrapped in
			' ClientList collections. The detail product lists below are handled the same way.
			clientContainer.cContainerPeerGroupList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cContainerPeerGroup)(service.Translate(Of [Interface].BusinessEntities.cContainerPeerGroup())(value.ContainerPeerGroupList))

			clientContainer.cContainerPeerGroupDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cContainerPeerGroup)(service.Translate(Of [Interface].BusinessEntities.cContainerPeerGroup())(value.ContainerPeerGroupDeletedList))

			' Loop and translate all product
			clientContainer.cDetailProductList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cDetailProduct)(service.Translate(Of [Interface].BusinessEntities.cDetailProduct())(value.DetailProductList))

			' Loop and translate all deleted product
			clientContainer.cDetailProductDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cDetailProduct)(service.Translate(Of [Interface].BusinessEntities.cDetailProduct())(value.DetailProductDeletedList))

			Return clientContainer
		End Function

#End Region
	End Class
End Namespace
