' View contract exposing a read-write cUPCSearchDatasetEntity holding search results.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

Namespace TALMEBEX.FoodManagement.Food
  Public Interface IUPCQuickSearchView
    Property SearchResults() As cUPCSearchDatasetEntity
  End Interface
End Namespace
