' Maps an editable peer-group price record between the service-layer object and the client-side
' entity, in both directions. ServiceToBusiness converts the service dates to local time, keeps
' each received date in an AsSaved field, records the received values in OriginalValues and
' resolves the modifier's name. BusinessToService sets the insert and modify audit fields to UTC
' now and a staff ID. It then sends each AsSaved date back when the local value still matches it,
' otherwise the local value. The staff ID and the ID-to-name map come from the constructor, or
' else from a new LoginService on first need.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports System.Collections.Generic
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
  Public Class DetailProductPeerGroupTranslator
    Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cDetailProductPeerGroup, DetailProductPeerGroup)
#Region " Staff ID "
#Region " ctors "
    ''' <summary>
    ''' Leaves the staff ID empty and the name map Nothing, so both come from LoginService when
    ''' first used.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub
    ''' <summary>
    ''' A non-empty staff ID and a non-null map here mean no LoginService call is made.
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
    ''' Guid.Empty and Nothing are the same Guid value; the looked-up ID is not cached, so each call
    ''' while the field is empty creates a LoginService.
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
    ''' A missing ID yields an empty string; a loaded map is kept, and a Nothing result from the
    ''' service is retried on the next call.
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
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cDetailProductPeerGroup) As DetailProductPeerGroup
      Dim boToReturn As New DetailProductPeerGroup
      boToReturn.isNew = value.isNew
      boToReturn.isChanged = value.isChanged
      boToReturn.ID = value.ID
      boToReturn.DP_ID = value.DP_ID
      boToReturn.PG_ID = value.PG_ID
      boToReturn.SubCatLevelIn = value.SubCatLevelIn
      boToReturn.PriceAmt = value.PriceAmt
      boToReturn.StandardDeviation = value.StandardDeviation
      boToReturn.Factor = value.Factor
      ' New records get UTC now and the current staff ID as inserter; existing ones keep their
      ' read values.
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
      ' Modify audit fields are restamped on any change or insert and carried over otherwise.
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
      ' Example: 14:00 UTC is shown as 09:00 at UTC-5; if it is still 09:00, the saved 14:00 value
      ' is sent, otherwise the edited value is sent as is.
      If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
        boToReturn.EffectiveDt = value.EffectiveDtAsSaved
      Else
        boToReturn.EffectiveDt = value.EffectiveDt
      End If
      boToReturn.SentIn = value.SentIn
      ' Reads as (both set and saved matches local) or (both empty), since AndAlso binds before
      ' OrElse; a date with no saved counterpart is sent as the local value.
      If value.SentDtTm.HasValue AndAlso (value.SentDtTmAsSaved.HasValue AndAlso value.SentDtTmAsSaved.Value.ToLocalTime.Equals(value.SentDtTm.Value)) OrElse (Not value.SentDtTm.HasValue AndAlso Not value.SentDtTmAsSaved.HasValue) Then
        boToReturn.SentDtTm = value.SentDtTmAsSaved
      Else
        boToReturn.SentDtTm = value.SentDtTm
      End If
      Return boToReturn
    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As DetailProductPeerGroup) As cDetailProductPeerGroup
      Dim boToReturn As New cDetailProductPeerGroup
      ' The map holds only the values as received from this service object.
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
      boToReturn.InsertDt = value.InsertDt
      boToReturn.OriginalValues.Add("InsertDt", value.InsertDt)
      With boToReturn
        .LocalInsertDt = value.InsertDt.ToLocalTime
        .InsertStfpID = value.InsertStfpID
        .OriginalValues.Add("InsertStfpID", value.InsertStfpID)
        .ModifyDt = value.ModifyDt
        .OriginalValues.Add("ModifyDt", value.ModifyDt)
        .ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
        .LocalModifiedDt = value.ModifyDt.ToLocalTime()
        .LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
        .ModifyStfpID = value.ModifyStfpID
        .OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
        .ModifiedUserName = GetUserName(value.ModifyStfpID)
      End With
      ' The converted value feeds both the property and its OriginalValues entry, while the raw
      ' one is kept in EffectiveDtAsSaved for the reverse mapping.
      boToReturn.EffectiveDt = value.EffectiveDt.ToLocalTime
      boToReturn.EffectiveDtAsSaved = value.EffectiveDt
      boToReturn.EffectiveDtDate = value.EffectiveDt.Date

      boToReturn.OriginalValues.Add("EffectiveDt", boToReturn.EffectiveDt)
      boToReturn.SentIn = value.SentIn
      boToReturn.OriginalValues.Add("SentIn", value.SentIn)
      ' With no send date, the local, saved and date-only fields all stay Nothing.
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
      Return boToReturn
    End Function
  End Class
End Namespace
