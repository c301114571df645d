' Converts product detail records in both directions between the client object
' cDetailProductReadOnly and the service object DetailProductReadOnly. ServiceToBusiness turns
' stored times into local time, keeps each raw stored value in an AsSaved field and records the
' field values in OriginalValues. BusinessToService sends the AsSaved value back whenever the
' local value still matches it. It stamps the insert and modify audit fields from isNew and
' isChanged, using a staff id and a user-name map that come from the constructor or are fetched
' from LoginService. Rebate-rate and peer-group child lists, current and deleted, go through the
' supplied translator service.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
    Public Class DetailProductReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cDetailProductReadOnly, Services.FoodManagement.BusinessObjects.DetailProductReadOnly)

        ''' <summary>
        ''' Staff id written to the insert and modify audit fields; while it is Guid.Empty,
        ''' GetStfpID asks LoginService instead.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Maps staff ids to user names for ModifiedUserName; Nothing means it is loaded on the
        ''' first lookup and then reused by this translator.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)

        ''' <summary>
        ''' Leaves both fields at their defaults, so the staff id and user names come from
        ''' LoginService when first needed.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passing the staff id and user map here lets translation skip the LoginService lookups.
        ''' </summary>
        Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me._stfpId = stfpId
            Me._users = users
        End Sub

        Public Overridable Property StfpID() As Guid
            Get
                Return Me._stfpId
            End Get
            Set(ByVal value As Guid)
                Me._stfpId = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored id unless it is unset; the LoginService result is not stored, so
        ''' every call with an unset id makes a new lookup.
        ''' </summary>
        Private Function GetStfpID() As Guid
            Dim loginService As ILoginService
            Dim id As Guid = Guid.Empty
            ' For a Guid, Nothing equals Guid.Empty, so both tests match the same unset value.
            If Me._stfpId.Equals(Nothing) OrElse Me._stfpId.Equals(Guid.Empty) Then
                loginService = New LoginService()
                id = loginService.GetStfpID()
            Else
                id = Me._stfpId
            End If
            Return id
        End Function

        ''' <summary>
        ''' Loads the name map once, then returns the matching name, or an empty string when the map
        ''' is still Nothing or has no entry for the id.
        ''' </summary>
        Private Function GetUserName(ByVal id As Guid) As String
            Dim loginService As ILoginService
            Dim userName As String = String.Empty
            If Me._users Is Nothing Then
                loginService = New LoginService()
                Me._users = loginService.GetUserNames()
            End If
            If Not Me._users Is Nothing AndAlso Me._users.ContainsKey(id) Then
                userName = Me._users(id)
            End If
            Return userName
        End Function

        ''' <summary>
        ''' Builds the outbound object from the client object, choosing between saved and edited
        ''' times and filling the audit fields.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cDetailProductReadOnly) As Services.FoodManagement.BusinessObjects.DetailProductReadOnly
            Dim serObj As New Services.FoodManagement.BusinessObjects.DetailProductReadOnly

            serObj.isNew = value.isNew
            serObj.isChanged = value.isChanged
            serObj.ID = value.ID
            serObj.PCon_ID = value.PCon_ID
            serObj.Description = value.Description
            serObj.UPC = value.UPC
            serObj.UnitofMeasureCd = value.UnitofMeasureCd
            serObj.PackageSize = value.PackageSize
            serObj.BenefitQty = value.BenefitQty
            serObj.BenefitDescription = value.BenefitDescription
            serObj.Quantity = value.Quantity
            serObj.ExcludeIn = value.ExcludeIn
            serObj.GenericIn = value.GenericIn
            serObj.ContainerSizeCd = value.ContainerSizeCd
            serObj.StoredUPC = value.StoredUPC
            serObj.TypeCd = value.TypeCd

            ' If the local value still equals the stored value converted to local time, the stored
            ' value is sent unchanged. For example, a stored 14:00 UTC shown as 09:00 local sends
            ' 14:00 UTC if left alone. If it is edited to 10:00, that local value is sent as is.
            If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                serObj.EffectiveDt = value.EffectiveDtAsSaved
            Else
                serObj.EffectiveDt = value.EffectiveDt
            End If
            If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
                serObj.EndDt = value.EndDtAsSaved
            Else
                serObj.EndDt = value.EndDt
            End If

            serObj.SentIn = value.SentIn
            ' Same rule for the nullable send time. The saved value is used when both values are
            ' set and match after conversion, or when both are Nothing. Clearing a previously
            ' saved time sends Nothing, and a time set for the first time sends the new value.
            If (Not value.SentDtTm Is Nothing AndAlso Not value.SentDtTmAsSaved Is Nothing AndAlso _
                                       value.SentDtTmAsSaved.Value.ToLocalTime.Equals(value.SentDtTm.Value)) _
                                       OrElse ((value.SentDtTm Is Nothing AndAlso value.SentDtTmAsSaved Is Nothing)) Then
                serObj.SentDtTm = value.SentDtTmAsSaved
            Else
                serObj.SentDtTm = value.SentDtTm
            End If

            serObj.Man_ID = value.Man_ID
            serObj.HidePricesFromVendorIn = value.HidePricesFromVendorIn

            ' Only new records get the current staff id and UTC time as insert data; existing
            ' records keep their loaded insert values.
            If (value.isNew) Then
                serObj.InsertStfpID = GetStfpID()
            Else
                serObj.InsertStfpID = value.InsertStfpID
            End If

            If (value.isNew) Then
                serObj.InsertDt = Date.UtcNow()
            Else
                serObj.InsertDt = value.InsertDt
            End If

            ' New records also count as modified, so both new and changed objects get fresh modify
            ' stamps, while unchanged ones pass back their loaded values.
            If (value.isChanged Or value.isNew) Then
                serObj.ModifyStfpID = GetStfpID()
            Else
                serObj.ModifyStfpID = value.ModifyStfpID
            End If

            If (value.isChanged Or value.isNew) Then
                serObj.ModifyDt = Date.UtcNow()
            Else
                serObj.ModifyDt = value.ModifyDt
            End If

            ' Deleted lists are translated together with the current lists, so the service
            ' receives removed rebate rates and peer groups as well as the remaining ones.
            serObj.UPCRebateRateROList = service.Translate(Of Services.FoodManagement.BusinessObjects.UPCRebateRateRO())(value.cUPCRebateRateROList.ToArray())
            serObj.UPCRebateRateRODeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.UPCRebateRateRO())(value.cUPCRebateRateRODeletedList.ToArray())
            serObj.DetailProductPeerGroupReadOnlyList = service.Translate(Of Services.FoodManagement.BusinessObjects.DetailProductPeerGroupReadOnly())(value.cDetailProductPeerGroupReadOnlyList.ToArray())
            serObj.DetailProductPeerGroupReadOnlyDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.DetailProductPeerGroupReadOnly())(value.cDetailProductPeerGroupReadOnlyDeletedList.ToArray())


            Return serObj
        End Function

        ''' <summary>
        ''' Builds the client object and records a snapshot of the loaded field values in
        ''' OriginalValues, keyed by field name.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Services.FoodManagement.BusinessObjects.DetailProductReadOnly) As cDetailProductReadOnly
            Dim businessObj As New cDetailProductReadOnly

            ' Clearing first means the snapshot holds only values taken from this service object.
            businessObj.OriginalValues.Clear()
            businessObj.ID = value.ID
            businessObj.OriginalValues.Add("ID", value.ID)
            businessObj.PCon_ID = value.PCon_ID
            businessObj.OriginalValues.Add("PCon_ID", value.PCon_ID)
            businessObj.Description = value.Description
            businessObj.OriginalValues.Add("Description", value.Description)
            businessObj.UPC = value.UPC
            businessObj.OriginalValues.Add("UPC", value.UPC)
            businessObj.UnitofMeasureCd = value.UnitofMeasureCd
            businessObj.OriginalValues.Add("UnitofMeasureCd", value.UnitofMeasureCd)
            businessObj.PackageSize = value.PackageSize
            businessObj.OriginalValues.Add("PackageSize", value.PackageSize)
            businessObj.BenefitQty = value.BenefitQty
            businessObj.OriginalValues.Add("BenefitQty", value.BenefitQty)
            businessObj.BenefitDescription = value.BenefitDescription
            businessObj.OriginalValues.Add("BenefitDescription", value.BenefitDescription)
            businessObj.Quantity = value.Quantity
            businessObj.OriginalValues.Add("Quantity", value.Quantity)
            businessObj.ExcludeIn = value.ExcludeIn
            businessObj.OriginalValues.Add("ExcludeIn", value.ExcludeIn)
            businessObj.GenericIn = value.GenericIn
            businessObj.OriginalValues.Add("GenericIn", value.GenericIn)
            businessObj.ContainerSizeCd = value.ContainerSizeCd
            businessObj.OriginalValues.Add("ContainerSizeCd", value.ContainerSizeCd)
            businessObj.StoredUPC = value.StoredUPC
            businessObj.OriginalValues.Add("StoredUPC", value.StoredUPC)
            businessObj.TypeCd = value.TypeCd
            businessObj.OriginalValues.Add("TypeCd", value.TypeCd)
            ' The date fields hold three forms: a local value for display, the raw value for
            ' BusinessToService's comparison, and the date part of the raw value, which can differ
            ' from the local date near midnight. OriginalValues stores the local form.
            businessObj.EffectiveDt = value.EffectiveDt.ToLocalTime
            businessObj.EffectiveDtAsSaved = value.EffectiveDt
            businessObj.EffectiveDtDate = value.EffectiveDt.Date
            businessObj.OriginalValues.Add("EffectiveDt", businessObj.EffectiveDt)
            businessObj.EndDt = value.EndDt.ToLocalTime
            businessObj.EndDtAsSaved = value.EndDt
            businessObj.EndDtDate = value.EndDt.Date
            businessObj.OriginalValues.Add("EndDt", businessObj.EndDt)
            businessObj.SentIn = value.SentIn
            businessObj.OriginalValues.Add("SentIn", value.SentIn)
            ' When the send time is Nothing, all three forms stay empty, which BusinessToService
            ' treats as unchanged if it is still Nothing.
            If (Not value.SentDtTm Is Nothing) Then
                businessObj.SentDtTm = value.SentDtTm.Value.ToLocalTime
                businessObj.SentDtTmAsSaved = value.SentDtTm
                businessObj.SentDtTmDate = value.SentDtTm.Value.Date
            Else
                businessObj.SentDtTm = value.SentDtTm
                businessObj.SentDtTmAsSaved = value.SentDtTm
                businessObj.SentDtTmDate = Nothing
            End If
            ' Records the local send time, or Nothing, as the original value, matching how the
            ' effective and end dates are recorded.
            businessObj.OriginalValues.Add("SentDtTm", businessObj.SentDtTm)
            businessObj.Man_ID = value.Man_ID
            businessObj.OriginalValues.Add("Man_ID", value.Man_ID)
            businessObj.HidePricesFromVendorIn = value.HidePricesFromVendorIn
            businessObj.OriginalValues.Add("HidePricesFromVendorIn", value.HidePricesFromVendorIn)

            ' The insert and modify fields are copied unchanged so that BusinessToService can send
            ' them back for records that are not new or changed.
            businessObj.InsertStfpID = value.InsertStfpID
            businessObj.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            businessObj.InsertDt = value.InsertDt
            businessObj.OriginalValues.Add("InsertDt", value.InsertDt)
            businessObj.LocalInsertDt = value.InsertDt.ToLocalTime
            businessObj.ModifyStfpID = value.ModifyStfpID
            businessObj.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' The first call may load the whole name map from LoginService; an id with no entry
            ' gives an empty name.
            businessObj.ModifiedUserName = GetUserName(value.ModifyStfpID)
            businessObj.ModifyDt = value.ModifyDt
            businessObj.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate is formatted from the raw value and LocalModifiedDate from the local
            ' value, so the two strings can show different days. The "/" in the format is the
            ' current culture's date separator.
            businessObj.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            businessObj.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            businessObj.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            ' Save individual lists
            Dim upcRRlist() As cUPCRebateRateRO = service.Translate(Of cUPCRebateRateRO())(value.UPCRebateRateROList)
            ' Each translated array is wrapped in a ClientList, and the deleted lists are kept
            ' apart so BusinessToService can return them separately.
            businessObj.cUPCRebateRateROList = New ClientList(Of cUPCRebateRateRO)(upcRRlist)

            Dim upcRRDelList() As cUPCRebateRateRO = service.Translate(Of cUPCRebateRateRO())(value.UPCRebateRateRODeletedList)
            businessObj.cUPCRebateRateRODeletedList = New ClientList(Of cUPCRebateRateRO)(upcRRDelList)

            Dim dpPgList() As cDetailProductPeerGroupReadOnly = service.Translate(Of cDetailProductPeerGroupReadOnly())(value.DetailProductPeerGroupReadOnlyList)
            businessObj.cDetailProductPeerGroupReadOnlyList = New ClientList(Of cDetailProductPeerGroupReadOnly)(dpPgList)


            Dim dpPgDelList() As cDetailProductPeerGroupReadOnly = service.Translate(Of cDetailProductPeerGroupReadOnly())(value.DetailProductPeerGroupReadOnlyDeletedList)
            businessObj.cDetailProductPeerGroupReadOnlyDeletedList = New ClientList(Of cDetailProductPeerGroupReadOnly)(dpPgDelList)

            Return businessObj
        End Function

    End Class
End Namespace
