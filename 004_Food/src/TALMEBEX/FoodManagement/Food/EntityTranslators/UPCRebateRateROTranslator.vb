' Translates UPC rebate-rate records between the client business entity and the service object,
' with special handling for the effective and end dates. On the way to the client,
' ServiceToBusiness converts each date to local time, keeps the untouched service value as an
' "AsSaved" copy and records the starting values in OriginalValues. On the way back,
' BusinessToService sends the saved copy whenever the edited date still marks the same instant,
' and the edited date otherwise. The staff id and user-name dictionary can be injected through the
' constructor; when absent, the private helpers fetch them from a LoginService.
Imports TALMEBEX.Infrastructure
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
    Public Class UPCRebateRateROTranslator
        Inherits EntityMapperTranslator(Of _
                    [Interface].BusinessEntities.cUPCRebateRateRO, _
                    Services.FoodManagement.BusinessObjects.UPCRebateRateRO)

#Region " Private and Public Vars, enums, Consts, and Types "
        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)

#Region "Public - Vars, enums, consts and types"
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Lets the caller supply the staff id and user-name lookup up front. The parameterless
        ''' constructor leaves the id at Guid.Empty and the dictionary at Nothing.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub

        Public Overridable Property StfpID As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

#End Region
#Region "Private Methods"
        Private Function GetStfpID() As Guid
            Dim ReturnValue As Guid = Guid.Empty
            If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
                Dim loginService As ILoginService = New LoginService()
                ReturnValue = loginService.GetStfpID()
            Else
                ReturnValue = _stfpId
            End If
            Return ReturnValue
        End Function

        Private Function GetUserName(ByVal id As Guid) As String
            Dim ReturnValue As String = String.Empty
            If _users Is Nothing Then
                Dim loginService As ILoginService = New LoginService()
                _users = loginService.GetUserNames
            End If
            If Not (_users Is Nothing) AndAlso _
                _users.ContainsKey(id) Then
                ReturnValue = _users.Item(id)
            End If
            Return ReturnValue
        End Function
#End Region
#End Region
#Region " BusinessToService "
        Protected Overrides Function BusinessToService( _
                ByVal service As IEntityTranslatorService, _
                ByVal value As [Interface].BusinessEntities.cUPCRebateRateRO) _
                As Services.FoodManagement.BusinessObjects.UPCRebateRateRO

            Dim entity As New Services.FoodManagement.BusinessObjects.UPCRebateRateRO
            entity.isNew = value.isNew
            entity.isChanged = value.isChanged

            entity.ID = value.ID
            entity.DP_ID = value.DP_ID
            entity.RebateRt = value.RebateRt

            ' Chooses which effective date to send back. If both the edited and saved dates exist
            ' and the saved one, converted to local time, equals the edited one, nothing was
            ' changed, so the saved value goes back with its original offset. For example, a value
            ' saved at offset +00:00 is loaded as the same instant at local offset −05:00;
            ' unedited, the two compare equal (DateTimeOffset.Equals compares instants), and the
            ' +00:00 form is kept. If only one exists, or they differ, the edited value wins. If
            ' neither exists, the else branch yields Nothing.
            If Not (value.EffectiveDt.HasValue AndAlso value.EffectiveDtAsSaved.HasValue AndAlso _
                    value.EffectiveDtAsSaved.Value.ToLocalTime().Equals(value.EffectiveDt.Value)) AndAlso _
                (value.EffectiveDt.HasValue OrElse value.EffectiveDtAsSaved.HasValue) Then
                entity.EffectiveDt = value.EffectiveDt
            Else
                entity.EffectiveDt = value.EffectiveDtAsSaved
            End If

            ' Same rule as the effective date, applied to the end date and its saved copy.
            If Not (value.EndDt.HasValue AndAlso value.EndDtAsSaved.HasValue AndAlso _
                    value.EndDtAsSaved.Value.ToLocalTime().Equals(value.EndDt.Value)) AndAlso _
                (value.EndDt.HasValue OrElse value.EndDtAsSaved.HasValue) Then
                entity.EndDt = value.EndDt
            Else
                entity.EndDt = value.EndDtAsSaved
            End If

            Return entity

        End Function
#End Region
#Region " ServiceToBusiness "
        Protected Overrides Function ServiceToBusiness( _
                ByVal service As IEntityTranslatorService, _
                ByVal value As Services.FoodManagement.BusinessObjects.UPCRebateRateRO) _
                As [Interface].BusinessEntities.cUPCRebateRateRO

            Dim entity As New [Interface].BusinessEntities.cUPCRebateRateRO

            ' OriginalValues is emptied first, so it only ever holds the starting values of this
            ' load, keyed by property name.
            entity.OriginalValues.Clear()


            entity.ID = value.ID
            entity.OriginalValues.Add("ID", value.ID)
            entity.DP_ID = value.DP_ID
            entity.OriginalValues.Add("DP_ID", value.DP_ID)
            entity.RebateRt = value.RebateRt
            entity.OriginalValues.Add("RebateRt", value.RebateRt)

            ' When a date is present, three forms are stored. The client sees it as local time,
            ' the AsSaved property keeps the service value unchanged for the comparison in
            ' BusinessToService, and the Date property takes the calendar part in the value's own
            ' offset, not the local one. When the date is Nothing, all three are empty.
            If value.EffectiveDt.HasValue Then
                entity.EffectiveDt = New Nullable(Of DateTimeOffset)(value.EffectiveDt.Value.ToLocalTime)
                entity.EffectiveDtAsSaved = value.EffectiveDt
                entity.EffectiveDtDate = New Nullable(Of Date)(value.EffectiveDt.Value.Date)
            Else
                entity.EffectiveDt = value.EffectiveDt
                entity.EffectiveDtAsSaved = value.EffectiveDt
                entity.EffectiveDtDate = Nothing
            End If
            ' The recorded original is the local-time value, the same form the client edits, so
            ' later comparisons against it line up.
            entity.OriginalValues.Add("EffectiveDt", entity.EffectiveDt)

            If value.EndDt.HasValue Then
                entity.EndDt = New Nullable(Of DateTimeOffset)(value.EndDt.Value.ToLocalTime)
                entity.EndDtAsSaved = value.EndDt
                entity.EndDtDate = New Nullable(Of Date)(value.EndDt.Value.Date)
            Else
                entity.EndDt = value.EndDt
                entity.EndDtAsSaved = value.EndDt
                entity.EndDtDate = Nothing
            End If
            entity.OriginalValues.Add("EndDt", entity.EndDt)

            Return entity

        End Function
#End Region
    End Class
End Namespace
