Imports System.IO
Imports FoodManagementServer
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Public Class FoodManagementServerTests

    <Fact>
    Public Sub SavedChangesAdditionsAndDeletionsComeBackOnReload()
        Dim server As New FoodManagementService()
        Dim foods = server.GetFoods()
        Dim milk = foods.FoodCategoryList.Single(Function(c) c.Name = "Milk")
        milk.Name = "Milk and Milk Products"
        milk.isChanged = True
        Dim container = milk.ProductList(0).ProdContainerList(0)
        Dim gallon = container.DetailProductList(0)
        Dim removedPrice As New DetailProductPeerGroup With {.ID = server.GetDetailProduct(gallon.ID).DetailProductReadOnlyList(0).DetailProductPeerGroupReadOnlyList(0).ID}
        gallon.DetailProductPeerGroupDeletedList = {removedPrice}
        Dim added As New DetailProduct With {.ID = Guid.NewGuid(), .PCon_ID = container.ID, .UPC = "011110220035", .Description = "Dairy Best Whole Milk, Quart", .isNew = True}
        container.DetailProductList = container.DetailProductList.Concat({added}).ToArray()
        foods.FoodCategoryList = {milk}

        Dim saved = server.SaveFoods(foods)
        saved.FoodCategoryList(0).Name = "changed by the client after the save"

        Dim reloaded = server.GetFoods()
        Assert.Equal(3, reloaded.FoodCategoryList.Length)
        Dim reloadedMilk = reloaded.FoodCategoryList.Single(Function(c) c.ID = milk.ID)
        Assert.Equal("Milk and Milk Products", reloadedMilk.Name)
        Dim reloadedContainer = reloadedMilk.ProductList(0).ProdContainerList(0)
        Assert.Equal(3, reloadedContainer.DetailProductList.Length)
        Assert.False(reloadedContainer.DetailProductList.Single(Function(p) p.ID = added.ID).isNew)
        Dim reloadedPrices = server.GetDetailProduct(gallon.ID).DetailProductReadOnlyList(0).DetailProductPeerGroupReadOnlyList
        Assert.DoesNotContain(reloadedPrices, Function(p) p.ID = removedPrice.ID)
        Assert.Equal(3, reloadedPrices.Length)
    End Sub

    <Fact>
    Public Sub UPCRecordsAreWrittenAsFixedWidthDetailAndPriceLines()
        Dim server As New FoodManagementService()
        Dim price As New UPCPricingHostFileRecord With {.RecordID = "DP", .UPCNumber = "00000011110220011", .EffectiveDate = #1/1/2024#, .PGNumber = 1, .PGNTEPrice = 474, .AuxRecordSeqID = 1}
        Dim detail As New UPCDetailHostFileRecord With {.RecordID = "D4", .UPCNumber = "00000011110220011", .UPCDesc = "Dairy Best Whole Milk, Gallon", .CtgNumber = 1, .SubctgNumber = 1,
            .PackageSize = 100, .EffectiveDate = #1/1/2020#, .UPCLength = 12, .UPCPricingHostFileRecordList = {price}}
        server.WriteUPCRecords(New FoodDatasetEntity With {.UPCDetailHostFileRecordList = {detail}})

        Dim trace = server.FileTraces.Last()
        Dim lines = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "upcfiles", trace.FileNm))
        Assert.Equal(2, lines.Length)
        Assert.Equal("D4000001" & "00000011110220011" & "Dairy Best Whole Milk, Gallon", lines(0).Substring(0, 54))
        Assert.Equal(439, lines(0).Length)
        Assert.Equal("20200101" & "29991231", lines(0).Substring(296, 16))
        Assert.Equal("DP00000200000011110220011" & "20240101" & "01" & "0000474" & "001", lines(1))
        Assert.Equal("2 records written", trace.ProcessRtnDesc)
    End Sub

End Class
