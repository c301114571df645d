Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

''' <summary>The entities' self-validation, run as the presenters run it (Validation.Validate).</summary>
Public Class SelfValidationTests

    ''' <summary>Each failed rule as "code:key:parameters", the way presenters build their messages.</summary>
    Private Shared Function Failures(ByVal target As Object) As List(Of String)
        ' Cast throws if any result is not a WICValidationResult; the key is the field label and
        ' the parameters are joined with "|".
        Dim results As ValidationResults = Validation.Validate(target)
        Return results.Cast(Of WICValidationResult)() _
            .Select(Function(r) r.Message & ":" & r.Key & ":" & String.Join("|", r.Parameters)).ToList()
    End Function

    ''' <summary>
    ''' Sets CategoryAssigned instead of a CategoryNr and still passes, so the assigned flag
    ''' satisfies the category-number rule.
    ''' </summary>
    Private Shared Function ValidCategory() As cFoodCategory
        Dim category As New cFoodCategory(True)
        category.Name = "Dairy"
        category.CategoryAssigned = True
        category.ShortName = "DAIRY"
        category.EffectiveDtDate = New Date(2024, 1, 1)
        category.EndDtDate = New Date(2024, 12, 31)
        Return category
    End Function

    <Fact>
    Public Sub NewCategoryNeedsNameNumberReceiptNameAndDates()
        ' The lists are compared in order, so these five missing-field failures must come in
        ' exactly this sequence.
        Assert.Equal(New List(Of String) From {
            "9001:Category Name:Category Name", "9001:Category Number:Category Number",
            "9001:Receipt Name:Receipt Name", "9001:Effective Date:Effective Date", "9001:End Date:End Date"},
            Failures(New cFoodCategory(True)))
        Assert.Empty(Failures(ValidCategory()))
    End Sub

    <Fact>
    Public Sub CategoryDatesMustEncloseItsSubcategories()
        ' early starts 2023-12-01, a month before the category; late ends 2025-03-31, three months
        ' after it; each failure reports the subcategory date as MM/dd/yyyy.
        Dim category As cFoodCategory = ValidCategory()
        Dim early As New cProduct(True, category.ID)
        early.EffectiveDtDate = New Date(2023, 12, 1)
        early.EndDtDate = New Date(2024, 6, 30)
        Dim late As New cProduct(True, category.ID)
        late.EffectiveDtDate = New Date(2024, 2, 1)
        late.EndDtDate = New Date(2025, 3, 31)
        category.cProductList.Add(early)
        category.cProductList.Add(late)
        Assert.Equal(New List(Of String) From {
            "9059:Category's Effective Date:Category's Effective Date|Subcategory's Effective Date 12/01/2023",
            "9097:Category's End Date:Category's End Date|Subcategory's End Date 03/31/2025"},
            Failures(category))

        ' With end 2023-12-31 before effective 2024-01-01, the same code 9097 names End Date
        ' against Effective Date.
        Dim reversed As cFoodCategory = ValidCategory()
        reversed.EndDtDate = New Date(2023, 12, 31)
        Assert.Equal(New List(Of String) From {"9097:End Date:End Date|Effective Date"}, Failures(reversed))
    End Sub

    <Fact>
    Public Sub SubcategoryMinimumIssuanceFollowsItsIssuanceLevel()
        ' Issued in quarters ("QRTR"): 1.75 is seven quarters and passes, while 1.3 is not a whole
        ' number of quarters and fails with the amount shown to two decimals.
        Dim subcategory As New cProduct(True, Guid.NewGuid(), "QRTR")
        subcategory.SubcategoryAssigned = True
        subcategory.Name = "Milk"
        subcategory.ShortName = "MILK"
        subcategory.UOMCd = "GAL"
        subcategory.EffectiveDtDate = New Date(2024, 1, 1)
        subcategory.EndDtDate = New Date(2024, 12, 31)
        Dim container As New cProdContainer(True, subcategory.ID, False)
        container.EffectiveDtDate = subcategory.EffectiveDtDate
        container.EndDtDate = subcategory.EndDtDate
        subcategory.cProdContainerList.Add(container)
        subcategory.MinimumIssuanceNr = 1.75D
        Assert.Empty(Failures(subcategory))

        subcategory.MinimumIssuanceNr = 1.3D
        Assert.Equal(New List(Of String) From {"31104:Quantity:1.30|Quarter"}, Failures(subcategory))

        ' Zero fails a separate rule, 9007, with 0 as its parameter, instead of the quarter rule.
        subcategory.MinimumIssuanceNr = 0
        Assert.Equal(New List(Of String) From {"9007:Minimum Issuance:Minimum Issuance|0"}, Failures(subcategory))
    End Sub

    ''' <summary>
    ''' 036000291452 is a valid UPC-A, its first eleven digits giving check digit 2; ending in 3
    ''' fails 30013 with that 2, eleven digits fail on length 12 and a hyphen fails the format.
    ''' </summary>
    <Theory>
    <InlineData("UPCA", "036000291452", "", "00000036000291452")>
    <InlineData("UPCA", "036000291453", "30013:UPC/PLU Number:036000291453|2", "")>
    <InlineData("UPCA", "03600029145", "9043:UPC/PLU Number:The UPC/PLU length|12", "")>
    <InlineData("UPCA", "0360002914-2", "9011:UPC/PLU Number:UPC/PLU Number", "")>
    <InlineData("PLU ", "9011", "", "10000000000090117")>
    <InlineData("PLU ", "4011", "30020:UPC/PLU Number:", "")>
    Public Sub DetailProductUPCIsCheckedForItsFormat(ByVal typeCd As String, ByVal upc As String, ByVal failure As String, ByVal storedUPC As String)
        Dim product As New cDetailProduct(True, Guid.NewGuid())
        product.Description = "Whole milk"
        product.TypeCd = typeCd
        product.UPC = upc
        ' Only UPC/PLU failures are kept, since this product leaves its dates unset.
        Dim found As List(Of String) = Failures(product).Where(Function(f) f.Contains(":UPC/PLU Number:")).ToList()
        If failure = String.Empty Then
            Assert.Empty(found)
        Else
            Assert.Equal(New List(Of String) From {failure}, found)
        End If
        ' StoredUPC is filled only when the UPC passes; a Nothing value counts as empty here.
        Assert.Equal(storedUPC, If(product.StoredUPC, String.Empty))
    End Sub

End Class
