' Converts container peer group records both ways between the UI business entity and the service
' business object, through the base mapper's two overrides. On the way out, audit fields are
' stamped: new records get the current staff ID and UTC time as insert values, and new or changed
' records get them as modify values. The staff ID comes from the constructor or property, else
' from a LoginService. On the way in, each loaded value is also written to OriginalValues, and
' stored dates get local-time copies and display strings. User names for the modifier are loaded
' from the login service on first need and reused while the dictionary is not Nothing.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
    Public Class ContainerPeerGroupTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cContainerPeerGroup, TALMEBEX.Services.FoodManagement.BusinessObjects.ContainerPeerGroup)

        ''' <summary>
        ''' Staff ID used to stamp audit fields; Guid.Empty means it is looked up from the login
        ''' service instead.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Maps staff IDs to display names for ModifiedUserName; Nothing means it is loaded on
        ''' first lookup.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)

#Region " Constructor(s) "
        ''' <summary>
        ''' Leaves both fields unset, so stamps and names come from LoginService.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal stfpId As Guid,
                       ByVal users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub
#End Region

#Region " Properties "
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property
#End Region

#Region "private methods"
        Private Function GetStfpID() As Guid
            Dim returnValue As Guid = Guid.Empty
            ' With no staff ID supplied, a new LoginService is asked on every call, so one
            ' BusinessToService can query it twice.
            If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
                Dim login As ILoginService = New LoginService()
                returnValue = login.GetStfpID()
            Else
                returnValue = _stfpId
            End If
            Return returnValue
        End Function

        Private Function GetUserName(ByVal id As Guid) As String
            Dim returnValue As String = String.Empty
            ' Loads every user name once; later calls reuse this dictionary.
            If _users Is Nothing Then
                Dim login As ILoginService = New LoginService()
                _users = login.GetUserNames()
            End If
            ' Guards against the login service returning Nothing; a missing or unknown ID yields
            ' String.Empty instead of an exception.
            If Not _users Is Nothing Then
                If _users.ContainsKey(id) Then
                    returnValue = _users(id)
                End If
            End If
            Return returnValue
        End Function

#End Region

#Region " Business <==> Service "

        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService,
            ByVal value As cContainerPeerGroup) As ContainerPeerGroup

            Dim retval As New ContainerPeerGroup
            With retval

                .isNew = value.isNew
                .isChanged = value.isChanged

                .ID = value.ID
                .PCon_ID = value.PCon_ID
                .PG_ID = value.PG_ID
                .PriceAmt = value.PriceAmt
                .StandardDeviation = value.StandardDeviation
                .Factor = value.Factor

                ' Insert stamps apply only to new records; existing records keep their stored
                ' creator and time so a re-save does not overwrite them.
                If value.isNew Then
                    .InsertStfpID = GetStfpID()
                Else
                    .InsertStfpID = value.InsertStfpID
                End If
                If value.isNew Then
                    .InsertDt = DateTime.UtcNow
                Else
                    .InsertDt = value.InsertDt
                End If
                ' Modify stamps apply to both new and changed records; unchanged records pass
                ' their stored values through.
                If value.isChanged Or value.isNew Then
                    .ModifyStfpID = GetStfpID()
                Else
                    .ModifyStfpID = value.ModifyStfpID
                End If
                If value.isChanged Or value.isNew Then
                    .ModifyDt = DateTime.UtcNow
                Else
                    .ModifyDt = (value.ModifyDt)
                End If
                ' ServiceToBusiness shows EffectiveDt in local time and keeps the raw value in
                ' EffectiveDtAsSaved. Example: saved 14:00, local offset -5 gives 09:00. If it is
                ' still 09:00, the raw 14:00 is sent back untouched; if edited, the new
                ' EffectiveDt is sent as is.
                If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                    .EffectiveDt = value.EffectiveDtAsSaved
                Else
                    .EffectiveDt = value.EffectiveDt
                End If

            End With
            Return retval
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService,
            ByVal value As ContainerPeerGroup) As cContainerPeerGroup

            Dim retval As New cContainerPeerGroup
            With retval
                ' Emptied first so the snapshot holds only the values of this load.
                .OriginalValues.Clear()

                .ID = value.ID
                .OriginalValues.Add("ID", value.ID)

                .PCon_ID = value.PCon_ID
                .OriginalValues.Add("PCon_ID", value.PCon_ID)

                .PG_ID = value.PG_ID
                .OriginalValues.Add("PG_ID", value.PG_ID)

                .PriceAmt = value.PriceAmt
                .OriginalValues.Add("PriceAmt", value.PriceAmt)

                .StandardDeviation = value.StandardDeviation
                .OriginalValues.Add("StandardDeviation", value.StandardDeviation)

                .Factor = value.Factor
                .OriginalValues.Add("Factor", value.Factor)

                .InsertStfpID = value.InsertStfpID
                .OriginalValues.Add("InsertStfpID", value.InsertStfpID)

                .InsertDt = value.InsertDt
                .OriginalValues.Add("InsertDt", value.InsertDt)
                ' Local copy is for display; the raw InsertDt is kept for persistence.
                .LocalInsertDt = value.InsertDt.ToLocalTime

                .ModifyStfpID = value.ModifyStfpID
                .OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
                ' Resolved through the lazily loaded user dictionary; empty when the ID is
                ' unknown.
                .ModifiedUserName = GetUserName(value.ModifyStfpID)

                .ModifyDt = value.ModifyDt
                .OriginalValues.Add("ModifyDt", value.ModifyDt)
                ' ModifiedDate formats the raw value and LocalModifiedDate the local conversion,
                ' so near midnight they can show different days; the "/" follows the current
                ' culture's date separator.
                .ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
                .LocalModifiedDt = value.ModifyDt.ToLocalTime
                .LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

                .EffectiveDt = value.EffectiveDt.ToLocalTime
                .EffectiveDtAsSaved = value.EffectiveDt 'for persistence

                ' Date part of the raw value, not of the local EffectiveDt.
                .EffectiveDtDate = value.EffectiveDt.Date
                ' Unlike the other fields, the snapshot stores the local value, matching what the
                ' user edits.
                .OriginalValues.Add("EffectiveDt", .EffectiveDt)

            End With
            Return retval
        End Function
#End Region


    End Class
End Namespace
