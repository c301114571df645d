' Stand-in for the Food Management server: it implements IFoodManagementProxyService in-process, in place of the
' server the module's proxy reaches. It holds the food catalogue (seeded from FoodCatalogue.xml) in memory, keeps
' what SaveFoods is given, serves the read-only UPC details, writes the UPC host file records it is given to the
' folder the system parameter Batch.EBT.UPCPLUFile.Output.Path names, and keeps a file trace of each UPC file
' written or requested.
Imports System.IO
Imports System.Text
Imports TALMEBEX.FoodManagementProxyService
Imports TALMEBEX.SystemParameterController.Services

Public Class FoodManagementService
    Implements IFoodManagementProxyService

    Private ReadOnly _catalogue As FoodDatasetEntity
    Private ReadOnly _fileTraces As New List(Of FileTrace)
    Private ReadOnly _lock As New Object()
    ' The folder of this assembly (its CodeBase: also right when it is shadow-copied).
    Private Shared ReadOnly _folder As String = Path.GetDirectoryName(New Uri(GetType(FoodManagementService).Assembly.CodeBase).LocalPath)

    ''' <summary>Seeds the catalogue from FoodCatalogue.xml beside this assembly.</summary>
    Public Sub New()
        Me.New(Path.Combine(_folder, "FoodCatalogue.xml"))
    End Sub

    Public Sub New(ByVal catalogueFile As String)
        _catalogue = CatalogueObjects.ReadCatalogue(catalogueFile)
    End Sub

    ''' <summary>The UPC files written or asked for, oldest first.</summary>
    Public ReadOnly Property FileTraces As FileTrace()
        Get
            SyncLock _lock
                Return CatalogueObjects.DeepCopy(_fileTraces.ToArray())
            End SyncLock
        End Get
    End Property

    ''' <summary>The catalogue, its UPCs without their peer-group prices: the module reads those of a UPC with
    ''' GetDetailProduct when it shows them, and all of them with GetDetailProductsReadOnly for the full UPC file.</summary>
    Public Function GetFoods() As FoodDatasetEntity Implements IFoodManagementProxyService.GetFoods
        SyncLock _lock
            Dim foods As FoodDatasetEntity = CatalogueObjects.DeepCopy(_catalogue)
            For Each product As DetailProduct In foods.FoodCategoryList.SelectMany(Function(c) c.ProductList).SelectMany(Function(p) p.ProdContainerList).SelectMany(Function(c) c.DetailProductList)
                product.DetailProductPeerGroupList = {}
            Next
            Return foods
        End SyncLock
    End Function

    Public Function SaveFoods(ByVal foods As FoodDatasetEntity) As FoodDatasetEntity Implements IFoodManagementProxyService.SaveFoods
        SyncLock _lock
            CatalogueObjects.MergeLists(_catalogue, foods)
        End SyncLock
        Return GetFoods()
    End Function

    Public Function GetDetailProduct(ByVal id As Guid) As DetailProductReadOnlyDatasetEntity Implements IFoodManagementProxyService.GetDetailProduct
        Return ReadOnlyDetails(Function(product) product.ID = id)
    End Function

    Public Function GetDetailProductsReadOnly() As DetailProductReadOnlyDatasetEntity Implements IFoodManagementProxyService.GetDetailProductsReadOnly
        Return ReadOnlyDetails(Function(product) True)
    End Function

    Private Function ReadOnlyDetails(ByVal wanted As Func(Of DetailProduct, Boolean)) As DetailProductReadOnlyDatasetEntity
        Dim found As New List(Of DetailProductReadOnly)
        SyncLock _lock
            For Each container As ProdContainer In _catalogue.FoodCategoryList.SelectMany(Function(c) c.ProductList).SelectMany(Function(p) p.ProdContainerList)
                For Each product As DetailProduct In container.DetailProductList.Where(wanted)
                    Dim item As New DetailProductReadOnly With {.ContainerSizeCd = container.ContainerSizeCd}
                    CatalogueObjects.CopyValues(product, item)
                    item.DetailProductPeerGroupReadOnlyList = product.DetailProductPeerGroupList.Select(
                        Function(price)
                            Dim readOnlyPrice As New DetailProductPeerGroupReadOnly()
                            CatalogueObjects.CopyValues(price, readOnlyPrice)
                            Return readOnlyPrice
                        End Function).ToArray()
                    found.Add(item)
                Next
            Next
        End SyncLock
        Return New DetailProductReadOnlyDatasetEntity With {.DetailProductReadOnlyList = found.ToArray()}
    End Function

    ''' <summary>Writes the records to a new UPC file, each detail record followed by its price records.</summary>
    Public Sub WriteUPCRecords(ByVal foods As FoodDatasetEntity) Implements IFoodManagementProxyService.WriteUPCRecords
        Dim folder As String = Path.Combine(_folder, Parameter("Batch.EBT.UPCPLUFile.Output.Path").CharacterValue)
        Directory.CreateDirectory(folder)
        Dim fileName As String = "UPCPLU_" & Date.Now.ToString("yyyyMMddHHmmssfff") & ".txt"
        Dim lines As New List(Of String)
        For Each detail As UPCDetailHostFileRecord In foods.UPCDetailHostFileRecordList
            lines.Add(UPCFileRecords.DetailLine(detail, lines.Count + 1))
            For Each price As UPCPricingHostFileRecord In detail.UPCPricingHostFileRecordList
                lines.Add(UPCFileRecords.PriceLine(price, lines.Count + 1))
            Next
        Next
        File.WriteAllLines(Path.Combine(folder, fileName), lines, Encoding.ASCII)
        Trace(fileName, lines.Count & " records written")
    End Sub

    ''' <summary>Takes the request for the full UPC file to be built and sent to the EBT host by the server's batch.</summary>
    Public Sub RequestToSendUPCFile(ByVal upcPricingIncluded As Boolean) Implements IFoodManagementProxyService.RequestToSendUPCFile
        Trace(Nothing, If(upcPricingIncluded, "Full UPC file with peer group pricing requested", "Full UPC file requested"))
    End Sub

    Private Sub Trace(ByVal fileName As String, ByVal result As String)
        Dim now As DateTimeOffset = DateTimeOffset.UtcNow
        Dim trace As New FileTrace With {.ID = Guid.NewGuid(), .BatchCd = "UPCPLU", .FileNm = fileName, .SentDtTime = now, .ProcessDtTime = now,
            .CalcLateDtTime = now.AddMinutes(Parameter("Batch.EBT.UPCPLUFile.LateMinutes").IntegerValue.GetValueOrDefault()),
            .ProcessRtnCd = "00", .ProcessRtnDesc = result, .InsertDt = now.UtcDateTime, .ModifyDt = now.UtcDateTime}
        SyncLock _lock
            _fileTraces.Add(trace)
        End SyncLock
    End Sub

    Private Shared Function Parameter(ByVal name As String) As TALMEBEX.SystemParameterController.[Interface].BusinessEntities.cSystemParameter
        Return New SystemParameterService().GetSystemParameter(name)
    End Function

End Class
