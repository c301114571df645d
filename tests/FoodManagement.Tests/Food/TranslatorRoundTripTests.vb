Imports TALMEBEX.FoodManagement.Food.EntityTranslators
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports Svc = TALMEBEX.Services.FoodManagement.BusinessObjects

''' <summary>
''' The catalogue's way through the module's entity translators, registered as the presenters register them:
''' server data to the screens' entities and back, with the edit state and the audit stamps the save relies on.
''' </summary>
Public Class TranslatorRoundTripTests

    ''' <summary>
    ''' The signed-in staff given to the translators; the save stamps edited and new rows with it.
    ''' </summary>
    Private ReadOnly _staff As Guid = Guid.NewGuid()
    ''' <summary>
    ''' The staff on every loaded row and the only key in the users map, so its name resolves to
    ''' "Pat Editor".
    ''' </summary>
    Private ReadOnly _editor As Guid = Guid.NewGuid()
    Private ReadOnly _service As New EntityTranslatorService()
    ''' <summary>
    ''' Audit time of each loaded row; an edited row's ModifyDt must come out later than this.
    ''' </summary>
    Private ReadOnly _loadedDt As New Date(2024, 3, 1, 10, 0, 0, DateTimeKind.Utc)
    ''' <summary>
    ''' Zero offset, so the round trip can be checked to keep the offset as well as the instant.
    ''' </summary>
    Private ReadOnly _start As New DateTimeOffset(2024, 1, 1, 0, 0, 0, TimeSpan.Zero)
    Private ReadOnly _end As New DateTimeOffset(2024, 12, 31, 0, 0, 0, TimeSpan.Zero)

    ''' <summary>
    ''' Registers the dataset translator and each nested entity's translator so Translate can walk
    ''' the catalogue both ways; all but the dataset and host-file translators receive the signed-in
    ''' staff and the users map.
    ''' </summary>
    Public Sub New()
        Dim users As New Dictionary(Of Guid, String) From {{_editor, "Pat Editor"}}
        For Each translator As IEntityTranslator In New IEntityTranslator() {
                New FoodDatasetTranslator(Guid.NewGuid()), New FoodCategoryTranslator(_staff, users),
                New ManufacturerTranslator(_staff, users), New ContainerPeerGroupTranslator(_staff, users),
                New DetailProductPeerGroupTranslator(_staff, users), New DetailProductAPLTypeTranslator(_staff, users),
                New DetailProductTranslator(_staff, users), New ProdContainerTranslator(_staff, users),
                New ProductTranslator(_staff, users), New PeerGroupTranslator(_staff, users),
                New UPCDetailHostFileRecordTranslator(), New UPCPricingHostFileRecordTranslator()}
            _service.RegisterEntityTranslator(translator)
        Next
    End Sub

    ''' <summary>
    ''' Sets ID and the four audit fields through late binding on Object, so one helper fills every
    ''' server type with these properties, as if the row came back from the server.
    ''' </summary>
    Private Function Loaded(Of T As New)(ByVal id As Guid) As T
        Dim item As Object = New T()
        item.ID = id
        item.InsertDt = _loadedDt
        item.InsertStfpID = _editor
        item.ModifyDt = _loadedDt
        item.ModifyStfpID = _editor
        Return CType(item, T)
    End Function

    ''' <summary>
    ''' Builds one chain of each level, category to subcategory to container to UPC to price, plus
    ''' one active peer group; StoredUPC is the 12-digit UPC zero-filled to 17 characters.
    ''' </summary>
    Private Function Catalogue() As Svc.FoodDatasetEntity
        Dim price As Svc.DetailProductPeerGroup = Loaded(Of Svc.DetailProductPeerGroup)(Guid.NewGuid())
        price.PriceAmt = 3.25D
        price.Factor = 1D
        price.EffectiveDt = _start
        Dim upc As Svc.DetailProduct = Loaded(Of Svc.DetailProduct)(Guid.NewGuid())
        upc.Description = "Whole milk"
        upc.UPC = "036000291452"
        upc.StoredUPC = "00000036000291452"
        upc.TypeCd = "UPCA"
        upc.EffectiveDt = _start
        upc.EndDt = _end
        upc.DetailProductPeerGroupList = {price}
        Dim container As Svc.ProdContainer = Loaded(Of Svc.ProdContainer)(Guid.NewGuid())
        container.ContainerSizeCd = "GAL"
        container.UnitsPerContainerNr = 1D
        container.EffectiveDt = _start
        container.EndDt = _end
        container.DetailProductList = {upc}
        Dim subcategory As Svc.Product = Loaded(Of Svc.Product)(Guid.NewGuid())
        subcategory.Name = "Milk"
        subcategory.ShortName = "MILK"
        subcategory.SubCategoryNr = 1
        subcategory.UOMCd = "GAL"
        subcategory.DecimalBasedIssuanceCd = "WHOL"
        subcategory.MinimumIssuanceNr = 1D
        subcategory.EffectiveDt = _start
        subcategory.EndDt = _end
        subcategory.ProdContainerList = {container}
        Dim category As Svc.FoodCategory = Loaded(Of Svc.FoodCategory)(Guid.NewGuid())
        category.Name = "Dairy"
        category.ShortName = "DAIRY"
        category.CategoryNr = 2
        category.EffectiveDt = _start
        category.EndDt = _end
        category.ProductList = {subcategory}
        Dim peerGroup As Svc.PeerGroup = Loaded(Of Svc.PeerGroup)(Guid.NewGuid())
        peerGroup.PeerGroupNumber = 1
        peerGroup.Status = "A"
        Return New Svc.FoodDatasetEntity With {.FoodCategoryList = {category}, .PeerGroupList = {peerGroup}}
    End Function

    ''' <summary>
    ''' Nothing is edited between the two translations, so neither the screen entity nor the
    ''' returned rows may report changes or lose their loaded stamps.
    ''' </summary>
    <Fact>
    Public Sub LoadedCatalogueIsUnchangedAndGoesBackAsItCame()
        Dim sent As Svc.FoodDatasetEntity = Catalogue()
        Dim entity As cFoodDatasetEntity = _service.Translate(Of cFoodDatasetEntity)(sent)

        Dim category As cFoodCategory = entity.cFoodCategoryList.Single()
        Dim upc As cDetailProduct = category.cProductList.Single().cProdContainerList.Single().cDetailProductList.Single()
        Assert.Equal("Whole milk", upc.Description)
        Assert.Equal(3.25D, upc.cDetailProductPeerGroupList.Single().PriceAmt)
        ' The display name is looked up from ModifyStfpID in the users map given to the
        ' translator.
        Assert.Equal("Pat Editor", category.ModifiedUserName)
        Assert.False(entity.HasChanges())
        Assert.False(entity.CheckIfSaveNeeded())

        Dim back As Svc.FoodDatasetEntity = _service.Translate(Of Svc.FoodDatasetEntity)(entity)
        Dim backCategory As Svc.FoodCategory = back.FoodCategoryList.Single()
        Dim backUPC As Svc.DetailProduct = backCategory.ProductList.Single().ProdContainerList.Single().DetailProductList.Single()
        Assert.False(backCategory.isNew OrElse backCategory.isChanged)
        Assert.Equal(_loadedDt, backCategory.ModifyDt)
        Assert.Equal(_editor, backCategory.ModifyStfpID)
        Assert.Equal(_start, backCategory.EffectiveDt)
        ' DateTimeOffset equality compares only the instant, so the offset is asserted on its own.
        Assert.Equal(_start.Offset, backCategory.EffectiveDt.Offset)
        Assert.Equal("036000291452", backUPC.UPC)
        Assert.Equal(3.25D, backUPC.DetailProductPeerGroupList.Single().PriceAmt)
    End Sub

    ''' <summary>
    ''' One existing subcategory is edited and one is added under an untouched category, so the
    ''' three kinds of row can be told apart on the way back.
    ''' </summary>
    <Fact>
    Public Sub EditedAndNewEntriesAreStampedWithTheSignedInStaff()
        Dim entity As cFoodDatasetEntity = _service.Translate(Of cFoodDatasetEntity)(Catalogue())
        Dim category As cFoodCategory = entity.cFoodCategoryList.Single()
        Dim subcategory As cProduct = category.cProductList.Single()
        subcategory.Name = "Milk, fluid"
        ' Built with the category's ID; unlike the loaded rows it has no audit stamps and comes
        ' back flagged as new.
        category.cProductList.Add(New cProduct(True, category.ID))
        Assert.True(entity.HasChanges())
        Assert.True(entity.CheckIfSaveNeeded())

        Dim back As Svc.FoodCategory = _service.Translate(Of Svc.FoodDatasetEntity)(entity).FoodCategoryList.Single()
        ' List order is kept: the edited subcategory stays first and the added one follows.
        Dim edited As Svc.Product = back.ProductList(0)
        Dim added As Svc.Product = back.ProductList(1)
        ' The category itself was not edited, so it keeps the loaded editor's stamp even though a
        ' child changed.
        Assert.False(back.isChanged)
        Assert.Equal(_editor, back.ModifyStfpID)
        Assert.True(edited.isChanged)
        Assert.False(edited.isNew)
        Assert.Equal("Milk, fluid", edited.Name)
        ' Only the modify stamp moves to the signed-in staff; the insert stamp stays with the
        ' loaded editor.
        Assert.Equal(_staff, edited.ModifyStfpID)
        Assert.Equal(_editor, edited.InsertStfpID)
        Assert.True(edited.ModifyDt > _loadedDt)
        Assert.True(added.isNew)
        Assert.Equal(_staff, added.InsertStfpID)
        Assert.Equal(_staff, added.ModifyStfpID)
    End Sub

End Class
