' Converts a file-trace dataset between its client form and its service form. On the way to the
' service it stamps a session id, taken from the constructor or property when set and from a new
' LoginService lookup otherwise, and translates the live and deleted trace lists through the
' supplied service. On the way back it wraps the service messages and both trace lists in
' ClientLists; the session id is not copied to the client entity.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports Microsoft.VisualBasic
Imports TALMEBEX.FoodManagement.Food.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators

    Public Class FileTraceDatasetTranslator
        Inherits EntityMapperTranslator(Of cFileTraceDatasetEntity, FileTraceDatasetEntity)

#Region " Constructors "

        Sub New()
            MyBase.New()
        End Sub

        Sub New(ByVal sessionId As System.Guid)
            MyBase.New()
            _sessionId = sessionId
        End Sub

#End Region

#Region " Properties "

        Private _sessionId As Guid
        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                _sessionId = value
            End Set
        End Property

        Private Function GetSessionID() As Guid
            Dim result As Guid = Guid.Empty
            ' Nothing as a Guid equals Guid.Empty, so either test finds an unset id; the looked-up
            ' id is not stored, so each call with an unset id asks LoginService again.
            If _sessionId.Equals(Nothing) OrElse _sessionId.Equals(Guid.Empty) Then
                Dim loginSvc As ILoginService = New LoginService
                result = loginSvc.GetSessionID()
            Else
                result = _sessionId
            End If
            Return result
        End Function

#End Region

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFileTraceDatasetEntity) As FileTraceDatasetEntity
            Dim svcWICDatasetEntity As New FileTraceDatasetEntity()

            ' Every outbound dataset carries a session id, because this step always runs and the
            ' client entity supplies none of its own.
            svcWICDatasetEntity.SessionID = GetSessionID()
            svcWICDatasetEntity.FileTraceList = service.Translate(Of FileTrace())(value.cFileTraceList.ToArray())
            svcWICDatasetEntity.FileTraceDeletedList = service.Translate(Of FileTrace())(value.cFileTraceDeletedList.ToArray())
            Return svcWICDatasetEntity
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As FileTraceDatasetEntity) As cFileTraceDatasetEntity
            Dim clientEntity As New cFileTraceDatasetEntity()

            Dim cFileTraceList() As cFileTrace
            Dim cFileTraceDeletedList() As cFileTrace

            ' Service messages only flow inbound; BusinessToService does not send them back.
            clientEntity.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)

            ' Trace arrays are translated item by item through the service, then wrapped in
            ' ClientLists, keeping deleted traces apart from live ones.
            cFileTraceList = service.Translate(Of cFileTrace())(value.FileTraceList)
            clientEntity.cFileTraceList = New ClientList(Of cFileTrace)(cFileTraceList)
            cFileTraceDeletedList = service.Translate(Of cFileTrace())(value.FileTraceDeletedList)
            clientEntity.cFileTraceDeletedList = New ClientList(Of cFileTrace)(cFileTraceDeletedList)

            Return clientEntity
        End Function

    End Class

End Namespace
