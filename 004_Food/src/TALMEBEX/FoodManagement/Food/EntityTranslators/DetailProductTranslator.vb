' Converts product detail records in both directions between the client entity cDetailProduct and
' the service entity DetailProduct, by overriding the two hooks of the generic mapper base. On the
' way to the service, audit fields get the current staff id and UTC time: insert fields only for
' new records, modify fields for new or changed ones. Dates go back in their saved UTC form unless
' the user edited them, and the peer-group and APL-type lists, live and deleted, are translated
' through the supplied service. On the way back, each field is copied and most are also recorded
' in OriginalValues, dates are shown in local time next to their saved forms, and the modifier's
' name is looked up in a user map. The staff id and the user map can be given to the constructor;
' otherwise they are fetched from a new LoginService when needed, and only the user map is kept
' after it is fetched.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.FoodManagement.Food.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators

    Public Class DetailProductTranslator
        Inherits EntityMapperTranslator(Of cDetailProduct, DetailProduct)

#Region " Constructors "

        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passing the staff id and the user map here avoids LoginService lookups; Guid.Empty or a
        ''' Nothing map still falls back to those lookups.
        ''' </summary>
        Sub New(ByVal stfpId As System.Guid, ByVal users As Dictionary(Of System.Guid, String))
            MyBase.New()
            _stfpId = stfpId
            _users = users
        End Sub

#End Region

#Region " Properties "

        Private _stfpId As Guid
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

        Private Function GetStfpID() As Guid
            Dim result As Guid = Guid.Empty
            ' Nothing converted to a Guid is Guid.Empty, so both tests catch the same unset value;
            ' because the looked-up id is not stored in _stfpId, each call with an unset id makes
            ' a new LoginService call.
            If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
                Dim loginSvc As ILoginService = New LoginService
                result = loginSvc.GetStfpID()
            Else
                result = _stfpId
            End If
            Return result
        End Function

        ''' <summary>
        ''' Maps staff ids to display names; Nothing means the map has not been loaded yet, which
        ''' makes GetUserName load it.
        ''' </summary>
        Private _users As Dictionary(Of System.Guid, String)
        Private Function GetUserName(ByVal id As System.Guid) As String
            Dim userName As String = String.Empty
            ' The map is loaded at most once per translator, but if GetUserNames returns Nothing
            ' the next call tries again.
            If _users Is Nothing Then
                Dim loginSvc As ILoginService = New LoginService
                _users = loginSvc.GetUserNames()
            End If
            ' An unknown id, or a map that still could not be loaded, gives an empty string
            ' instead of an exception.
            If Not _users Is Nothing AndAlso _users.ContainsKey(id) Then
                userName = _users(id)
            End If
            Return userName
        End Function

