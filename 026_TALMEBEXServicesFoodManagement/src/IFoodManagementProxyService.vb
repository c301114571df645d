Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace FoodManagementProxyService

    ''' <summary>
    ''' What the Food Management module asks of the Food Management server. The shell registers
    ''' an implementation as a service; the presenters receive it by injection.
    ''' </summary>
    Public Interface IFoodManagementProxyService

        ''' <summary>The whole food catalogue.</summary>
        Function GetFoods() As FoodDatasetEntity

        ''' <summary>
        ''' Keeps what the set holds: new and changed items (with their new and changed children)
        ''' and the items of each deleted list. Returns the catalogue as saved.
        ''' </summary>
        Function SaveFoods(ByVal foods As FoodDatasetEntity) As FoodDatasetEntity

        ''' <summary>One UPC detail product, read-only, with its peer-group prices.</summary>
        Function GetDetailProduct(ByVal id As Guid) As DetailProductReadOnlyDatasetEntity

        ''' <summary>Every UPC detail product, read-only, with its peer-group prices.</summary>
        Function GetDetailProductsReadOnly() As DetailProductReadOnlyDatasetEntity

        ''' <summary>Writes the UPC host-file records the set holds to the UPC file.</summary>
        Sub WriteUPCRecords(ByVal foods As FoodDatasetEntity)

        ''' <summary>Asks the server to build the full UPC file and send it to the EBT host.</summary>
        Sub RequestToSendUPCFile(ByVal upcPricingIncluded As Boolean)

    End Interface

End Namespace
