' Converts product data in both directions between the client cProduct entity and the service
' Product business object. Going to the service, it copies the product fields and fills the insert
' and modify audit fields from the current staff ID and the UTC clock, based on isNew and
' isChanged. It sends back the stored effective and end dates when their local-time copies are
' unedited. Coming from the service, it fills the entity and records a baseline in OriginalValues.
' It also derives local-time and MM/dd/yyyy display values and looks up the modifying user's name.
' Each product's live and deleted container lists go through the translator service, so the
' containers are translated as well.
Imports TALMEBEX.FoodManagement.Food.Interface
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports System.Collections.Generic
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
	''' <summary>
	''' BO-BE translator for the Product Business Object and Entity
	''' </summary>
	Public Class ProductTranslator
		Inherits EntityMapperTranslator(Of [Interface].BusinessEntities.cProduct, Services.FoodManagement.BusinessObjects.Product)

		''' <summary>
		''' Staff ID used for the audit stamps. While it is Guid.Empty, the ID is fetched from the
		''' login service whenever a stamp is made.
		''' </summary>
		Dim _stfpId As Guid
		''' <summary>
		''' Staff-ID-to-name map. If none is supplied, it is loaded on first lookup and reused
		''' afterwards.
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
			' A caller that already has the staff ID and the name map can pass them here, so
			' translation avoids the login service calls.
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
				' Assigning Guid.Empty brings back the login-service lookup in GetStfpID.
				_stfpId = Value
			End Set
		End Property
		''' <summary>
		''' Gets the StfpID
		''' </summary>
		Private Function GetStfpID() As Guid
			Dim stfpId As Guid = Guid.Empty
			' Comparing a Guid with Nothing is the same as comparing it with Guid.Empty, so this
			' branch runs only when no staff ID is set. The fetched ID is not cached.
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

			' The name map is fetched once. If the service returns Nothing, the map stays Nothing
			' and the fetch is repeated on the next call.
			If _users Is Nothing Then
                Dim loginSvc As LoginController.Interface.Services.ILoginService = New LoginController.Services.LoginService
                _users = loginSvc.GetUserNames()
			End If
			If _users IsNot Nothing Then
				' An unknown ID leaves the result as an empty string.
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
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As [Interface].BusinessEntities.cProduct) As Services.FoodManagement.BusinessObjects.Product
            Dim svcProduct As New Services.FoodManagement.BusinessObjects.Product
            ' These flags travel with the object and also select the audit values set further
            ' down.
            svcProduct.isNew = value.isNew
            svcProduct.isChanged = value.isChanged
            svcProduct.ID = value.ID
            svcProduct.FC_ID = value.FC_ID
            svcProduct.Name = value.Name
            svcProduct.SubCategoryNr = value.SubCategoryNr
            svcProduct.UOMCd = value.UOMCd
            svcProduct.DecimalBasedIssuanceCd = value.DecimalBasedIssuanceCd
            svcProduct.FormulaTypeCd = value.FormulaTypeCd
            svcProduct.InfantFoodIn = value.InfantFoodIn
            svcProduct.AutoSplitAcrossFIIn = value.AutoSplitAcrossFIIn
            svcProduct.Man_ID = value.Man_ID
            svcProduct.MinimumIssuanceNr = value.MinimumIssuanceNr
            svcProduct.MultiplierIssuanceNr = value.MultiplierIssuanceNr
            svcProduct.BundlePreferenceNr = value.BundlePreferenceNr

            ' Insert stamps are set only for a new product. Existing products send back the
            ' creator and creation time they were loaded with.
            If value.isNew = True Then
                svcProduct.InsertStfpID = GetStfpID()
            Else
                svcProduct.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew = True Then
                svcProduct.InsertDt = DateTime.UtcNow
            Else
                svcProduct.InsertDt = value.InsertDt
            End If

            ' The modify stamp is renewed when the product is new or changed. Example: an
            ' unchanged, loaded product keeps both its ModifyStfpID and its ModifyDt.
            If value.isChanged = True Or value.isNew = True Then
                svcProduct.ModifyStfpID = GetStfpID()
            Else
                svcProduct.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged = True Or value.isNew = True Then
                svcProduct.ModifyDt = DateTime.UtcNow
            Else
                svcProduct.ModifyDt = value.ModifyDt
            End If

            ' If the stored date converted to local time still matches the client's EffectiveDt,
            ' the date was not edited and the stored value is returned as it was. Otherwise the
            ' client's value is sent as entered.
            If value.EffectiveDtAsSaved.ToLocalTime().Equals(value.EffectiveDt) Then
                svcProduct.EffectiveDt = value.EffectiveDtAsSaved
            Else
                svcProduct.EffectiveDt = value.EffectiveDt
            End If
            ' Same unedited-date test, applied to the end date.
            If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
                svcProduct.EndDt = value.EndDtAsSaved
            Else
                svcProduct.EndDt = value.EndDt
            End If
            ' After ShortName, the live and deleted container lists are sent as arrays through the
            ' translator service, each element converted by the container translation.
            svcProduct.ShortName = value.ShortName

            ' Loop and translate all product
            svcProduct.ProdContainerList = service.Translate(Of Services.FoodManagement.BusinessObjects.ProdContainer())(value.cProdContainerList.ToArray)

            ' Loop and translate all deleted product
            svcProduct.ProdContainerDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.ProdContainer())(value.cProdContainerDeletedList.ToArray)

            Return svcProduct
        End Function
		''' <summary>
		''' Overridden Service to Business Function
		''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Services.FoodManagement.BusinessObjects.Product) As [Interface].BusinessEntities.cProduct

            Dim clientProduct As New [Interface].BusinessEntities.cProduct
            ' Clear out the old original values
            clientProduct.OriginalValues.Clear()

            ' OriginalValues was cleared just before this, so the baseline holds only this load.
            ' Each assignment is paired with an entry keyed by the property name.
            clientProduct.ID = value.ID
            clientProduct.OriginalValues.Add("ID", value.ID)
            clientProduct.FC_ID = value.FC_ID
            clientProduct.OriginalValues.Add("FC_ID", value.FC_ID)
            clientProduct.Name = value.Name
            clientProduct.OriginalValues.Add("Name", value.Name)
            clientProduct.SubCategoryNr = value.SubCategoryNr
            clientProduct.OriginalValues.Add("SubCategoryNr", value.SubCategoryNr)
            clientProduct.UOMCd = value.UOMCd
            clientProduct.OriginalValues.Add("UOMCd", value.UOMCd)
            clientProduct.DecimalBasedIssuanceCd = value.DecimalBasedIssuanceCd
            clientProduct.OriginalValues.Add("DecimalBasedIssuanceCd", value.DecimalBasedIssuanceCd)
            clientProduct.FormulaTypeCd = value.FormulaTypeCd
            clientProduct.OriginalValues.Add("FormulaTypeCd", value.FormulaTypeCd)
            clientProduct.InfantFoodIn = value.InfantFoodIn
            clientProduct.OriginalValues.Add("InfantFoodIn", value.InfantFoodIn)
            clientProduct.AutoSplitAcrossFIIn = value.AutoSplitAcrossFIIn
            clientProduct.OriginalValues.Add("AutoSplitAcrossFIIn", value.AutoSplitAcrossFIIn)
            clientProduct.Man_ID = value.Man_ID
            clientProduct.OriginalValues.Add("Man_ID", value.Man_ID)
            clientProduct.MinimumIssuanceNr = value.MinimumIssuanceNr
            clientProduct.OriginalValues.Add("MinimumIssuanceNr", value.MinimumIssuanceNr)
            clientProduct.MultiplierIssuanceNr = value.MultiplierIssuanceNr
            clientProduct.OriginalValues.Add("MultiplierIssuanceNr", value.MultiplierIssuanceNr)
            clientProduct.BundlePreferenceNr = value.BundlePreferenceNr
            clientProduct.OriginalValues.Add("BundlePreferenceNr", value.BundlePreferenceNr)

            clientProduct.InsertStfpID = value.InsertStfpID
            clientProduct.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            clientProduct.InsertDt = value.InsertDt
            clientProduct.OriginalValues.Add("InsertDt", value.InsertDt)
            ' LocalInsertDt is display-only. InsertDt keeps the UTC value that is returned on
            ' later saves.
            clientProduct.LocalInsertDt = value.InsertDt.ToLocalTime()

            clientProduct.ModifyStfpID = value.ModifyStfpID
            clientProduct.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' The modifier's name comes from the lazily loaded map. An ID with no entry shows as
            ' an empty string.
            clientProduct.ModifiedUserName = GetUserName(value.ModifyStfpID)
            clientProduct.ModifyDt = value.ModifyDt
            clientProduct.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' The two date strings come from UTC and from local time, so they can differ by a day.
            ' The / in the pattern follows the current culture's date separator.
            clientProduct.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            clientProduct.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            clientProduct.LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")

            ' The client edits the local-time date, while EffectiveDtAsSaved holds the stored
            ' value used by the unedited test in BusinessToService. EffectiveDtDate is the date
            ' part of the stored value.
            clientProduct.EffectiveDt = value.EffectiveDt.ToLocalTime()
            clientProduct.EffectiveDtAsSaved = value.EffectiveDt
            clientProduct.EffectiveDtDate = value.EffectiveDt.Date
            ' The baseline for the dates is recorded in local time, matching the values the client
            ' edits.
            clientProduct.OriginalValues.Add("EffectiveDt", clientProduct.EffectiveDt)
            clientProduct.EndDt = value.EndDt.ToLocalTime()
            clientProduct.EndDtAsSaved = value.EndDt
            clientProduct.EndDtDate = value.EndDt.Date
            clientProduct.OriginalValues.Add("EndDt", clientProduct.EndDt)
            clientProduct.ShortName = value.ShortName
            clientProduct.OriginalValues.Add("ShortName", value.ShortName)

            ' Loop and translate all product
            clientProduct.cProdContainerList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cProdContainer)(service.Translate(Of [Interface].BusinessEntities.cProdContainer())(value.ProdContainerList))

            ' Loop and translate all deleted product
            clientProduct.cProdContainerDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cProdContainer)(service.Translate(Of [Interface].BusinessEntities.cProdContainer())(value.ProdContainerDeletedList))

            ' The container lists set above are ClientList wrappers around the translated arrays,
            ' so the returned entity carries its containers, both live and deleted.
            Return clientProduct
        End Function

#End Region
	End Class
End Namespace