#End Region

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cDetailProduct) As DetailProduct
            Dim svcDetailProduct As New DetailProduct()
            svcDetailProduct.isNew = value.isNew
            svcDetailProduct.isChanged = value.isChanged
            svcDetailProduct.ID = value.ID
            svcDetailProduct.PCon_ID = value.PCon_ID
            svcDetailProduct.Description = value.Description
            svcDetailProduct.UPC = value.UPC
            svcDetailProduct.StoredUPC = value.StoredUPC
            svcDetailProduct.TypeCd = value.TypeCd
            svcDetailProduct.UnitofMeasureCd = value.UnitofMeasureCd
            svcDetailProduct.PackageSize = value.PackageSize
            svcDetailProduct.BenefitQty = value.BenefitQty
            svcDetailProduct.BenefitDescription = value.BenefitDescription
            svcDetailProduct.Quantity = value.Quantity
            svcDetailProduct.ExcludeIn = value.ExcludeIn
            svcDetailProduct.GenericIn = value.GenericIn
            svcDetailProduct.Man_ID = value.Man_ID
            ' New records take their insert audit values from the current staff id and time;
            ' existing records send back the insert values they were loaded with, so the original
            ' creator is kept.
            If value.isNew Then
                svcDetailProduct.InsertStfpID = GetStfpID()
            Else
                svcDetailProduct.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                ' Stamps are taken in UTC, which matches ServiceToBusiness treating stored times
                ' as UTC and calling ToLocalTime on them.
                svcDetailProduct.InsertDt = DateTime.UtcNow
            Else
                svcDetailProduct.InsertDt = value.InsertDt
            End If
            ' Any record being saved because it is new or changed gets a fresh modify stamp;
            ' unchanged records send back their loaded stamp.
            If value.isChanged Or value.isNew Then
                svcDetailProduct.ModifyStfpID = GetStfpID()
            Else
                svcDetailProduct.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                svcDetailProduct.ModifyDt = DateTime.UtcNow
            Else
                svcDetailProduct.ModifyDt = value.ModifyDt
            End If
            svcDetailProduct.HidePricesFromVendorIn = value.HidePricesFromVendorIn
            ' ServiceToBusiness sets EffectiveDt to EffectiveDtAsSaved.ToLocalTime(), so equality
            ' means the user did not edit it, and the exact saved value is sent back. For example,
            ' a saved 14:00 UTC shows as 09:00 at UTC-5; if it is still 09:00, 14:00 is sent.
            ' Otherwise the edited EffectiveDt is sent as it stands.
            If (value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt)) Then
                svcDetailProduct.EffectiveDt = value.EffectiveDtAsSaved
            Else
                svcDetailProduct.EffectiveDt = value.EffectiveDt
            End If
            If (value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt)) Then
                svcDetailProduct.EndDt = value.EndDtAsSaved
            Else
                svcDetailProduct.EndDt = value.EndDt
            End If
            svcDetailProduct.SentIn = value.SentIn
            ' The saved value is kept when both values exist and match after the local conversion,
            ' or when both are empty; if only one side has a value, the date was set or cleared,
            ' so the current SentDtTm is sent, which may be Nothing.
            If (value.SentDtTm.HasValue AndAlso value.SentDtTmAsSaved.HasValue AndAlso value.SentDtTmAsSaved.Value.ToLocalTime.Equals(value.SentDtTm.Value)) OrElse Not (value.SentDtTm.HasValue OrElse value.SentDtTmAsSaved.HasValue) Then
                svcDetailProduct.SentDtTm = value.SentDtTmAsSaved
            Else
                svcDetailProduct.SentDtTm = value.SentDtTm
            End If
            ' Child lists are translated by the same service that called this translator, and
            ' deleted children travel in their own arrays, separate from the live ones.
            svcDetailProduct.DetailProductPeerGroupList = service.Translate(Of DetailProductPeerGroup())(value.cDetailProductPeerGroupList.ToArray())
            svcDetailProduct.DetailProductPeerGroupDeletedList = service.Translate(Of DetailProductPeerGroup())(value.cDetailProductPeerGroupDeletedList.ToArray())
            svcDetailProduct.DetailProductAPLTypeList = service.Translate(Of DetailProductAPLType())(value.cDetailProductAPLTypeList.ToArray())
            svcDetailProduct.DetailProductAPLTypeDeletedList = service.Translate(Of DetailProductAPLType())(value.cDetailProductAPLTypeDeletedList.ToArray())
            Return svcDetailProduct
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As DetailProduct) As cDetailProduct
            Dim clientProduct As New cDetailProduct()
            ' Clearing first makes OriginalValues hold only the snapshot taken from this service
            ' record.
            clientProduct.OriginalValues.Clear()

            ' enforce data invariance 
            clientProduct.ID = value.ID
            clientProduct.OriginalValues.Add("ID", value.ID)
            clientProduct.PCon_ID = value.PCon_ID
            clientProduct.OriginalValues.Add("PCon_ID", value.PCon_ID)
            clientProduct.Description = value.Description
            clientProduct.OriginalValues.Add("Description", value.Description)
            clientProduct.UPC = value.UPC
            clientProduct.OriginalValues.Add("UPC", value.UPC)
            clientProduct.StoredUPC = value.StoredUPC
            clientProduct.OriginalValues.Add("StoredUPC", value.StoredUPC)
            clientProduct.TypeCd = value.TypeCd
            clientProduct.OriginalValues.Add("TypeCd", value.TypeCd)
            clientProduct.UnitofMeasureCd = value.UnitofMeasureCd
            clientProduct.OriginalValues.Add("UnitofMeasureCd", value.UnitofMeasureCd)
            clientProduct.PackageSize = value.PackageSize
            clientProduct.OriginalValues.Add("PackageSize", value.PackageSize)
            clientProduct.BenefitQty = value.BenefitQty
            clientProduct.OriginalValues.Add("BenefitQty", value.BenefitQty)
            clientProduct.BenefitDescription = value.BenefitDescription
            clientProduct.OriginalValues.Add("BenefitDescription", value.BenefitDescription)
            clientProduct.Quantity = value.Quantity
            clientProduct.OriginalValues.Add("Quantity", value.Quantity)
            clientProduct.ExcludeIn = value.ExcludeIn
            clientProduct.OriginalValues.Add("ExcludeIn", value.ExcludeIn)
            clientProduct.GenericIn = value.GenericIn
            clientProduct.OriginalValues.Add("GenericIn", value.GenericIn)
            clientProduct.Man_ID = value.Man_ID
            clientProduct.OriginalValues.Add("Man_ID", value.Man_ID)
            clientProduct.InsertStfpID = value.InsertStfpID
            clientProduct.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            clientProduct.InsertDt = value.InsertDt
            clientProduct.OriginalValues.Add("InsertDt", value.InsertDt)
            ' Local times are kept next to the raw UTC values only for display; the raw InsertDt
            ' is what BusinessToService sends back.
            clientProduct.LocalInsertDt = value.InsertDt.ToLocalTime()
            clientProduct.ModifyStfpID = value.ModifyStfpID
            clientProduct.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' Gives an empty name when the modifier's id is not in the user map.
            clientProduct.ModifiedUserName = GetUserName(value.ModifyStfpID)
            clientProduct.ModifyDt = value.ModifyDt
            clientProduct.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate is formatted from the UTC value while LocalModifiedDate uses local
            ' time, so the two can differ by a day. For example, 02:00 UTC at UTC-5 shows one day
            ' in ModifiedDate and the previous day in LocalModifiedDate.
            clientProduct.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            clientProduct.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            clientProduct.LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")
            clientProduct.HidePricesFromVendorIn = value.HidePricesFromVendorIn
            clientProduct.OriginalValues.Add("HidePricesFromVendorIn", value.HidePricesFromVendorIn)
            ' The editable value is local time, and AsSaved keeps the raw value for the round-trip
            ' check in BusinessToService. EffectiveDtDate takes the date of the raw value, not the
            ' local one. OriginalValues stores the local form here, unlike most other fields,
            ' which store the service value.
            clientProduct.EffectiveDt = value.EffectiveDt.ToLocalTime()
            clientProduct.EffectiveDtAsSaved = value.EffectiveDt
            clientProduct.EffectiveDtDate = value.EffectiveDt.Date
            clientProduct.OriginalValues.Add("EffectiveDt", clientProduct.EffectiveDt)
            clientProduct.EndDt = value.EndDt.ToLocalTime()
            clientProduct.EndDtAsSaved = value.EndDt
            clientProduct.EndDtDate = value.EndDt.Date
            clientProduct.OriginalValues.Add("EndDt", clientProduct.EndDt)
            clientProduct.SentIn = value.SentIn
            clientProduct.OriginalValues.Add("SentIn", value.SentIn)
            ' SentDtTm is nullable; when the service has no value, the editable value, the saved
            ' value and the date part are all Nothing, which the both-empty branch in
            ' BusinessToService relies on.
            If (value.SentDtTm.HasValue) Then
                clientProduct.SentDtTm = value.SentDtTm.Value.ToLocalTime()
                clientProduct.SentDtTmAsSaved = value.SentDtTm
                clientProduct.SentDtTmDate = value.SentDtTm.Value.Date
            Else
                clientProduct.SentDtTm = value.SentDtTm
                clientProduct.SentDtTmAsSaved = value.SentDtTm
                clientProduct.SentDtTmDate = Nothing
            End If
            clientProduct.OriginalValues.Add("SentDtTm", clientProduct.SentDtTm)
            ' Each translated child array is wrapped in a ClientList, so the client entity gets
            ' editable lists for live and deleted children alike.
            clientProduct.cDetailProductPeerGroupList = New ClientList(Of cDetailProductPeerGroup)(service.Translate(Of cDetailProductPeerGroup())(value.DetailProductPeerGroupList))
            clientProduct.cDetailProductPeerGroupDeletedList = New ClientList(Of cDetailProductPeerGroup)(service.Translate(Of cDetailProductPeerGroup())(value.DetailProductPeerGroupDeletedList))
            clientProduct.cDetailProductAPLTypeList = New ClientList(Of cDetailProductAPLType)(service.Translate(Of cDetailProductAPLType())(value.DetailProductAPLTypeList))
            clientProduct.cDetailProductAPLTypeDeletedList = New ClientList(Of cDetailProductAPLType)(service.Translate(Of cDetailProductAPLType())(value.DetailProductAPLTypeDeletedList))
            Return clientProduct
        End Function

    End Class

End Namespace
