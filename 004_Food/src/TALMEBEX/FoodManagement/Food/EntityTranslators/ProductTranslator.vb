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
		''' Guid.Empty makes GetStfpID fall back to the login service.
		''' </summary>
		Dim _stfpId As Guid
		''' <summary>
		''' Shared name map from the constructor, or loaded lazily by GetUserName.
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
			' Guid Nothing equals Guid.Empty, so both tests are the same check. A new login
			' service is asked on each call, once for the insert stamp and once for the modify
			' stamp.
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

			' The user map is fetched at most once per instance unless the service returns
			' Nothing, in which case it is fetched again next time.
			If _users Is Nothing Then
                Dim loginSvc As LoginController.Interface.Services.ILoginService = New LoginController.Services.LoginService
                _users = loginSvc.GetUserNames()
			End If
			' An ID missing from the map, such as Guid.Empty, gives an empty name.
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
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As [Interface].BusinessEntities.cProduct) As Services.FoodManagement.BusinessObjects.Product
            ' ToArray is called on both container lists, so neither may be Nothing, though either
            ' may be empty. Deleted containers travel with the live ones.
            Dim passedValue As New Services.FoodManagement.BusinessObjects.Product
            passedValue.isNew = value.isNew
            passedValue.isChanged = value.isChanged
            passedValue.ID = value.ID
            passedValue.FC_ID = value.FC_ID
            passedValue.Name = value.Name
            passedValue.SubCategoryNr = value.SubCategoryNr
            passedValue.UOMCd = value.UOMCd
            passedValue.DecimalBasedIssuanceCd = value.DecimalBasedIssuanceCd
            passedValue.FormulaTypeCd = value.FormulaTypeCd
            passedValue.InfantFoodIn = value.InfantFoodIn
            passedValue.AutoSplitAcrossFIIn = value.AutoSplitAcrossFIIn
            passedValue.Man_ID = value.Man_ID
            passedValue.MinimumIssuanceNr = value.MinimumIssuanceNr
            passedValue.MultiplierIssuanceNr = value.MultiplierIssuanceNr
            passedValue.BundlePreferenceNr = value.BundlePreferenceNr

            ' Insert stamps are set only for new records. Existing rows resend their stored insert
            ' staff and time.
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

            ' New records also get modify stamps. Separate UtcNow reads can leave InsertDt and
            ' ModifyDt a few ticks apart.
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

            ' EffectiveDt holds the saved value converted to local time. If it is unchanged, the
            ' saved value is returned exactly, so a round trip through local time cannot move it.
            ' For example, 05:00 saved shows as 00:00 at UTC-5 and goes back as 05:00. An edited
            ' value is sent as entered.
            If value.EffectiveDtAsSaved.ToLocalTime().Equals(value.EffectiveDt) Then
                passedValue.EffectiveDt = value.EffectiveDtAsSaved
            Else
                passedValue.EffectiveDt = value.EffectiveDt
            End If
            ' The end date follows the same rule as the effective date.
            If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
                passedValue.EndDt = value.EndDtAsSaved
            Else
                passedValue.EndDt = value.EndDt
            End If
            passedValue.ShortName = value.ShortName

            ' Loop and translate all product
            passedValue.ProdContainerList = service.Translate(Of Services.FoodManagement.BusinessObjects.ProdContainer())(value.cProdContainerList.ToArray)

            ' Loop and translate all deleted product
            passedValue.ProdContainerDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.ProdContainer())(value.cProdContainerDeletedList.ToArray)

            Return passedValue
        End Function
		''' <summary>
		''' Overridden Service to Business Function
		''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Services.FoodManagement.BusinessObjects.Product) As [Interface].BusinessEntities.cProduct

            Dim passedValue As New [Interface].BusinessEntities.cProduct
            ' Clear out the old original values
            passedValue.OriginalValues.Clear()

            ' Every loaded field is copied and also stored in OriginalValues as the baseline for
            ' change detection.
            passedValue.ID = value.ID
            passedValue.OriginalValues.Add("ID", value.ID)
            passedValue.FC_ID = value.FC_ID
            passedValue.OriginalValues.Add("FC_ID", value.FC_ID)
            passedValue.Name = value.Name
            passedValue.OriginalValues.Add("Name", value.Name)
            passedValue.SubCategoryNr = value.SubCategoryNr
            passedValue.OriginalValues.Add("SubCategoryNr", value.SubCategoryNr)
            passedValue.UOMCd = value.UOMCd
            passedValue.OriginalValues.Add("UOMCd", value.UOMCd)
            passedValue.DecimalBasedIssuanceCd = value.DecimalBasedIssuanceCd
            passedValue.OriginalValues.Add("DecimalBasedIssuanceCd", value.DecimalBasedIssuanceCd)
            passedValue.FormulaTypeCd = value.FormulaTypeCd
            passedValue.OriginalValues.Add("FormulaTypeCd", value.FormulaTypeCd)
            passedValue.InfantFoodIn = value.InfantFoodIn
            passedValue.OriginalValues.Add("InfantFoodIn", value.InfantFoodIn)
            passedValue.AutoSplitAcrossFIIn = value.AutoSplitAcrossFIIn
            passedValue.OriginalValues.Add("AutoSplitAcrossFIIn", value.AutoSplitAcrossFIIn)
            passedValue.Man_ID = value.Man_ID
            passedValue.OriginalValues.Add("Man_ID", value.Man_ID)
            passedValue.MinimumIssuanceNr = value.MinimumIssuanceNr
            passedValue.OriginalValues.Add("MinimumIssuanceNr", value.MinimumIssuanceNr)
            passedValue.MultiplierIssuanceNr = value.MultiplierIssuanceNr
            passedValue.OriginalValues.Add("MultiplierIssuanceNr", value.MultiplierIssuanceNr)
            passedValue.BundlePreferenceNr = value.BundlePreferenceNr
            passedValue.OriginalValues.Add("BundlePreferenceNr", value.BundlePreferenceNr)

            passedValue.InsertStfpID = value.InsertStfpID
            passedValue.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            passedValue.InsertDt = value.InsertDt
            passedValue.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime treats an Unspecified Kind as UTC, matching the UtcNow stamps written on
            ' save.
            passedValue.LocalInsertDt = value.InsertDt.ToLocalTime()

            passedValue.ModifyStfpID = value.ModifyStfpID
            passedValue.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            passedValue.ModifiedUserName = GetUserName(value.ModifyStfpID)
            passedValue.ModifyDt = value.ModifyDt
            passedValue.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' This is the stored value formatted without conversion, while LocalModifiedDate uses
            ' local time, so the two can name different days. The "/" follows the current
            ' culture's date separator.
            passedValue.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            passedValue.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            passedValue.LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")

            passedValue.EffectiveDt = value.EffectiveDt.ToLocalTime()
            passedValue.EffectiveDtAsSaved = value.EffectiveDt
            ' This takes the date of the stored value, not the local one. At UTC-5, 02:00 stored
            ' becomes 21:00 on the previous day, so this can differ from EffectiveDt.Date.
            passedValue.EffectiveDtDate = value.EffectiveDt.Date
            ' The recorded original is the local value, matching what the user edits. InsertDt and
            ' ModifyDt are recorded unconverted.
            passedValue.OriginalValues.Add("EffectiveDt", passedValue.EffectiveDt)
            passedValue.EndDt = value.EndDt.ToLocalTime()
            passedValue.EndDtAsSaved = value.EndDt
            passedValue.EndDtDate = value.EndDt.Date
            passedValue.OriginalValues.Add("EndDt", passedValue.EndDt)
            passedValue.ShortName = value.ShortName
            passedValue.OriginalValues.Add("ShortName", value.ShortName)

            ' Loop and translate all product
            passedValue.cProdContainerList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cProdContainer)(service.Translate(Of [Interface].BusinessEntities.cProdContainer())(value.ProdContainerList))

            ' Loop and translate all deleted product
            passedValue.cProdContainerDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cProdContainer)(service.Translate(Of [Interface].BusinessEntities.cProdContainer())(value.ProdContainerDeletedList))

            Return passedValue
        End Function

#End Region
	End Class
End Namespace
