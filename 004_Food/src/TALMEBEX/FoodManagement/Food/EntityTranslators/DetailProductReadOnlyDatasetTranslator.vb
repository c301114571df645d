Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
  ''' <summary>
  ''' Carries the read-only detail product rows and the deleted rows. Each row is converted by the
  ''' translator service rather than here.
  ''' </summary>
  Public Class DetailProductReadOnlyDatasetTranslator
    Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cDetailProductReadOnlyDatasetEntity, DetailProductReadOnlyDatasetEntity)
#Region " Session ID "
#Region " ctors "
    ''' <summary>
    ''' Leaves the session id at Guid.Empty, so every translation to the service form looks up the
    ''' session from the login service.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByVal sessionId As Guid)
      ' A non-empty id given here is sent as is and skips the login lookup.
      _sessionId = sessionId
    End Sub
#End Region
#Region " Properties "
    ''' <summary>
    ''' Setting this back to Guid.Empty brings back the login-session fallback on the next
    ''' translation.
    ''' </summary>
    Public Overridable Property SessionID As Guid
      Get
        Return _sessionId
      End Get
      Set(ByVal value As Guid)
        _sessionId = value
      End Set
    End Property
#End Region
    Private _sessionId As Guid
    ''' <summary>
    ''' An empty session id falls back to the current login session.
    ''' </summary>
    Private Function GetSessionID() As Guid
      Dim retSessionId As Guid = Guid.Empty
      ' If either test holds, the id comes from the login service; any other value is returned
      ' unchanged.
      If _sessionId.Equals(Nothing) OrElse _sessionId.Equals(Guid.Empty) Then
        ' A new login service is made for each lookup, and its result is not stored in _sessionId,
        ' so each translation asks again.
        Dim loginService As ILoginService = New LoginService()
        retSessionId = loginService.GetSessionID()
      Else
        retSessionId = _sessionId
      End If
      Return retSessionId
    End Function
#End Region
    ''' <summary>
    ''' Only this direction sets SessionID, so each outgoing entity carries the session from
    ''' GetSessionID.
    ''' </summary>
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cDetailProductReadOnlyDatasetEntity) As DetailProductReadOnlyDatasetEntity
      ' Deleted rows travel in their own list, so the service receives removals apart from the
      ' remaining rows.
      Return New DetailProductReadOnlyDatasetEntity With {
        .SessionID = GetSessionID(),
     .DetailProductReadOnlyList = service.Translate(Of DetailProductReadOnly())(value.cDetailProductReadOnlyList.ToArray()),
     .DetailProductReadOnlyDeletedList = service.Translate(Of DetailProductReadOnly())(value.cDetailProductReadOnlyDeletedList.ToArray())
      }
    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As DetailProductReadOnlyDatasetEntity) As cDetailProductReadOnlyDatasetEntity
      ' Service messages are copied into the client list, but the session id is not carried back
      ' into the business entity.
      Dim boToReturn As New cDetailProductReadOnlyDatasetEntity With {
     .cServiceMessages = New ClientList(Of String)(value.ServiceMessages)
    }
      ' Remaining rows and deleted rows are translated in separate calls, so the client keeps the
      ' same split the service sent.
      Dim ro As cDetailProductReadOnly() = service.Translate(Of cDetailProductReadOnly())(value.DetailProductReadOnlyList)
      boToReturn.cDetailProductReadOnlyList = New ClientList(Of cDetailProductReadOnly)(ro)
      Dim del As cDetailProductReadOnly() = service.Translate(Of cDetailProductReadOnly())(value.DetailProductReadOnlyDeletedList)
      boToReturn.cDetailProductReadOnlyDeletedList = New ClientList(Of cDetailProductReadOnly)(del)
      Return boToReturn
    End Function
  End Class
End Namespace
