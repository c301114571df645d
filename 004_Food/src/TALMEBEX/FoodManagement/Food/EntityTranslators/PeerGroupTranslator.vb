' Converts a peer group record between the client cPeerGroup and the service PeerGroup. Outgoing,
' it copies the id, peer group number and status. It stamps insert fields for new records, and
' modify fields for new or changed ones, with the current user id and UTC time. Incoming, it
' copies the same fields into both the entity and its OriginalValues. It then adds local-time
' dates, formatted date strings and the modifying user's name from a lazily loaded user map.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators

    Public Class PeerGroupTranslator
        Inherits EntityMapperTranslator(Of cPeerGroup, Services.FoodManagement.BusinessObjects.PeerGroup)

        ''' <summary>
        ''' User id for the audit stamps. The default Guid makes GetStfpID consult the login
        ''' service.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Id-to-name map for ModifiedUserName, either passed in or loaded on first use.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)
#Region "-- Public & Friend & Protected properties --"

#End Region
        Public Sub New()

        End Sub

        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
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
        ''' While no id is set, a new LoginService is created on every call and nothing is cached.
        ''' </summary>
        Private Function GetStfpID() As Guid
            Dim currentStfpId As Guid = Guid.Empty
            If Me._stfpId.Equals(New Guid) OrElse Me._stfpId.Equals(Guid.Empty) Then
                Dim loginSvc As ILoginService = New LoginService()
                currentStfpId = loginSvc.GetStfpID()
            Else
                currentStfpId = Me._stfpId
            End If
            Return currentStfpId
        End Function

        ''' <summary>
        ''' Returns String.Empty when the map cannot be loaded or lacks the id. A Nothing result
        ''' from the login service leaves the map unset, so the next call tries again.
        ''' </summary>
        Private Function GetUserName(ByVal id As Guid) As String
            Dim userName As String = String.Empty
            If Me._users Is Nothing Then
                Dim lgnSvc As ILoginService = New LoginService
                Me._users = lgnSvc.GetUserNames
            End If
            If Not Me._users Is Nothing Then
                If Me._users.ContainsKey(id) Then
                    userName = Me._users(id)
                End If
            End If
            Return userName
        End Function

        ''' <summary>
        ''' Untouched records, with both flags False, pass all four audit fields through unchanged.
        ''' New records get insert and modify stamps; changed records get only modify stamps.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cPeerGroup) As Services.FoodManagement.BusinessObjects.PeerGroup
            Dim peerGroupTarget As New Services.FoodManagement.BusinessObjects.PeerGroup
            peerGroupTarget.isNew = value.isNew
            peerGroupTarget.isChanged = value.isChanged
            peerGroupTarget.ID = value.ID
            peerGroupTarget.PeerGroupNumber = value.PeerGroupNumber
            peerGroupTarget.Status = value.Status
            If value.isNew Then
                peerGroupTarget.InsertStfpID = GetStfpID()
            Else
                peerGroupTarget.InsertStfpID = value.InsertStfpID
            End If
            ' Date.UtcNow is read separately for the insert and modify stamps, so the two may
            ' differ slightly on a new record.
            If value.isNew Then
                peerGroupTarget.InsertDt = Date.UtcNow
            Else
                peerGroupTarget.InsertDt = value.InsertDt
            End If
            If value.isChanged Or value.isNew Then
                peerGroupTarget.ModifyStfpID = GetStfpID()
            Else
                peerGroupTarget.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                peerGroupTarget.ModifyDt = Date.UtcNow
            Else
                peerGroupTarget.ModifyDt = value.ModifyDt
            End If
            Return peerGroupTarget
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Services.FoodManagement.BusinessObjects.PeerGroup) As cPeerGroup
            Dim peerGroupTarget As New cPeerGroup
            ' Cleared so that OriginalValues holds exactly the seven stored fields added below.
            peerGroupTarget.OriginalValues.Clear()

            peerGroupTarget.ID = value.ID
            peerGroupTarget.OriginalValues.Add("ID", value.ID)
            peerGroupTarget.PeerGroupNumber = value.PeerGroupNumber
            peerGroupTarget.OriginalValues.Add("PeerGroupNumber", value.PeerGroupNumber)
            peerGroupTarget.Status = value.Status
            peerGroupTarget.OriginalValues.Add("Status", value.Status)
            peerGroupTarget.InsertStfpID = value.InsertStfpID
            peerGroupTarget.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            peerGroupTarget.InsertDt = value.InsertDt
            peerGroupTarget.OriginalValues.Add("InsertDt", value.InsertDt)
            ' The local and formatted date fields and ModifiedUserName are display values only and
            ' are left out of OriginalValues.
            peerGroupTarget.LocalInsertDt = value.InsertDt.ToLocalTime
            peerGroupTarget.ModifyStfpID = value.ModifyStfpID
            peerGroupTarget.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            peerGroupTarget.ModifiedUserName = GetUserName(value.ModifyStfpID)
            peerGroupTarget.ModifyDt = value.ModifyDt
            peerGroupTarget.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' The unconverted value is formatted here and the local-time value two lines below, so
            ' the two date strings can name different days near midnight.
            peerGroupTarget.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            peerGroupTarget.LocalModifiedDt = value.ModifyDt.ToLocalTime
            peerGroupTarget.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
            Return peerGroupTarget
        End Function

#Region "-- Private methods --"

#End Region

    End Class

End Namespace
