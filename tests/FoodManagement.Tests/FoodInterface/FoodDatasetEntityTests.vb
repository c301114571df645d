Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

''' <summary>
''' cFoodDatasetEntity's UPC search (quick search) and the host-file records it builds for the full UPC file
''' and for a save.
''' </summary>
Public Class FoodDatasetEntityTests

    ''' <summary>
    ''' One path of category 2 Dairy, subcategory 1 Milk and a GAL container, into which every test
    ''' puts its UPCs, plus peer groups 1 and 2.
    ''' </summary>
    Private ReadOnly _data As New cFoodDatasetEntity()
    Private ReadOnly _category As New cFoodCategory(True)
    Private ReadOnly _subcategory As New cProduct(True, Guid.NewGuid())
    Private ReadOnly _container As New cProdContainer(True, Guid.NewGuid(), False)
    Private ReadOnly _peerGroup1 As New cPeerGroup()
    Private ReadOnly _peerGroup2 As New cPeerGroup()

    Public Sub New()
        _category.Name = "Dairy"
        _category.CategoryNr = 2
        _subcategory.Name = "Milk"
        _subcategory.SubCategoryNr = 1
        _container.ContainerSizeCd = "GAL"
        _subcategory.cProdContainerList.Add(_container)
        _category.cProductList.Add(_subcategory)
        _data.cFoodCategoryList.Add(_category)
        _peerGroup1.ID = Guid.NewGuid()
        _peerGroup1.PeerGroupNumber = 1
        _peerGroup2.ID = Guid.NewGuid()
        _peerGroup2.PeerGroupNumber = 2
        _data.cPeerGroupList.Add(_peerGroup1)
        _data.cPeerGroupList.Add(_peerGroup2)
        ' Called after both peer groups are added; the pricing records below give PGNumber 1 and 2
        ' for prices that hold only a peer group's ID.
        _data.LoadPGHashtable()
    End Sub

    ''' <summary>A detail product as loaded from the server (it has original values, so it is not new).</summary>
    Private Function Loaded(ByVal upc As String, ByVal description As String, ByVal effective As Date, ByVal ending As Date) As cDetailProduct
        Dim detail As cDetailProduct = Added(upc, description, effective, ending)
        detail.OriginalValues.Add("UPC", upc)
        Return detail
    End Function

    ''' <summary>
    ''' Builds a new UPCA entry on the shared container: StoredUPC puts five zeros before the
    ''' 12-digit UPC, making 17 characters, and its peer-group list is the dataset's own.
    ''' </summary>
    Private Function Added(ByVal upc As String, ByVal description As String, ByVal effective As Date, ByVal ending As Date) As cDetailProduct
        Dim detail As New cDetailProduct(True, _container.ID)
        detail.TypeCd = "UPCA"
        detail.UPC = upc
        detail.StoredUPC = "00000" & upc
        detail.Description = description
        detail.EffectiveDtDate = effective
        detail.EndDtDate = ending
        detail.PackageSize = 1D
        detail.BenefitQty = 1D
        detail.ExcludeIn = False
        detail.cPeerGroupList = _data.cPeerGroupList
        _container.cDetailProductList.Add(detail)
        Return detail
    End Function

    <Fact>
    Public Sub UPCFoundCountsEveryEntryAndPointsAtTheCurrentOne()
        ' Two entries share a UPC, one ended two years ago and one runs from yesterday to next
        ' year; a third UPC differs.
        Dim expired As cDetailProduct = Loaded("036000291452", "Whole milk", Today.AddYears(-3), Today.AddYears(-2))
        Dim current As cDetailProduct = Loaded("036000291452", "Whole milk", Today.AddDays(-1), Today.AddYears(1))
        Loaded("036000291469", "Skim milk", Today, Today.AddYears(1))
        Dim ctgKey, subctgKey, cntnrKey, upcKey As Guid

        ' The blanks around the number are ignored; the count covers both entries with that UPC,
        ' while the keys point at the one in force today.
        Assert.Equal(2, _data.UPCCodeFound(" 036000291452 ", ctgKey, subctgKey, cntnrKey, upcKey))
        Assert.Equal(current.ID, upcKey)
        Assert.Equal(_container.ID, cntnrKey)
        Assert.Equal(_category.ID, ctgKey)

        ' Moving the expired entry to the end shows the current one is chosen by its dates, not by
        ' list position.
        _container.cDetailProductList.Remove(expired)
        _container.cDetailProductList.Add(expired)
        Assert.Equal(2, _data.UPCCodeFound("036000291452", ctgKey, subctgKey, cntnrKey, upcKey))
        Assert.Equal(current.ID, upcKey)
    End Sub

    <Fact>
    Public Sub MatchingUPCsSearchesTheNumbersOrTheDescription()
        Loaded("036000291452", "Whole Milk", Today, Today.AddYears(1))
        Loaded("041303001813", "Cheddar cheese", Today, Today.AddYears(1))

        ' By "UPC" the text is a substring search: "0002914" lies inside 036000291452 but not
        ' inside 041303001813.
        Dim byNumber As ClientList(Of cUPCSearchResult) = _data.MatchingUPCs("0002914", "UPC").cUPCSearchResultList
        Assert.Equal({"036000291452"}, byNumber.Select(Function(r) r.UPC))
        ' Category and subcategory numbers are zero-padded to two and three digits before the
        ' name.
        Assert.Equal("02 Dairy", byNumber(0).Category)
        Assert.Equal("001 Milk", byNumber(0).Subcategory)
        ' "000004130300" is in neither 12-digit UPC but is in the stored 00000041303001813, so the
        ' stored form is searched too.
        Assert.Equal({"041303001813"}, _data.MatchingUPCs("000004130300", "UPC").cUPCSearchResultList.Select(Function(r) r.UPC))
        ' Description search ignores case; "milk" searched as a UPC finds nothing, since no number
        ' holds letters.
        Assert.Equal({"036000291452"}, _data.MatchingUPCs("whole MILK", "Desc").cUPCSearchResultList.Select(Function(r) r.UPC))
        Assert.Empty(_data.MatchingUPCs("milk", "UPC").cUPCSearchResultList)
    End Sub

    <Fact>
    Public Sub FullFileSendsEveryOpenUPCWithItsPriceInForceForEachPeerGroup()
        ' Only the entry still open today is sent; skim milk ended yesterday.
        Dim open As cDetailProduct = Loaded("036000291452", "Whole milk", Today.AddDays(-200), Today.AddYears(1))
        Loaded("036000291469", "Skim milk", Today.AddYears(-2), Today.AddDays(-1))
        Dim history As New cDetailProductReadOnly()
        history.ID = open.ID
        ' Three rows for peer group 1: 100 days ago at 2, in 30 days at 9, and 10 days ago at 3;
        ' the one in force today is the 10-days-ago row.
        history.cDetailProductPeerGroupReadOnlyList.Add(Price(_peerGroup1, -100, 2D))
        history.cDetailProductPeerGroupReadOnlyList.Add(Price(_peerGroup1, 30, 9D))
        history.cDetailProductPeerGroupReadOnlyList.Add(Price(_peerGroup1, -10, 3D))
        Dim priceHistory As New cDetailProductReadOnlyDatasetEntity()
        priceHistory.cDetailProductReadOnlyList.Add(history)

        _data.InitializeAutomaticUpdates(True, True, priceHistory, "SD")

        Dim record As cUPCDetailHostFileRecord = _data.cUPCDetailHostFileRecordList.Single()
        Assert.Equal("00000036000291452", record.UPCNumber)
        Assert.Equal(CByte(12), record.UPCLength)
        Assert.Equal("01", record.PriceType)
        ' The container's GAL code comes out as GALLON, blank-filled to ten characters.
        Assert.Equal("GALLON    ", record.UPCUnitOfMeasure)
        Assert.True(record.PurchaseInd)
        Dim pricing As cUPCPricingHostFileRecord = record.cUPCPricingHostFileRecordList.Single()
        Assert.Equal(CByte(1), pricing.PGNumber)
        ' 0000400 is 4.00 in hundredths, seven digits wide; it fits the row's price 3 plus factor
        ' 2 times deviation 0.5.
        Assert.Equal("0000400", pricing.PGNTEPriceString)
        Assert.Equal(Today.AddDays(-10), pricing.EffectiveDate.Value)
        Assert.Equal(1, pricing.AuxRecordSeqID)
    End Sub

    <Fact>
    Public Sub SaveSendsOnlyNewUPCsAndNewPricesAndListsNewUPCsWithoutPrices()
        ' The repriced UPC is loaded with one price whose original amount equals its current one,
        ' so it is unchanged, and one new price for peer group 2.
        Dim repriced As cDetailProduct = Loaded("036000291452", "Whole milk", Today.AddDays(-200), Today.AddYears(1))
        Dim kept As New cDetailProductPeerGroup(True, _peerGroup1.ID, repriced.ID)
        kept.OriginalValues.Add("PriceAmt", kept.PriceAmt)
        repriced.cDetailProductPeerGroupList.Add(kept)
        Dim newPrice As New cDetailProductPeerGroup(True, _peerGroup2.ID, repriced.ID, 2, 1D, 0.25D, 4D)
        repriced.cDetailProductPeerGroupList.Add(newPrice)
        Loaded("036000291469", "Skim milk", Today.AddDays(-200), Today.AddYears(1))
        Added("041303001813", "Cheddar cheese", Today, Today.AddYears(1))

        _data.InitializeAutomaticUpdates("SD")

        ' Skim milk is loaded and unedited, so it is left out; the repriced UPC goes for its new
        ' price and the cheddar because it is new, in list order.
        Assert.Equal({"00000036000291452", "00000041303001813"}, _data.cUPCDetailHostFileRecordList.Select(Function(r) r.UPCNumber))
        ' Only the new peer-group-2 price is listed, the unchanged one is not sent again; 0000425
        ' is 4.25 in hundredths.
        Dim pricing As cUPCPricingHostFileRecord = _data.cUPCDetailHostFileRecordList(0).cUPCPricingHostFileRecordList.Single()
        Assert.Equal(CByte(2), pricing.PGNumber)
        Assert.Equal("0000425", pricing.PGNTEPriceString)
        ' Keyed by the 12-digit UPC, the table holds the cheddar because it has no peer-group
        ' price at all.
        Assert.Equal({"041303001813"}, _data.NewUPCNoPGPricingTbl.Keys.Cast(Of String)())
    End Sub

    ''' <summary>
    ''' Each row gets both its dated and date-only effective values, offset in days from today, with
    ''' deviation 0.5 and factor 2 fixed.
    ''' </summary>
    Private Shared Function Price(ByVal peerGroup As cPeerGroup, ByVal days As Integer, ByVal amount As Decimal) As cDetailProductPeerGroupReadOnly
        Dim row As New cDetailProductPeerGroupReadOnly()
        row.PG_ID = peerGroup.ID
        row.EffectiveDt = Today.AddDays(days)
        row.EffectiveDtDate = Today.AddDays(days)
        row.PriceAmt = amount
        row.StandardDeviation = 0.5D
        row.Factor = 2D
        Return row
    End Function

End Class
