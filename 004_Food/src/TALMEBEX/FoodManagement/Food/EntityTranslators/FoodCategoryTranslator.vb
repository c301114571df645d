' Converts food-category records between the client form cFoodCategory and the service form
' FoodCategory through the two mapping hooks of EntityMapperTranslator. Each category's product
' lists pass through the translator service in both directions. Loading converts the effective and
' end dates to local time for display, keeps the stored values in AsSaved fields and records the
' loaded state in OriginalValues. Saving sends a stored date back untouched when its local value
' was not edited, and it stamps insert and modify audit fields. The staff id and user-name map in
' the fields are either supplied by the caller or fetched from LoginService.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.FoodManagement.Food.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.Services
Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
    Public Class FoodCategoryTranslator
        Inherits EntityMapperTranslator(Of cFoodCategory, FoodCategory)

#Region "Constructors"

        ''' <summary>
        ''' With no preset id or name map, both are fetched from LoginService when first needed.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' A preset staff id and name map let a batch of categories share one lookup; Guid.Empty or
        ''' Nothing falls back to LoginService.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            MyBase.New()
            _stfpId = stfpId
            _users = users
        End Sub

#End Region
#Region "Members"

        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)

#End Region
#Region "Properties"

        ''' <summary>
        ''' A non-empty value set here is the id used for the insert and modify stamps.
        ''' </summary>
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

#End Region
#Region "Methods"

        ''' <summary>
        ''' Uses the preset id when one is set; otherwise it asks a new LoginService on each call
        ''' and does not keep the answer.
        ''' </summary>
        Private Function GetStfpID() As Guid
            Dim stfpId As Guid = Guid.Empty

            If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
                Dim loginController As ILoginService = New LoginService()
                stfpId = loginController.GetStfpID()
            Else
                stfpId = _stfpId
            End If

            Return stfpId
        End Function

        ''' <summary>
        ''' Loads the id-to-name map once on first use and caches it in the field; ids not in the
        ''' map give an empty string.
        ''' </summary>
        Private Function GetUserName(ByVal id As Guid) As String
            Dim result As String = String.Empty

            If _users Is Nothing Then
                Dim controller As ILoginService = New LoginService
                _users = controller.GetUserNames
            End If

            If Not _users Is Nothing AndAlso _users.ContainsKey(id) Then
                result = _users(id)
            End If

            Return result
        End Function

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFoodCategory) As FoodCategory
            Dim target As New FoodCategory()
            target.isNew = value.isNew
            target.isChanged = value.isChanged

            target.ID = value.ID
            target.Name = value.Name
            target.CategoryNr = value.CategoryNr
            target.FormulaIn = value.FormulaIn
            target.ExemptInfantFormulaIn = value.ExemptInfantFormulaIn
            target.MedicalFoodIn = value.MedicalFoodIn


            ' Insert stamps are set only for new records and modify stamps for new or changed
            ' ones, both using UTC time; otherwise the loaded values pass through.
            If value.isNew Then
                target.InsertStfpID = GetStfpID()
            Else
                target.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                target.InsertDt = DateTime.UtcNow
            Else
                target.InsertDt = value.InsertDt
            End If

            If value.isChanged Or value.isNew Then
                target.ModifyStfpID = GetStfpID()
            Else
                target.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged Or value.isNew Then
                target.ModifyDt = DateTime.UtcNow
            Else
                target.ModifyDt = value.ModifyDt
            End If


            target.CashValueVoucherIn = value.CashValueVoucherIn

            ' An unedited date is returned exactly as stored, so converting it to local time and
            ' back does not shift it. Example: a stored 00:00 UTC shows in UTC-5 as 19:00 the
            ' previous day. While it still reads 19:00, the stored 00:00 is sent; any edit is sent
            ' as entered.
            If value.EffectiveDtAsSaved.ToLocalTime().Equals(value.EffectiveDt) Then
                target.EffectiveDt = value.EffectiveDtAsSaved
            Else
                target.EffectiveDt = value.EffectiveDt
            End If

            If value.EndDtAsSaved.ToLocalTime().Equals(value.EndDt) Then
                target.EndDt = value.EndDtAsSaved
            Else
                target.EndDt = value.EndDt
            End If
            target.ShortName = value.ShortName

            ' The current and the removed product lists are each turned into arrays and translated
            ' by the same service, so the service record carries both.
            target.ProductList = service.Translate(Of Product())(value.cProductList.ToArray)

            target.ProductDeletedList = service.Translate(Of Product())(value.cProductDeletedList.ToArray)

            Return target
        End Function

        ''' <summary>
        ''' Builds a client category, clearing OriginalValues so it holds only the state loaded
        ''' here.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As FoodCategory) As cFoodCategory
            Dim Target As New cFoodCategory()

            Target.OriginalValues.Clear()

            Target.ID = value.ID
            Target.OriginalValues.Add("ID", value.ID)

            Target.Name = value.Name
            Target.OriginalValues.Add("Name", value.Name)

            Target.CategoryNr = value.CategoryNr
            Target.OriginalValues.Add("CategoryNr", value.CategoryNr)

            Target.FormulaIn = value.FormulaIn
            Target.OriginalValues.Add("FormulaIn", value.FormulaIn)

            Target.ExemptInfantFormulaIn = value.ExemptInfantFormulaIn
            Target.OriginalValues.Add("ExemptInfantFormulaIn", value.ExemptInfantFormulaIn)

            Target.MedicalFoodIn = value.MedicalFoodIn
            Target.OriginalValues.Add("MedicalFoodIn", value.MedicalFoodIn)

            Target.InsertStfpID = value.InsertStfpID
            Target.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            Target.InsertDt = value.InsertDt


            Target.OriginalValues.Add("InsertDt", value.InsertDt)
            Target.LocalInsertDt = value.InsertDt.ToLocalTime
            Target.ModifyStfpID = value.ModifyStfpID
            Target.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' The name lookup may load the shared name map while the first category is translated.
            Target.ModifiedUserName = GetUserName(value.ModifyStfpID)
            Target.ModifyDt = value.ModifyDt
            Target.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' The plain date string comes from the stored ModifyDt and the Local one from its
            ' local conversion, so near midnight they can show different days.
            Target.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            Target.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            Target.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
            Target.CashValueVoucherIn = value.CashValueVoucherIn
            Target.OriginalValues.Add("CashValueVoucherIn", value.CashValueVoucherIn)
            ' The display value is local time and AsSaved keeps the stored instant for
            ' BusinessToService. The Date part is taken from the stored value, while
            ' OriginalValues records the local value.
            Target.EffectiveDt = value.EffectiveDt.ToLocalTime
            Target.EffectiveDtAsSaved = value.EffectiveDt
            Target.EffectiveDtDate = value.EffectiveDt.Date
            Target.OriginalValues.Add("EffectiveDt", Target.EffectiveDt)
            Target.EndDt = value.EndDt.ToLocalTime
            Target.EndDtAsSaved = value.EndDt
            Target.EndDtDate = value.EndDt.Date
            Target.OriginalValues.Add("EndDt", Target.EndDt)
            Target.ShortName = value.ShortName
            Target.OriginalValues.Add("ShortName", value.ShortName)
            ' The translated product arrays are wrapped in new ClientList instances, which
            ' BusinessToService later turns back into arrays with ToArray.
            Target.cProductList = New ClientList(Of cProduct)(service.Translate(Of cProduct())(value.ProductList))

            Target.cProductDeletedList = New ClientList(Of cProduct)(service.Translate(Of cProduct())(value.ProductDeletedList))
            Return Target

        End Function

#End Region

    End Class
End Namespace
