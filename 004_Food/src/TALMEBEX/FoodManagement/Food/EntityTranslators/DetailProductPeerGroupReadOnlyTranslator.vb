' Maps a read-only peer-group price record between the service-layer object and the client-side
' entity, in both directions. ServiceToBusiness converts the service dates to local time and keeps
' each received date in an AsSaved field. It also records the received field values in
' OriginalValues and resolves the modifier's user name. BusinessToService sends an AsSaved date
' back when the local value still matches it, and sets the insert and modify audit fields to UTC
' now and a staff ID. The staff ID and the ID-to-name map come from the constructor, or else from
' a new LoginService when first needed.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports System.Collections.Generic
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
  Public Class DetailProductPeerGroupReadOnlyTranslator
    Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cDetailProductPeerGroupReadOnly, DetailProductPeerGroupReadOnly)
#Region " Staff ID "
#Region " ctors "
    ''' <summary>
    ''' With this constructor the staff ID stays Guid.Empty and the name map stays Nothing, so both
    ''' are fetched from LoginService on first use.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub
    ''' <summary>
    ''' Passing a non-empty staff ID and a name map avoids any LoginService call; Guid.Empty or
    ''' Nothing still falls back to the lookup.
    ''' </summary>
    Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
      _stfpId = stfpId
      _users = users
    End Sub
#End Region
#Region " Properties "
    Public Overridable Property StfpID As Guid
      Get
        Return _stfpId
      End Get
      Set(ByVal value As Guid)
        _stfpId = value
      End Set
    End Property
#End Region
    Private _stfpId As Guid
    ''' <summary>
    ''' Nothing for a Guid is Guid.Empty, so both tests match the same value; the looked-up ID is
    ''' not stored, so every call made while the field is empty creates a new LoginService.
    ''' </summary>
    Private Function GetStfpID() As Guid
      Dim retStfpId As Guid = Guid.Empty
      If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
        Dim loginService As ILoginService = New LoginService()
        retStfpId = loginService.GetStfpID()
      Else
        retStfpId = _stfpId
      End If
      Return retStfpId
    End Function
#End Region

#Region " User names "
    Private _users As Dictionary(Of Guid, String)

    ''' <summary>
    ''' Returns an empty string when the ID is not in the map; a loaded map is kept for the
    ''' instance's lifetime, while a Nothing result is retried on the next call.
    ''' </summary>
    Private Function GetUserName(ByVal id As Guid) As String
      Dim ret As String = String.Empty
      If _users Is Nothing Then
        Dim lgnService As ILoginService
        lgnService = New LoginService()
        _users = lgnService.GetUserNames()
      End If
      If _users IsNot Nothing Then
        If _users.ContainsKey(id) Then
          ret = _users(id)
        End If
      End If
      Return ret
    End Function
#End Region
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cDetailProductPeerGroupReadOnly) As DetailProductPeerGroupReadOnly
      Dim boToReturn As New DetailProductPeerGroupReadOnly
      boToReturn.isNew = value.isNew
      boToReturn.isChanged = value.isChanged
      boToReturn.ID = value.ID
      boToReturn.DP_ID = value.DP_ID
      boToReturn.PG_ID = value.PG_ID
      boToReturn.SubCatLevelIn = value.SubCatLevelIn
      boToReturn.PriceAmt = value.PriceAmt
      boToReturn.StandardDeviation = value.StandardDeviation
      boToReturn.Factor = value.Factor
      ' Worked example: 14:00 UTC is received and shown as 09:00 at UTC-5; if the entity still
      ' holds 09:00, the saved 14:00 value goes back unchanged; an edited value is sent as it
      ' stands.
      If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
        boToReturn.EffectiveDt = value.EffectiveDtAsSaved
      Else
        boToReturn.EffectiveDt = value.EffectiveDt
      End If
      boToReturn.SentIn = value.SentIn

      ' AndAlso binds tighter than OrElse, so this reads (both set and the saved value matches the
      ' local one) or (both empty); a date set on an entity with no saved value is sent as the
      ' local value.
      If value.SentDtTm.HasValue AndAlso (value.SentDtTmAsSaved.HasValue AndAlso value.SentDtTmAsSaved.Value.ToLocalTime.Equals(value.SentDtTm.Value)) OrElse (Not value.SentDtTm.HasValue AndAlso Not value.SentDtTmAsSaved.HasValue) Then
        boToReturn.SentDtTm = value.SentDtTmAsSaved
      Else
        boToReturn.SentDtTm = value.SentDtTm
      End If


      ' A new record gets UTC now and the current staff ID as its inserter; an existing record
      ' keeps the values it was read with.
      If value.isNew Then
        boToReturn.InsertDt = DateTime.UtcNow
      Else
        boToReturn.InsertDt = value.InsertDt
      End If
      If value.isNew Then
        boToReturn.InsertStfpID = GetStfpID()
      Else
        boToReturn.InsertStfpID = value.InsertStfpID
      End If


      ' Any change or insert restamps the modifier, so an untouched record passes its audit fields
      ' through unchanged.
      If value.isChanged Or value.isNew Then
        boToReturn.ModifyDt = DateTime.UtcNow
      Else
        boToReturn.ModifyDt = value.ModifyDt
      End If
      If value.isChanged Or value.isNew Then
        boToReturn.ModifyStfpID = GetStfpID()
      Else
        boToReturn.ModifyStfpID = value.ModifyStfpID
      End If
      Return boToReturn
    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As DetailProductPeerGroupReadOnly) As cDetailProductPeerGroupReadOnly
      Dim boToReturn As New cDetailProductPeerGroupReadOnly
      ' Each following Add pairs a property with the value as received, so the map starts empty
      ' for this record.
      boToReturn.OriginalValues.Clear()
      boToReturn.ID = value.ID
      boToReturn.OriginalValues.Add("ID", value.ID)
      boToReturn.DP_ID = value.DP_ID
      boToReturn.OriginalValues.Add("DP_ID", value.DP_ID)
      boToReturn.PG_ID = value.PG_ID
      boToReturn.OriginalValues.Add("PG_ID", value.PG_ID)
      boToReturn.SubCatLevelIn = value.SubCatLevelIn
      boToReturn.OriginalValues.Add("SubCatLevelIn", value.SubCatLevelIn)
      boToReturn.PriceAmt = value.PriceAmt
      boToReturn.OriginalValues.Add("PriceAmt", value.PriceAmt)
      boToReturn.StandardDeviation = value.StandardDeviation
      boToReturn.OriginalValues.Add("StandardDeviation", value.StandardDeviation)
      boToReturn.Factor = value.Factor
      boToReturn.OriginalValues.Add("Factor", value.Factor)

      boToReturn.EffectiveDt = value.EffectiveDt.ToLocalTime
      boToReturn.EffectiveDtAsSaved = value.EffectiveDt
      boToReturn.EffectiveDtDate = value.EffectiveDt.Date

      ' The local-time value is recorded here, not the raw one, so the recorded value equals the
      ' EffectiveDt property as set.
      boToReturn.OriginalValues.Add("EffectiveDt", boToReturn.EffectiveDt)
      boToReturn.SentIn = value.SentIn
      boToReturn.OriginalValues.Add("SentIn", value.SentIn)
      ' A missing send date leaves the local, saved and date-only fields all Nothing.
      If value.SentDtTm.HasValue Then
        boToReturn.SentDtTm = value.SentDtTm.Value.ToLocalTime
        boToReturn.SentDtTmAsSaved = value.SentDtTm
        boToReturn.SentDtTmDate = value.SentDtTm.Value.Date
      Else
        boToReturn.SentDtTm = value.SentDtTm
        boToReturn.SentDtTmAsSaved = value.SentDtTm
        boToReturn.SentDtTmDate = Nothing
      End If
      boToReturn.OriginalValues.Add("SentDtTm", boToReturn.SentDtTm)

      boToReturn.InsertDt = value.InsertDt
      boToReturn.OriginalValues.Add("InsertDt", value.InsertDt)
      With boToReturn
        .LocalInsertDt = value.InsertDt.ToLocalTime
        .InsertStfpID = value.InsertStfpID
        .OriginalValues.Add("InsertStfpID", value.InsertStfpID)
        .ModifyDt = value.ModifyDt
        .OriginalValues.Add("ModifyDt", value.ModifyDt)
        ' ModifiedDate formats the raw service value, while LocalModifiedDate formats the
        ' converted one; both use month/day/year.
        .ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
        .LocalModifiedDt = value.ModifyDt.ToLocalTime()
        .LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
        .ModifyStfpID = value.ModifyStfpID
        .OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
        ' The first translation loads the user-name map if the constructor did not supply one.
        .ModifiedUserName = GetUserName(value.ModifyStfpID)
      End With
      Return boToReturn
    End Function
  End Class
End Namespace
