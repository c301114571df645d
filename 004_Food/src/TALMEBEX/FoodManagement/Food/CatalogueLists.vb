Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

Namespace TALMEBEX.FoodManagement.Food

    ''' <summary>The lists of the food catalogue the views show, from its categories down to each UPC's own lists.</summary>
    Friend Module CatalogueLists

        ''' <summary>
        ''' Stops the lists reporting their changes before a save's RemoveUnchanged prunes the catalogue down to what
        ''' is saved; the view is bound to the saved catalogue after. A view following each removal recorded the
        ''' pruned positions it is bound to again after the save (it went back to the first category), and under
        ''' Mono, whose CurrencyManager makes a removed index current, read a chained list past its end (the save
        ''' threw and left the catalogue pruned).
        ''' </summary>
        Friend Sub StopReportingChanges(ByVal catalogue As cFoodDatasetEntity)
            catalogue.cFoodCategoryList.RaiseListChangedEvents = False
            For Each category As cFoodCategory In catalogue.cFoodCategoryList
                category.cProductList.RaiseListChangedEvents = False
                For Each subcategory As cProduct In category.cProductList
                    subcategory.cProdContainerList.RaiseListChangedEvents = False
                    For Each container As cProdContainer In subcategory.cProdContainerList
                        container.cContainerPeerGroupList.RaiseListChangedEvents = False
                        container.cDetailProductList.RaiseListChangedEvents = False
                        For Each upc As cDetailProduct In container.cDetailProductList
                            upc.cDetailProductPeerGroupList.RaiseListChangedEvents = False
                            upc.cDetailProductAPLTypeList.RaiseListChangedEvents = False
                        Next
                    Next
                Next
            Next
        End Sub

    End Module

End Namespace
