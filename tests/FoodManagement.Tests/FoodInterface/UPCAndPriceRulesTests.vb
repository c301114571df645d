Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

''' <summary>
''' The rules the check-digit tool and the format change and the peer-group price screens rest
''' on: check digits of every UPC format, UPC-E/UPC-A conversion, and which price of a peer group is in force.
''' </summary>
Public Class UPCAndPriceRulesTests

    ''' <summary>
    ''' The expected digits follow the GS1 mod-10 rule for bodies of 11, 12, 7 and 13 digits,
    ''' weighting digits 3, 1, 3 and so on from the right. For 01111022003 the sum is
    ''' 3×(3+0+2+1+1+0) + (0+2+0+1+1) = 25, so the check digit is 5; for 9638507 the sum is 86, so
    ''' it is 4.
    ''' </summary>
    <Theory>
    <InlineData("01111022003", "5")>
    <InlineData("400638133393", "1")>
    <InlineData("9638507", "4")>
    <InlineData("1001234567890", "2")>
    Public Sub CheckDigitIsComputedForEachFormatsLength(ByVal withoutCheckDigit As String, ByVal checkDigit As String)
        ' The digit is compared as a one-character string, which is what GetCheckDigit returns.
        Assert.Equal(checkDigit, cDetailProduct.GetCheckDigit(withoutCheckDigit))
    End Sub

    ''' <summary>
    ''' The UPC-E rules turn on the sixth digit. 0–2 give manufacturer d1 d2 d6 0 0 and product 0 0
    ''' d3 d4 d5, so 123450 becomes 0 12000 00345. 3 gives d1 d2 d3 0 0 and 000 d4 d5. 4 gives d1 to
    ''' d4 then 0, and 0000 d5. 5–9 give d1 to d5, and 0000 d6, so 123457 becomes 0 12345 00007.
    ''' </summary>
    <Theory>
    <InlineData("123450", "01200000345", "5")>
    <InlineData("654321", "06510000432", "7")>
    <InlineData("123453", "01230000045", "1")>
    <InlineData("123454", "01234000005", "3")>
    <InlineData("123457", "01234500007", "2")>
    Public Sub UPCEExpandsToUPCAWhoseCheckDigitItTakesAndCompressesBack(ByVal upce As String, ByVal upca As String, ByVal checkDigit As String)
        ' UPCEtoUPCA returns the 11 digits without a check digit, so GetCheckDigit can take its
        ' result directly.
        Assert.Equal(upca, cDetailProduct.UPCEtoUPCA(upce))
        Assert.Equal(checkDigit, cDetailProduct.GetCheckDigit(upca))
        ' A UPC-E carries the check digit of its UPC-A form, so compressing the 12-digit UPC-A
        ' must return the six digits followed by that same digit.
        Assert.Equal(upce & checkDigit, cDetailProduct.UPCAtoUPCE(upca & checkDigit))
    End Sub

    <Fact>
    Public Sub UPCAThatDoesNotCompressHasNoUPCE()
        ' In 011110220035 the manufacturer 11110 and the product 22003 fit no UPC-E pattern, so
        ' the result is an empty string, not an error.
        Assert.Equal(String.Empty, cDetailProduct.UPCAtoUPCE("011110220035"))
    End Sub

    ''' <summary>In each peer group the price in force is the latest one not dated after today; a later one has a previous one.</summary>
    <Fact>
    Public Sub PriceInForceIsTheLatestNotInTheFutureInEachPeerGroup()
        Dim container As New cProdContainer(True, Guid.NewGuid(), False)
        ' Each call builds a price, dates it relative to today and adds it to the list, then
        ' returns it. The array therefore keeps creation order while the sort rearranges the list,
        ' and the asserts compare flags in that creation order.
        Dim containerPrice = Function(group As Byte, days As Integer)
                                 Dim price As New cContainerPeerGroup(True, container.ID, Guid.NewGuid(), group, 1D, 1D)
                                 price.EffectiveDt = Today.AddDays(days)
                                 container.cContainerPeerGroupList.Add(price)
                                 Return price
                             End Function
        ' Peer group 1 gets a past price, a future price and a more recent past price; peer group
        ' 2 gets only a future one.
        Dim containerPrices = {containerPrice(1, -100), containerPrice(1, 30), containerPrice(1, -10), containerPrice(2, 5)}
        container.SortContainerPeerGroups()
        ' In group 1 the price 10 days back is the latest not after today, so it alone is in
        ' force. Group 2's only price lies five days ahead, so that group has none in force.
        Assert.Equal({False, False, True, False}, containerPrices.Select(Function(p) p.MostRecent))
        ' A previous price is any earlier price of the same group, and future dates count: +30
        ' follows -10 and -10 follows -100. The oldest price of group 1 and the lone price of
        ' group 2 have none.
        Assert.Equal({False, True, True, False}, containerPrices.Select(Function(p) p.HasPreviousPGP))

        ' The detail-product side repeats the same dates and expectations with its own price type,
        ' whose peer group is set through PeerGroupNumber instead of the constructor.
        Dim upc As New cDetailProduct(True, container.ID)
        Dim upcPrice = Function(group As Byte, days As Integer)
                           Dim price As New cDetailProductPeerGroup(True, Guid.NewGuid(), upc.ID)
                           price.PeerGroupNumber = group
                           price.EffectiveDt = Today.AddDays(days)
                           upc.cDetailProductPeerGroupList.Add(price)
                           Return price
                       End Function
        Dim upcPrices = {upcPrice(1, -100), upcPrice(1, 30), upcPrice(1, -10), upcPrice(2, 5)}
        upc.SortDetailProductPeerGroups()
        Assert.Equal({False, False, True, False}, upcPrices.Select(Function(p) p.MostRecent))
        Assert.Equal({False, True, True, False}, upcPrices.Select(Function(p) p.HasPreviousPGP))
    End Sub

    ''' <summary>Once the only older price of a peer group is deleted, the re-sort leaves the other one without a previous one.</summary>
    <Fact>
    Public Sub DeletingTheOlderPriceLeavesTheOtherWithoutAPreviousOne()
        Dim container As New cProdContainer(True, Guid.NewGuid(), False)
        Dim peerGroupID As Guid = Guid.NewGuid()
        ' Both container prices share one peer group ID and group number 1, dated 100 and 10 days
        ' back.
        Dim containerPrices = {-100, -10}.Select(Function(days) New cContainerPeerGroup(True, container.ID, peerGroupID, 1, 1D, 1D) With {.EffectiveDt = Today.AddDays(days)}).ToList()
        container.cContainerPeerGroupList.AddRange(containerPrices)
        container.SortContainerPeerGroups()
        ' Here the older price is marked deleted by adding it to the deleted list while it stays
        ' in the main list. The detail-product side below removes it from its list instead.
        container.cContainerPeerGroupDeletedList.Add(containerPrices(0))
        ' The first sort marked the newer price as having a previous one, and this call must clear
        ' that.
        container.UpdateContainerPeerGroupsFromFiltered()

        Dim upc As New cDetailProduct(True, container.ID)
        Dim upcPrices = {-100, -10}.Select(Function(days) New cDetailProductPeerGroup(True, peerGroupID, upc.ID) With {.EffectiveDt = Today.AddDays(days)}).ToList()
        upc.cDetailProductPeerGroupList.AddRange(upcPrices)
        upc.SortDetailProductPeerGroups()
        upc.cDetailProductPeerGroupList.Remove(upcPrices(0))
        upc.UpdateDPPeerGroupsFromFiltered()

        ' Both deletion paths must end with the same flag on the remaining price.
        Assert.False(containerPrices(1).HasPreviousPGP)
        Assert.False(upcPrices(1).HasPreviousPGP)
    End Sub

End Class
