' Converts detail product APL type records both ways between the UI business entity and the
' service business object, through the base mapper's two overrides. Only insert audit fields exist
' here: new records get the current staff ID, from the constructor, the property or a
' LoginService, and the UTC time. Loading copies each field and records it in OriginalValues, with
' a local-time copy of the insert date. The user-name dictionary is accepted and can be loaded,
' but neither override reads it.
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.LoginController.Interface.Services

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
    Public Class DetailProductAPLTypeTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cDetailProductAPLType, TALMEBEX.Services.FoodManagement.BusinessObjects.DetailProductAPLType)

        ''' <summary>
        ''' Staff ID for insert stamps; Guid.Empty means ask the login service.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Staff ID to name map, loaded lazily by GetUserName.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)

#Region " Constructor(s) "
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
            ' With no staff ID supplied, a new LoginService is created on each call.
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
            ' Fills the dictionary once; later calls reuse it.
            If _users Is Nothing Then
                Dim login As ILoginService = New LoginService()
                _users = login.GetUserNames()
            End If
            ' Unknown IDs, or a Nothing result from the login service, yield String.Empty.
            If Not _users Is Nothing Then
                If _users.ContainsKey(id) Then
                    returnValue = _users(id)
                End If
            End If
            Return returnValue
        End Function

#End Region

#Region " Business <==> Service "

        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, _
            ByVal value As cDetailProductAPLType) As DetailProductAPLType

            Dim retval As New DetailProductAPLType
            With retval

                ' Flags are passed through so the service side can choose insert or update.
                .isNew = value.isNew
                .isChanged = value.isChanged

                .ID = value.ID
                .DP_ID = value.DP_ID
                .APLTypeCd = value.APLTypeCd

                ' Only new records are stamped; existing ones keep their stored creator and UTC
                ' insert time.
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

            End With
            Return retval
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, _
            ByVal value As DetailProductAPLType) As cDetailProductAPLType

            Dim retval As New cDetailProductAPLType
            With retval
                ' Cleared first so the snapshot matches only this load.
                .OriginalValues.Clear()

                .ID = value.ID
                .OriginalValues.Add("ID", value.ID)

                .DP_ID = value.DP_ID
                .OriginalValues.Add("DP_ID", value.DP_ID)

                .APLTypeCd = value.APLTypeCd
                .OriginalValues.Add("APLTypeCd", value.APLTypeCd)

                .InsertStfpID = value.InsertStfpID
                .OriginalValues.Add("InsertStfpID", value.InsertStfpID)

                .InsertDt = value.InsertDt
                .OriginalValues.Add("InsertDt", value.InsertDt)
                ' Display copy in local time; InsertDt stays raw for re-saving.
                .LocalInsertDt = value.InsertDt.ToLocalTime

            End With
            Return retval
        End Function
#End Region


    End Class
End Namespace
