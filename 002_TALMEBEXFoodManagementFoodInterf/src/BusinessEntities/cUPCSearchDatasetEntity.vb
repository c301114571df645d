' Wraps a list of cUPCSearchResult items. The list is created with the entity, so it starts empty,
' and the setter can swap in another list.
Namespace BusinessEntities
Public Class cUPCSearchDatasetEntity
    Public Sub New()

    End Sub

    Dim _cUPCSearchResultList As New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cUPCSearchResult)
    Public Overridable Property cUPCSearchResultList() As TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cUPCSearchResult)
        Get
            Return _cUPCSearchResultList
        End Get
        Set(ByVal Value As TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cUPCSearchResult))
            _cUPCSearchResultList = Value
        End Set
    End Property
End Class
End Namespace
