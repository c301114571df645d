' Converts the food dataset between the client-side cFoodDatasetEntity and the service-side
' FoodDatasetEntity. Each contained list is handed to service.Translate, so element conversion is
' left to whatever translators the service holds for each element type. On the way out, the
' dataset is stamped with a session id: the one stored in this instance if it was set, otherwise
' one fetched from the login service on each conversion. On the way in, each translated array is
' wrapped in a new ClientList, and the service messages are carried over.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators

    Public Class FoodDatasetTranslator
        Inherits EntityMapperTranslator(Of cFoodDatasetEntity, Services.FoodManagement.BusinessObjects.FoodDatasetEntity)

        ''' <summary>
        ''' Session id sent with outgoing datasets. The parameterless constructor leaves it at the
        ''' default Guid, which makes GetSessionID ask the login service instead.
        ''' </summary>
        Private _sessionId As Guid

        ''' <summary>
        ''' Builds the service dataset in one initializer. Each client list is turned into an array
        ''' and passed to service.Translate with the service array type, so active and deleted items
        ''' travel in separate arrays. The session id is resolved when this is called, not at
        ''' construction.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFoodDatasetEntity) As Services.FoodManagement.BusinessObjects.FoodDatasetEntity
            Return New Services.FoodManagement.BusinessObjects.FoodDatasetEntity With {.SessionID = GetSessionID(), .FoodCategoryList = service.Translate(Of Services.FoodManagement.BusinessObjects.FoodCategory())(value.cFoodCategoryList.ToArray()), .FoodCategoryDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.FoodCategory())(value.cFoodCategoryDeletedList.ToArray()), .ManufacturerList = service.Translate(Of Services.FoodManagement.BusinessObjects.Manufacturer())(value.cManufacturerList.ToArray()), .ManufacturerDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.Manufacturer())(value.cManufacturerDeletedList.ToArray()), .PeerGroupList = service.Translate(Of Services.FoodManagement.BusinessObjects.PeerGroup())(value.cPeerGroupList.ToArray()), .PeerGroupDeletedList = service.Translate(Of Services.FoodManagement.BusinessObjects.PeerGroup())(value.cPeerGroupDeletedList.ToArray()), .UPCDetailHostFileRecordList = service.Translate(Of Services.FoodManagement.BusinessObjects.UPCDetailHostFileRecord())(value.cUPCDetailHostFileRecordList.ToArray())}
        End Function

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Fixes the session id so that conversions never consult the login service.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            Me._sessionId = sessionId
        End Sub

        ''' <summary>
        ''' Setting this after construction changes the id used by later BusinessToService calls.
        ''' Setting it back to the default Guid restores the login-service lookup.
        ''' </summary>
        Public Overridable Property SessionID() As Guid
            Get
                Return Me._sessionId
            End Get
            Set(ByVal value As Guid)
                Me._sessionId = value
            End Set
        End Property


        ''' <summary>
        ''' Returns the stored id unless it is the default Guid. In that case a new LoginService is
        ''' created and asked for the current session id on every call, so nothing is cached.
        ''' </summary>
        Private Function GetSessionID() As Guid
            Dim currentSessionId As Guid = Guid.Empty
            If Me._sessionId.Equals(New Guid) OrElse Me._sessionId.Equals(Guid.Empty) Then

                Dim loginSvc As ILoginService = New LoginService()
                currentSessionId = loginSvc.GetSessionID()
            Else
                currentSessionId = Me._sessionId
            End If
            Return currentSessionId
        End Function

        ''' <summary>
        ''' Rebuilds the client dataset from a service reply. Each service array goes through
        ''' service.Translate to the client element type and is wrapped in a new ClientList, and
        ''' active and deleted lists stay apart as they arrive.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Services.FoodManagement.BusinessObjects.FoodDatasetEntity) As cFoodDatasetEntity
            Dim data As New cFoodDatasetEntity With {.cServiceMessages =
                                             New Infrastructure.Interface.BusinessEntities.ClientList(Of String)(value.ServiceMessages)}

            Dim foodCategoryList As cFoodCategory() = service.Translate(Of cFoodCategory())(value.FoodCategoryList)
            data.cFoodCategoryList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cFoodCategory)(foodCategoryList)

            Dim foodCategoryDeletedList As cFoodCategory() = service.Translate(Of cFoodCategory())(value.FoodCategoryDeletedList)
            data.cFoodCategoryDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cFoodCategory)(foodCategoryDeletedList)

            Dim ManufacturerList As cManufacturer() = service.Translate(Of cManufacturer())(value.ManufacturerList)
            data.cManufacturerList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cManufacturer)(ManufacturerList)

            Dim ManufacturerDeletedList As cManufacturer() = service.Translate(Of cManufacturer())(value.ManufacturerDeletedList)
            data.cManufacturerDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cManufacturer)(ManufacturerDeletedList)

            Dim peerGroupList As cPeerGroup() = service.Translate(Of cPeerGroup())(value.PeerGroupList)
            data.cPeerGroupList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cPeerGroup)(peerGroupList)

            Dim peerGroupDeletedList As cPeerGroup() = service.Translate(Of cPeerGroup())(value.PeerGroupDeletedList)
            data.cPeerGroupDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cPeerGroup)(peerGroupDeletedList)
            Return data
        End Function

    End Class

End Namespace
