' Holds an editable food tree of categories, their cProduct subcategories, containers and detail
' products (UPCs with peer-group prices and APL types), together with manufacturer and peer-group
' lists, each paired with a deleted list. It offers lookups, change detection and position finding
' over that tree. A lazily filled cache maps peer-group IDs to peer-group numbers; the Populate
' methods use it to stamp numbers onto price rows, and it also supplies the numbers written into
' pricing records. InitializeAutomaticUpdates walks every detail product, adds default prices
' where needed, and builds UPC host-file records with nested pricing records into
' cUPCDetailHostFileRecordList. The pricing step reads the cache without loading it, so a Populate
' method or GetPGNumberForID must run first. CheckIfSaveNeeded and RemoveUnchanged act on all
' three top-level lists and their deleted lists.
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports System.IO
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.Infrastructure.Custom
Imports TALMEBEX.SystemParameterController.Services
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.FoodManagement.Food.Interface.Services
Imports TALMEBEX.CodeController.Services
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities

Namespace BusinessEntities

    ''' <summary>
    ''' Disposal only sets a flag, so instances hold no resources that need timely release.
    ''' </summary>
    Public Class cFoodDatasetEntity
        Implements IDisposable

        ''' <summary>
        ''' Cache mapping each peer group's ID (Guid) to its PeerGroupNumber, filled from
        ''' cPeerGroupList on first use. It is not refreshed when peer groups change later unless
        ''' LoadPGHashtable is called again. If cPeerGroupList is empty, the cache stays empty and
        ''' each lazy caller reloads it.
        ''' </summary>
        Private _pgIDHashtable As New Hashtable()
        ''' <summary>
        ''' Keyed and valued by UPC string. InitializeAutomaticUpdates clears it and refills it with
        ''' new non-cash-value-voucher items that lack a price for at least one peer group.
        ''' </summary>
        Private _newUPCNoPGPricingTbl As New Hashtable()
        Private _ebtHostUPCFileLoc As String
        ''' <summary>
        ''' Output of InitializeAutomaticUpdates. It is cleared at the start of each run and gets
        ''' one record per qualifying detail product, each carrying its own pricing records.
        ''' </summary>
        Private _cUPCDetailHostFileRecordList As New ClientList(Of cUPCDetailHostFileRecord)
        Private Const UPC_FILE_PREFIX As String = "UPC_"                                               ' UPC file name prefix
        Private Const UPC_FILE_SUBDIRECTORY As String = "\UPC"                                         ' UPC file directory name

        Public Property NewUPCNoPGPricingTbl() As Hashtable
            Get
                Return _newUPCNoPGPricingTbl
            End Get
            Set(ByVal Value As Hashtable)
                _newUPCNoPGPricingTbl = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the peer-group number for an ID, loading the cache first if it is empty. An
        ''' unknown ID returns 0, because Nothing for a Byte is 0, so a caller cannot tell a missing
        ''' ID from a group numbered 0.
        ''' </summary>
        Public Function GetPGNumberForID(ByVal ID As System.Guid) As Byte
            Dim result As Byte = Nothing
            If _pgIDHashtable.Count <= 0 Then
                LoadPGHashtable()
            End If
            If _pgIDHashtable.Contains(ID) Then
                result = DirectCast(_pgIDHashtable(ID), Byte)
            End If
            Return result
        End Function

        ''' <summary>
        ''' Rebuilds the cache from cPeerGroupList. Hashtable.Add throws on a repeated key, so two
        ''' peer groups with the same ID make this fail partway through, leaving a partly filled
        ''' cache.
        ''' </summary>
        Public Sub LoadPGHashtable()
            _pgIDHashtable.Clear()
            For Each PG As cPeerGroup In cPeerGroupList
                _pgIDHashtable.Add(PG.ID, PG.PeerGroupNumber)
            Next
        End Sub

        ''' <summary>
        ''' Sets the display text of every peer group. The group whose number equals wic50PctNumber
        ''' shows wic50PctName; every other group shows its number as text, so group 7 displays "7".
        ''' The comparison uses the number, so more than one group with that number would all get
        ''' the name.
        ''' </summary>
        Public Sub PopulatePeerGroupDisplayNumbers(ByVal wic50PctNumber As Byte, wic50PctName As String)
            For Each peerGroup As cPeerGroup In cPeerGroupList
                If peerGroup.PeerGroupNumber = wic50PctNumber Then
                    peerGroup.DisplayPeerGroupNumber = wic50PctName
                Else
                    peerGroup.DisplayPeerGroupNumber = peerGroup.PeerGroupNumber.ToString()
                End If
            Next
        End Sub

        ''' <summary>
        ''' Stamps peer-group numbers onto every container price row in the tree, loading the cache
        ''' if needed. Rows whose PG_ID is not in the cache keep whatever number they already had.
        ''' </summary>
        Public Sub PopulateContainerPeerGroupPGNumbers()
            If _pgIDHashtable.Count <= 0 Then
                LoadPGHashtable()
            End If
            For Each category As cFoodCategory In cFoodCategoryList
                For Each subctg As cProduct In category.cProductList
                    For Each cntnr As cProdContainer In subctg.cProdContainerList
                        For Each cntnrPg As cContainerPeerGroup In cntnr.cContainerPeerGroupList
                            If _pgIDHashtable.Contains(cntnrPg.PG_ID) Then
                                cntnrPg.PeerGroupNumber = _pgIDHashtable(cntnrPg.PG_ID)
                            End If
                        Next
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Single-row form: if the row's PG_ID is known, it sets the peer-group number and copies
        ''' in the 50-percent group number and name. An unknown PG_ID leaves all three fields
        ''' unchanged.
        ''' </summary>
        Public Sub PopulateDetailProductPeerGroupPGNumbers(ByVal dtlProdPg As cDetailProductPeerGroup, wic50PctNbr As Integer, wic50PctName As String)
            If _pgIDHashtable.Count <= 0 Then
                LoadPGHashtable()
            End If
            If _pgIDHashtable.Contains(dtlProdPg.PG_ID) Then
                dtlProdPg.PeerGroupNumber = _pgIDHashtable(dtlProdPg.PG_ID)
                dtlProdPg.WIC50PctPGNum = wic50PctNbr
                dtlProdPg.WIC50PctName = wic50PctName
            End If

        End Sub

        ''' <summary>
        ''' Whole-tree form of the single-row overload. It applies the same rule to the price rows
        ''' under every container's main, active and inactive detail-product lists. A detail product
        ''' that appears in more than one of these lists is simply stamped again with the same
        ''' values.
        ''' </summary>
        Public Sub PopulateDetailProductPeerGroupPGNumbers(wic50PctNbr As Integer, wic50PctName As String)
            If _pgIDHashtable.Count <= 0 Then
                LoadPGHashtable()
            End If
            For Each category As cFoodCategory In cFoodCategoryList
                For Each subctg As cProduct In category.cProductList
                    For Each cntnr As cProdContainer In subctg.cProdContainerList
                        For Each Item As cDetailProduct In cntnr.cDetailProductList
                            For Each dtlProdPg As cDetailProductPeerGroup In Item.cDetailProductPeerGroupList
                                If _pgIDHashtable.Contains(dtlProdPg.PG_ID) Then
                                    dtlProdPg.PeerGroupNumber = _pgIDHashtable(dtlProdPg.PG_ID)
                                    dtlProdPg.WIC50PctPGNum = wic50PctNbr
                                    dtlProdPg.WIC50PctName = wic50PctName
                                End If
                            Next
                        Next

                        For Each Item As cDetailProduct In cntnr.cDetailActiveProductList
                            For Each dtlProdPg As cDetailProductPeerGroup In Item.cDetailProductPeerGroupList
                                If _pgIDHashtable.Contains(dtlProdPg.PG_ID) Then
                                    dtlProdPg.PeerGroupNumber = _pgIDHashtable(dtlProdPg.PG_ID)
                                    dtlProdPg.WIC50PctPGNum = wic50PctNbr
                                    dtlProdPg.WIC50PctName = wic50PctName
                                End If
                            Next
                        Next

                        For Each Item As cDetailProduct In cntnr.cDetailInactiveProductList
                            For Each dtlProdPg As cDetailProductPeerGroup In Item.cDetailProductPeerGroupList
                                If _pgIDHashtable.Contains(dtlProdPg.PG_ID) Then
                                    dtlProdPg.PeerGroupNumber = _pgIDHashtable(dtlProdPg.PG_ID)
                                    dtlProdPg.WIC50PctPGNum = wic50PctNbr
                                    dtlProdPg.WIC50PctName = wic50PctName
                                End If
                            Next
                        Next
                    Next
                Next
            Next

        End Sub

        ''' <summary>
        ''' Runs only when the delivery method matches "Online"; for any other value it does
        ''' nothing. It returns no value. Instead, under every container it clears SentIn and
        ''' SentDtTm on the main-list detail products and price rows that need resending.
        ''' </summary>
        Public Sub HasDetailProductOrDPPeerGroupChanged(ByVal ebtDeliveryMethod As String)
            If ebtDeliveryMethod.IsEqual("Online") Then
                ' Flattens categories and subcategories into one list of all containers. The
                ' anonymous category/product pair is only an intermediate step; only the container
                ' is kept.
                Dim dpWithChanges = cFoodCategoryList.SelectMany(Function(category) category.cProductList, Function(category, product) New With {category, product}) _
                    .SelectMany(Function(i) i.product.cProdContainerList, Function(i, container) container).ToList
                dpWithChanges.ForEach(Sub(container)
                                          ' A detail product is marked for resending when it is
                                          ' new, changed, or has APL types waiting in its deleted
                                          ' list.
                                          Dim changedCollection = container.cDetailProductList.Where(Function(dp) dp.isNew OrElse dp.isChanged OrElse dp.cDetailProductAPLTypeDeletedList.Count > 0).ToList
                                          changedCollection.ForEach(Sub(dp)
                                                                        dp.SentIn = False
                                                                        dp.SentDtTm = Nothing
                                                                    End Sub)
                                          ' Price rows are handled on their own: a new or changed
                                          ' row is reset even when its parent detail product is
                                          ' unchanged.
                                          container.cDetailProductList.ForEach(Sub(dp)
                                                                                   Dim changedCollection2 = dp.cDetailProductPeerGroupList.Where(Function(pg) pg.isNew OrElse pg.isChanged).ToList
                                                                                   changedCollection2.ForEach(Sub(pg)
                                                                                                                  pg.SentIn = False
                                                                                                                  pg.SentDtTm = Nothing
                                                                                                              End Sub)

                                                                               End Sub)
                                          ' A new or changed APL type also marks its parent detail
                                          ' product. Exit For stops after the first such APL type,
                                          ' because resetting the parent once is enough.
                                          For Each dp As cDetailProduct In container.cDetailProductList
                                              For Each apl As cDetailProductAPLType In dp.cDetailProductAPLTypeList
                                                  If apl.isNew OrElse apl.isChanged Then
                                                      dp.SentIn = False
                                                      dp.SentDtTm = Nothing
                                                      Exit For
                                                  End If
                                              Next
                                          Next
                                      End Sub)
            End If

        End Sub

        ''' <summary>
        ''' Returns True as soon as any category, subcategory, container, detail product, price row
        ''' or APL type in the tree is new or changed, or any per-item deleted list is non-empty. An
        ''' Exit For inside a nested loop leaves only that loop. The flag checks after each
        ''' container, subcategory and category loop carry the stop outward, so the inner lists of
        ''' the current container may still be walked after a hit.
        ''' </summary>
        Public Function HasChanges() As Boolean
            Dim dataChanged As Boolean = False
            For Each foodCtg As cFoodCategory In cFoodCategoryList
                ' A changed category ends the search at once, before any of its subcategories are
                ' looked at.
                If foodCtg.isNew OrElse foodCtg.isChanged Then
                    dataChanged = True
                    Exit For
                End If
                For Each foodSubCtg As cProduct In foodCtg.cProductList
                    If foodSubCtg.isNew OrElse foodSubCtg.isChanged Then
                        dataChanged = True
                        Exit For
                    End If
                    For Each foodCntnr As cProdContainer In foodSubCtg.cProdContainerList
                        If foodCntnr.cContainerPeerGroupDeletedList.Count > 0 Then
                            dataChanged = True
                            Exit For
                        End If
                        ' Side effect: a container with no OPCon_ID is given Guid.Empty. This
                        ' happens only for containers reached before the first change is found.
                        If foodCntnr.OPCon_ID Is Nothing Then
                            foodCntnr.OPCon_ID = Guid.Empty
                        End If
                        If foodCntnr.isNew OrElse foodCntnr.isChanged Then
                            dataChanged = True
                            Exit For
                        End If
                        ' The main, active and inactive detail-product lists get the same five
                        ' checks, in this order: the item itself, deleted price rows, price rows,
                        ' deleted APL types, then APL types.
                        For Each active As cDetailProduct In foodCntnr.cDetailProductList
                            If active.isNew OrElse active.isChanged Then
                                dataChanged = True
                                Exit For
                            End If
                            If active.cDetailProductPeerGroupDeletedList.Count > 0 Then
                                dataChanged = True
                                Exit For
                            End If
                            For Each pg As cDetailProductPeerGroup In active.cDetailProductPeerGroupList
                                If pg.isNew OrElse pg.isChanged Then
                                    dataChanged = True
                                    Exit For
                                End If
                            Next
                            If active.cDetailProductAPLTypeDeletedList.Count > 0 Then
                                dataChanged = True
                                Exit For
                            End If
                            For Each apl As cDetailProductAPLType In active.cDetailProductAPLTypeList
                                If apl.isNew OrElse apl.isChanged Then
                                    dataChanged = True
                                    Exit For
                                End If
                            Next
                        Next
                        For Each inactive As cDetailProduct In foodCntnr.cDetailActiveProductList
                            If inactive.isNew OrElse inactive.isChanged Then
                                dataChanged = True
                                Exit For
                            End If
                            If inactive.cDetailProductPeerGroupDeletedList.Count > 0 Then
                                dataChanged = True
                                Exit For
                            End If
                            For Each pg As cDetailProductPeerGroup In inactive.cDetailProductPeerGroupList
                                If pg.isNew OrElse pg.isChanged Then
                                    dataChanged = True
                                    Exit For
                                End If
                            Next
                            If inactive.cDetailProductAPLTypeDeletedList.Count > 0 Then
                                dataChanged = True
                                Exit For
                            End If
                            For Each apl As cDetailProductAPLType In inactive.cDetailProductAPLTypeList
                                If apl.isNew OrElse apl.isChanged Then
                                    dataChanged = True
                                    Exit For
                                End If
                            Next
                        Next
                        For Each Item As cDetailProduct In foodCntnr.cDetailInactiveProductList
                            If Item.isNew OrElse Item.isChanged Then
                                dataChanged = True
                                Exit For
                            End If
                            If Item.cDetailProductPeerGroupDeletedList.Count > 0 Then
                                dataChanged = True
                                Exit For
                            End If
                            For Each pg As cDetailProductPeerGroup In Item.cDetailProductPeerGroupList
                                If pg.isNew OrElse pg.isChanged Then
                                    dataChanged = True
                                    Exit For
                                End If
                            Next
                            If Item.cDetailProductAPLTypeDeletedList.Count > 0 Then
                                dataChanged = True
                                Exit For
                            End If
                            For Each apl As cDetailProductAPLType In Item.cDetailProductAPLTypeList
                                If apl.isNew OrElse apl.isChanged Then
                                    dataChanged = True
                                    Exit For
                                End If
                            Next
                        Next
                        For Each cntnrPrcPeerGroup As cContainerPeerGroup In foodCntnr.cContainerPeerGroupList
                            If cntnrPrcPeerGroup.isNew OrElse cntnrPrcPeerGroup.isChanged Then
                                dataChanged = True
                                Exit For
                            End If
                        Next
                        ' Propagates a hit found in any inner loop out through the container,
                        ' subcategory and category loops.
                        If dataChanged Then
                            Exit For
                        End If
                    Next
                    If dataChanged Then
                        Exit For
                    End If
                Next
                If dataChanged Then
                    Exit For
                End If
            Next
            Return dataChanged
        End Function

        ''' <summary>
        ''' Returns False when a new subcategory has no container, and puts its code into
        ''' errorSubctg. Only the first such subcategory is reported. For category 3 and subcategory
        ''' 12, errorSubctg becomes "03 - 012". On success errorSubctg is left unchanged.
        ''' </summary>
        Public Function EBTNewSubcategoriesHaveContainers(ByRef errorSubctg As String) As Boolean
            Dim result As Boolean = True
            For Each foodCtg As cFoodCategory In cFoodCategoryList
                For Each foodSubCtg As cProduct In foodCtg.cProductList
                    If foodSubCtg.isNew Then
                        If Not foodSubCtg.ContainerExistsForProduct() Then
                            Dim foodCtgStr As String = foodCtg.CategoryNr.ToString("00")
                            Dim ctgStr As String = foodSubCtg.SubCategoryNr.ToString("000")
                            errorSubctg = foodCtgStr & " - " & ctgStr
                            result = False
                            Exit For
                        End If
                    End If
                Next
                If Not result Then
                    Exit For
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Finds a container by ID and returns its zero-based indexes within its subcategory,
        ''' category and the category list. If no container matches, all three stay 0, which looks
        ''' the same as the first container of the first category.
        ''' </summary>
        Public Sub GetContainerPositionsForKey(ByVal cntnrKey As Guid, ByRef ctgPos As Integer, ByRef subctgPos As Integer, ByRef cntnrPos As Integer)
            ctgPos = 0
            subctgPos = 0
            cntnrPos = 0
            Dim found = False
            For Each category As cFoodCategory In cFoodCategoryList
                For Each subCtg As cProduct In category.cProductList
                    For Each cntnr As cProdContainer In subCtg.cProdContainerList
                        If cntnr.ID = cntnrKey Then
                            found = True
                            cntnrPos = subCtg.cProdContainerList.IndexOf(cntnr)
                            subctgPos = category.cProductList.IndexOf(subCtg)
                            ctgPos = cFoodCategoryList.IndexOf(category)
                            Exit For
                        End If
                    Next
                    If found Then
                        Exit For
                    End If
                Next
                If found Then
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Counts detail products in the main lists whose trimmed UPC equals the trimmed search
        ''' code, and returns that count. When the count is 0 the ByRef keys are left untouched.
        ''' upcCode must not be Nothing, because it is trimmed.
        ''' </summary>
        Public Function UPCCodeFound(ByVal upcCode As String, ByRef ctgKey As Guid, ByRef subctgkey As Guid, ByRef cntnrKey As Guid, ByRef upcKey As Guid) As Integer
            Dim result As Integer = 0
            Dim theCtgKey As Guid
            Dim theSubCtgKey As Guid
            Dim theCntnrKey As Guid
            Dim theDtlKey As Guid
            For Each category As cFoodCategory In cFoodCategoryList
                For Each subCtg As cProduct In category.cProductList
                    For Each cntnr As cProdContainer In subCtg.cProdContainerList
                        For Each detl As cDetailProduct In cntnr.cDetailProductList
                            If detl.UPC IsNot Nothing AndAlso detl.UPC.Trim = upcCode.Trim Then
                                result += 1
                                ' The first match always sets the keys. Later matches replace them
                                ' only if they are in effect today: the effective date is not
                                ' after today, and the view end date is empty or not before today.
                                ' For example, with an expired first match, a current second match
                                ' and a future third, the keys point to the second. If no match is
                                ' current, the keys stay on the first match.
                                If (result = 1) OrElse (detl.EffectiveDtDate <= DateTime.Today AndAlso (If(detl.ViewEndDate, DateTime.Today) >= DateTime.Today)) Then
                                    theCtgKey = category.ID
                                    theSubCtgKey = subCtg.ID
                                    theCntnrKey = cntnr.ID
                                    theDtlKey = detl.ID
                                End If
                            End If
                        Next
                    Next
                Next
            Next
            If result > 0 Then
                ctgKey = theCtgKey
                subctgkey = theSubCtgKey
                cntnrKey = theCntnrKey
                upcKey = theDtlKey
            End If
            Return result
        End Function

        ''' <summary>
        ''' Builds a search result set from every main-list detail product that matches. An
        ''' unrecognised search type matches nothing, so the result list is empty.
        ''' </summary>
        Public Function MatchingUPCs(ByVal strSearch As String, ByVal typSearch As String) As cUPCSearchDatasetEntity
            Dim retDsEntity = New cUPCSearchDatasetEntity()
            For Each category As cFoodCategory In cFoodCategoryList
                For Each subctg As cProduct In category.cProductList
                    For Each cntnr As cProdContainer In subctg.cProdContainerList
                        For Each dtl As cDetailProduct In cntnr.cDetailProductList
                            Dim foundmatch = False
                            ' A "UPC" search is a case-sensitive substring test on the UPC, then
                            ' on StoredUPC. A "Desc" search lowercases both the description and
                            ' the search text, so it ignores case.
                            Select Case typSearch
                                Case "UPC"
                                    ' check all upcs - on screen and ebt
                                    If Not String.IsNullOrEmpty(dtl.UPC) AndAlso dtl.UPC.Contains(strSearch) Then
                                        foundmatch = True
                                    End If
                                    If Not foundmatch AndAlso Not String.IsNullOrEmpty(dtl.StoredUPC) AndAlso dtl.StoredUPC.Contains(strSearch) Then
                                        foundmatch = True
                                    End If
                                Case "Desc"
                                    If Not String.IsNullOrEmpty(dtl.Description) AndAlso dtl.Description.ToLower.Contains(strSearch.ToLower) Then
                                        foundmatch = True
                                    End If
                            End Select
                            If foundmatch Then
                                Dim result = New cUPCSearchResult()
                                With result
                                    ' For UPC-E items the result shows both forms. UPC holds the
                                    ' expanded UPC-A code, or the raw code again if the expansion
                                    ' returns nothing. Other types leave UPCE as an empty string.
                                    If dtl.TypeCd = "UPCE" Then
                                        .UPCE = dtl.UPC
                                        Dim upca As String = cDetailProduct.UPCEtoUPCA(dtl.UPC)
                                        If Not String.IsNullOrEmpty(upca) Then
                                            .UPC = upca
                                        Else
                                            .UPC = dtl.UPC
                                        End If
                                    Else
                                        .UPC = dtl.UPC
                                        .UPCE = ""
                                    End If
                                    .Category = category.CategoryDisplayNumberAndName
                                    .Subcategory = subctg.SubcategoryDisplayNumber
                                    .Description = dtl.Description
                                    .EffectiveDt = dtl.EffectiveDtDate
                                    .EffectiveDtDate = dtl.EffectiveDtDate
                                    .EndDt = dtl.EndDtDate
                                    .EndDtDate = dtl.EndDtDate
                                    .UnitofMeasureCd = dtl.UnitofMeasureCd
                                    .CtgID = category.ID
                                    .SubctgID = subctg.ID
                                    .ContainerID = cntnr.ID
                                    .DetailID = dtl.ID
                                End With
                                retDsEntity.cUPCSearchResultList.Add(result)
                            End If
                        Next
                    Next
                Next
            Next
            Return retDsEntity
        End Function

        ''' <summary>
        ''' Turns four keys (category, subcategory, container, detail) into their four indexes. keys
        ''' must hold at least four entries. Each level stops at its first ID match, and positions
        ''' are returned only when all four levels match; otherwise the result is {0, 0, 0, 0}.
        ''' </summary>
        Public Function KeysToPositions(ByVal keys As List(Of Guid), ByVal SortByDesc As Boolean) As List(Of Integer)
            Dim pos1 As Integer = 0
            Dim pos2 As Integer = 0
            Dim pos3 As Integer = 0
            Dim pos4 As Integer = 0
            Dim retPos1 As Integer = 0
            Dim retPos2 As Integer = 0
            Dim retPos3 As Integer = 0
            Dim retPos4 As Integer = 0
            Dim ctgKey As Guid = keys(0)
            Dim subCtgKey As Guid = keys(1)
            Dim cntnrKey As Guid = keys(2)
            Dim dtlKey As Guid = keys(3)
            For pos1 = 0 To _cFoodCategoryList.Count - 1
                Dim ctg As cFoodCategory = _cFoodCategoryList(pos1)
                If ctg.ID = ctgKey Then
                    For pos2 = 0 To ctg.cProductList.Count - 1
                        Dim subCtg As cProduct = ctg.cProductList(pos2)
                        If subCtg.ID = subCtgKey Then
                            For pos3 = 0 To subCtg.cProdContainerList.Count - 1
                                Dim cntnr As cProdContainer = subCtg.cProdContainerList(pos3)
                                If cntnr.ID = cntnrKey Then
                                    ' Side effect: the matched container's detail list is sorted
                                    ' in place, by description or by UPC, before the detail index
                                    ' is found. The index returned is therefore its position in
                                    ' the sorted order, and that order stays for later callers.
                                    If SortByDesc Then
                                        cntnr.cDetailProductList.Sort(AddressOf cntnr.CompareDetailsByDescAndEffectDt)
                                    Else
                                        cntnr.cDetailProductList.Sort(AddressOf cntnr.CompareDetailsByUPCAndEffectDt)
                                    End If
                                    For pos4 = 0 To cntnr.cDetailProductList.Count - 1
                                        Dim dtl As cDetailProduct = cntnr.cDetailProductList(pos4)
                                        If dtl.ID = dtlKey Then
                                            retPos1 = pos1
                                            retPos2 = pos2
                                            retPos3 = pos3
                                            retPos4 = pos4
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            Return New List(Of Integer) From {retPos1, retPos2, retPos3, retPos4}
        End Function

#Region " Automatic Update End Date Methods "


        ''' <summary>
        ''' Each parameter reader below creates a new SystemParameterService and reads one named
        ''' parameter. Each expects the parameter to exist, because the returned object is used
        ''' without a null check.
        ''' </summary>
        Private Function FoodDefaultSystemFactor() As Decimal?
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("Food.DefaultSystemFactor")
            Return theParameter.DecimalValue
        End Function

        Private Function EBTHostUPCFileLoc() As String
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("Batch.EBT.UPCPLUFile.Output.Path")
            Return theParameter.CharacterValue
        End Function

        Private Function UseEBTHostFTPSite() As String
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("Batch.EBT.UseEBTHostFTPSite")
            Return theParameter.CharacterValue
        End Function

        Private Function EBTSFTPLocation() As String
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("Batch.EBT.UPCPLUFile.FTP.Location")
            Return theParameter.CharacterValue
        End Function

        Private Function EBTSFTPServerName() As String
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("Batch.EBT.EBTHost.FTPServerName")
            Return theParameter.CharacterValue
        End Function

        Private Function EBTSFTPUserID() As String
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("Batch.EBT.EBTHost.FTPUserID")
            Return theParameter.CharacterValue
        End Function

        Private Function EBTSFTPPassWord() As String
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("Batch.EBT.EBTHost.FTPPassword")
            Return theParameter.CharacterValue
        End Function

        Private Function StateAbbreviation() As String
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("System.StateAbbrev")
            Return theParameter.CharacterValue
        End Function

        Private Function StateFoodDeliveryType() As String
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("System.FoodBenefitDeliveryMethod")
            Return theParameter.CharacterValue
        End Function

        ''' <summary>
        ''' Returns 0 when the parameter has no integer value.
        ''' </summary>
        Private Function UPCPLUFileLateMinutes() As Integer
            Dim result As Integer = 0
            Dim service As ISystemParameterService = New SystemParameterService
            Dim theParameter As cSystemParameter = service.GetSystemParameter("Batch.EBT.UPCPLUFile.LateMinutes")
            If theParameter.IntegerValue.HasValue Then
                result = theParameter.IntegerValue.Value
            End If
            Return result
        End Function

        ''' <summary>
        ''' Reads descriptions from code table 186 through a new CodeService. Both the unit of
        ''' measure and the benefit description of the host-file record come from here.
        ''' </summary>
        Private Function IssuanceUSDAUOMDescription(ByVal theCode As String) As String
            Dim service As ICodeService = New CodeService
            Return service.GetCodeDescription(186, theCode)
        End Function

        ''' <summary>
        ''' Same as above, but for code table 46.
        ''' </summary>
        Private Function IssuanceUOMDescription(ByVal theCode As String) As String
            Dim service As ICodeService = New CodeService
            Return service.GetCodeDescription(46, theCode)
        End Function

        Public Property cUPCDetailHostFileRecordList() As ClientList(Of cUPCDetailHostFileRecord)
            Get
                Return _cUPCDetailHostFileRecordList
            End Get
            Set(ByVal Value As ClientList(Of cUPCDetailHostFileRecord))
                _cUPCDetailHostFileRecordList = Value
            End Set
        End Property

        ''' <summary>
        ''' The integer argument is not used. This runs an incremental, non-full build with
        ''' peer-group pricing turned on and no price type, so pricing records use the
        ''' standard-deviation formula.
        ''' </summary>
        Public Sub InitializeAutomaticUpdates(ByVal i As Integer)
            InitializeAutomaticUpdates(False, True, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Incremental build with pricing turned on and the given price type. No price history is
        ''' passed, which is only allowed because the build is not full.
        ''' </summary>
        Public Sub InitializeAutomaticUpdates(ByVal priceType As String)
            InitializeAutomaticUpdates(False, True, Nothing, priceType)
        End Sub

        ''' <summary>
        ''' Main export pass. isFull selects a full build over an incremental one, and inPGP turns
        ''' on pricing records. resultPGP must hold price history whenever isFull and inPGP are both
        ''' set. priceType selects the price formula used in CreateUPCPricingHostFileEntries.
        ''' </summary>
        Public Sub InitializeAutomaticUpdates(ByVal isFull As Boolean, ByVal inPGP As Boolean, ByVal resultPGP As cDetailProductReadOnlyDatasetEntity, ByVal priceType As String)
            ' set variables to hold maximum peer groups and default system factor
            ' based on value in the system parameters table on the database
            Dim thisSystemFactor As Decimal = New Decimal
            ' The parameter is read twice: once here to test for a value, and once more below to
            ' get the factor.
            Dim DefaultSystemFactor As Decimal? = Me.FoodDefaultSystemFactor()
            ' If the system factor default is available use it to create pricing.
            ' Else don't create pricing automatically
            If DefaultSystemFactor.HasValue Then
                ' With no default factor set, the factor stays 0 and no cash value voucher
                ' pricing is created.
                thisSystemFactor = Me.FoodDefaultSystemFactor()
            End If
            ' clear collections to hold new or changed UPC code records
            _cUPCDetailHostFileRecordList.Clear()
            ' Both outputs are rebuilt from scratch, so records from an earlier call never carry
            ' over.
            _newUPCNoPGPricingTbl.Clear()
            ' for each category
            For Each itemCtg As cFoodCategory In Me.cFoodCategoryList
                ' for each subcategory
                For Each itemSubctg As cProduct In itemCtg.cProductList
                    ' for each container
                    For Each itemContainer As cProdContainer In itemSubctg.cProdContainerList
                        ' move manufacturer name from subcategory record to container record ( no longer goes to host from subcategory table entry
                        itemContainer.FIDc = itemSubctg.Name
                        ' for each detail record
                        For Each itemDetail In itemContainer.cDetailProductList
                            ' New cash value voucher items get default prices for every peer
                            ' group when a default factor is set. Other new items that lack a
                            ' price for some peer group have their UPC listed once. Items with an
                            ' empty UPC are not listed.
                            If itemDetail.isNew Then
                                ' Cash value voucher is decided by the category flag; an empty
                                ' flag counts as false.
                                If itemCtg.CashValueVoucherIn.HasValue AndAlso itemCtg.CashValueVoucherIn.Value Then
                                    ' if new insert pricing for pg's for CVV
                                    If DefaultSystemFactor.HasValue Then
                                        Me.CreatePeerGroupPricing(itemDetail, thisSystemFactor, itemContainer)
                                    End If
                                Else
                                    ' Each UPC is listed only once, and the Contains check keeps
                                    ' Hashtable.Add from throwing when several new items share a
                                    ' UPC.
                                    If Not itemDetail.PricingExistsForAllPeerGroups() Then
                                        If Not String.IsNullOrEmpty(itemDetail.UPC) Then
                                            If Not NewUPCNoPGPricingTbl.Contains(itemDetail.UPC) Then
                                                NewUPCNoPGPricingTbl.Add(itemDetail.UPC, itemDetail.UPC)
                                            End If
                                        End If
                                    End If
                                End If

                            End If

                            Dim tblPeerGroupList As ClientList(Of cDetailProductPeerGroupReadOnly) = Nothing
                            ' Price history is fetched only in a full build with pricing on, and
                            ' only for items whose end date is today or later. resultPGP is
                            ' expected to hold an entry for each such item's ID, because the
                            ' result of the lookup is used directly.
                            If isFull And inPGP And itemDetail.EndDtDate >= Date.Today Then
                                Dim ht As New Hashtable()
                                ht.Add("ID", itemDetail.ID)
                                tblPeerGroupList = resultPGP.cDetailProductReadOnlyList.FindFirstInTheList(ht).cDetailProductPeerGroupReadOnlyList
                            End If

                            ' populate new detailed UPC host file records
                            Me.CreateUPCDtlHostFileEntries(itemCtg, itemSubctg, itemContainer, itemDetail, isFull, inPGP, tblPeerGroupList, priceType)

                        Next
                        ' End Active item loop
                    Next
                    ' end container lop
                Next
                ' end suibcategory loop
            Next
            ' end category loop
        End Sub

        ''' <summary>
        ''' Adds one default price row per peer group to a new item that has no price rows yet.
        ''' Items that already have any row, or are not new, are left alone.
        ''' </summary>
        Private Sub CreatePeerGroupPricing(ByRef itemDetail As cDetailProduct, ByVal FactorParm As Decimal, ByVal cntnr As cProdContainer)
            ' check for product without price and create new pricing for all peer groups
            ' peer group is empty and vendor overide price is false
            If itemDetail.isNew Then
                If itemDetail.cDetailProductPeerGroupList.Count <= 0 Then
                    ' get the largest size from either prep size or ups container
                    Dim containerSize As Decimal
                    ' The prepared size is used when it is set; otherwise the container's
                    ' units-per-container value is used. This size and the factor go into each
                    ' price row's constructor.
                    If cntnr.PreparedSizeNr Is Nothing Then
                        containerSize = cntnr.UnitsPerContainerNr
                    Else
                        containerSize = CDec(cntnr.PreparedSizeNr)
                    End If

                    For Each itemPgp As cPeerGroup In cPeerGroupList
                        Dim newPgp As New cDetailProductPeerGroup(itemPgp.ID, itemDetail.ID, FactorParm, containerSize)
                        itemDetail.cDetailProductPeerGroupList.Add(newPgp)
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Picks the latest historical price that is in effect by a cutoff and appends a copy of it
        ''' to the item's price list. If no entry qualifies, nothing is added.
        ''' </summary>
        Private Sub FindCurrentPeerGroupPricing(ByRef itemDetail As cDetailProduct, ByVal pgPriceList As ClientList(Of cDetailProductPeerGroupReadOnly))
            Dim effectiveDate As DateTime
            ' Items already in effect use the end of today (today plus one day minus one
            ' millisecond) as the cutoff. Future items use their own effective date. For example,
            ' with prices effective ten days ago, three days ago and five days ahead, and an item
            ' that took effect yesterday, the price from three days ago is chosen.
            If itemDetail.EffectiveDtDate <= DateTime.Today Then
                effectiveDate = DateTime.Today.AddDays(1).AddMilliseconds(-1)
            Else
                effectiveDate = itemDetail.EffectiveDtDate
            End If
            Dim FoundPgPrice As cDetailProductPeerGroupReadOnly = Nothing
            ' Sorts the caller's list in place, newest first, so the first entry at or before the
            ' cutoff is the latest one that qualifies.
            pgPriceList.SortList("EffectiveDt", ComponentModel.ListSortDirection.Descending)
            For Each pgPrice As cDetailProductPeerGroupReadOnly In pgPriceList
                If pgPrice.EffectiveDt <= effectiveDate Then
                    FoundPgPrice = pgPrice
                    Exit For
                End If
            Next
            If FoundPgPrice IsNot Nothing Then
                Dim newPgp As New cDetailProductPeerGroup()
                With newPgp
                    .ID = FoundPgPrice.ID
                    .DP_ID = FoundPgPrice.DP_ID
                    .PG_ID = FoundPgPrice.PG_ID
                    .EffectiveDtDate = FoundPgPrice.EffectiveDt.Date
                    .EffectiveDt = FoundPgPrice.EffectiveDt
                    .SubCatLevelIn = FoundPgPrice.SubCatLevelIn
                    .PriceAmt = FoundPgPrice.PriceAmt
                    .StandardDeviation = FoundPgPrice.StandardDeviation
                    .Factor = FoundPgPrice.Factor
                    ' The original values are filled with the same values as the copied fields, so
                    ' the copy starts out matching its stored values.
                    .OriginalValues.Clear()
                    .OriginalValues.Add("ID", FoundPgPrice.ID)
                    .OriginalValues.Add("DP_ID", FoundPgPrice.DP_ID)
                    .OriginalValues.Add("PG_ID", FoundPgPrice.PG_ID)
                    .OriginalValues.Add("EffectiveDt", FoundPgPrice.EffectiveDt)
                    .OriginalValues.Add("SubCatLevelIn", FoundPgPrice.SubCatLevelIn)
                    .OriginalValues.Add("PriceAmt", FoundPgPrice.PriceAmt)
                    .OriginalValues.Add("StandardDeviation", FoundPgPrice.StandardDeviation)
                    .OriginalValues.Add("Factor", FoundPgPrice.Factor)
                End With
                itemDetail.cDetailProductPeerGroupList.Add(newPgp)
            End If
        End Sub

        ''' <summary>
        ''' Adds one UPC detail host-file record for an item when it qualifies. An item qualifies if
        ''' it is new or changed, if this is a full build and its end date is today or later, or, in
        ''' an incremental build for non-voucher categories, if any of its price rows is new.
        ''' </summary>
        Private Sub CreateUPCDtlHostFileEntries(ByVal itemCtg As cFoodCategory, ByVal itemSubctg As cProduct, ByVal itemContainer As cProdContainer, ByVal itemDetail As cDetailProduct, ByVal isFull As Boolean, ByVal inPGP As Boolean, ByVal tblPeerGroupList As ClientList(Of cDetailProductPeerGroupReadOnly), ByVal priceType As String)
            ' declare a detailed host file UPC record object and field for last upc
            ' and create if either new pricing or changed pricing for the pairing 
            ' of item and package if item or package or pricing is either deleted 
            ' or inactivated set both the end date and the effective date to 
            ' the effective date in the updating entity model
            Dim createUpcDetlRcd As Boolean = False
            ' if new or updated or full file and after end date - create update record
            createUpcDetlRcd = itemDetail.isNew Or itemDetail.isChanged Or (isFull And itemDetail.EndDtDate >= Date.Today)
            ' if not new or changed, test for new prices in any peer groups
            If Not createUpcDetlRcd And Not isFull Then
                ' Cash-value-voucher items never qualify through new price rows alone, because
                ' their prices are not exported.
                If Not (itemCtg.CashValueVoucherIn.HasValue AndAlso itemCtg.CashValueVoucherIn.Value) Then
                    For Each peerGroup As cDetailProductPeerGroup In itemDetail.cDetailProductPeerGroupList
                        If peerGroup.isNew Then
                            createUpcDetlRcd = True
                            Exit For
                        End If
                    Next
                End If
            End If
            ' if any criteria found, built update information and create a new record
            If createUpcDetlRcd Then
                ' UPCNumber comes from StoredUPC, not from the on-screen UPC.
                Dim newD4Record As New cUPCDetailHostFileRecord()
                ' category
                newD4Record.UPCNumber = itemDetail.StoredUPC
                newD4Record.UPCDesc = itemDetail.Description
                newD4Record.CtgNumber = itemCtg.CategoryNr
                newD4Record.CtgDesc = itemCtg.Name
                newD4Record.CtgShortDesc = itemCtg.ShortName
                newD4Record.CtgEffectiveDate = itemCtg.EffectiveDtDate
                newD4Record.CtgEndDate = itemCtg.EndDtDate
                ' subcategory
                newD4Record.SubctgNumber = itemSubctg.SubCategoryNr
                newD4Record.SubctgDesc = itemSubctg.Name
                newD4Record.SubctgShortDesc = itemSubctg.ShortName
                newD4Record.SubCtgEffectiveDate = itemSubctg.EffectiveDtDate
                newD4Record.SubCtgEndDate = itemSubctg.EndDtDate
                ' broad band category
                newD4Record.CtgBroadBandIn = itemCtg.DoesSubCategory000Exist
                newD4Record.SubctgBroadBandDesc = itemCtg.SubCtgBBLongDesc
                newD4Record.SubctgBroadBandShortDesc = itemCtg.SubCtgBBShortDesc
                newD4Record.SubCtgBroadBandEffectiveDate = itemCtg.SubCtgBBEffectiveDate
                newD4Record.SubCtgBroadBandEndDate = itemCtg.SubCtgBBEndDate
                ' set package size unit of measure
                newD4Record.UPCUnitOfMeasure = Me.IssuanceUSDAUOMDescription(itemContainer.ContainerSizeCd)
                ' internal package size
                If itemDetail.PackageSize Is Nothing Then
                    ' An empty package size or benefit quantity is sent as 0.
                    newD4Record.PackageSize = 0
                Else
                    newD4Record.PackageSize = itemDetail.PackageSize
                End If
                ' new benefit quantity
                If (itemDetail.BenefitQty Is Nothing) Then
                    newD4Record.BenefitQty = 0
                Else
                    newD4Record.BenefitQty = itemDetail.BenefitQty
                End If
                ' new unit of issue of the benefit qty
                newD4Record.BenefitDesc = Me.IssuanceUSDAUOMDescription(itemContainer.ContainerSizeCd)
                ' set type of pricing info sent
                If itemCtg.CashValueVoucherIn.HasValue AndAlso itemCtg.CashValueVoucherIn.Value Then
                    ' Price type code: "03" for cash-value-voucher categories, "00" when prices
                    ' are hidden from vendors, and "01" otherwise.
                    newD4Record.PriceType = "03"
                Else
                    If itemDetail.HidePricesFromVendorIn Then
                        newD4Record.PriceType = "00"
                    Else
                        newD4Record.PriceType = "01"
                    End If
                End If
                ' set effective date and end date
                newD4Record.EffectiveDate = itemDetail.EffectiveDtDate
                newD4Record.EndDate = itemDetail.EndDtDate
                ' upc type code -- upca, upce, ean13, ean14, ean8, plu -- default to upca
                Select Case itemDetail.TypeCd.Trim()
                    Case "UPCA"
                        ' UPC-E codes report length 12, the same as UPC-A.
                        newD4Record.UPCLength = 12
                    Case "UPCE"
                        newD4Record.UPCLength = 12
                    Case "EA13"
                        newD4Record.UPCLength = 13
                    Case "EA14"
                        newD4Record.UPCLength = 14
                    Case "EAN8"
                        newD4Record.UPCLength = 8
                    Case "PLU"
                        ' A four-character PLU reports length 5; any other PLU length reports 6.
                        If itemDetail.UPC.Length = 4 Then
                            newD4Record.UPCLength = 5
                        Else
                            newD4Record.UPCLength = 6
                        End If
                    Case Else
                        If String.IsNullOrEmpty(itemDetail.UPC) Then
                            newD4Record.UPCLength = 0
                        Else
                            ' Unknown type codes report the UPC's own character count, or 0 when
                            ' it is empty. TypeCd itself must not be Nothing, because it is
                            ' trimmed.
                            newD4Record.UPCLength = CByte(itemDetail.UPC.Length)
                        End If
                End Select
                ' purchase indicator
                If itemDetail.ExcludeIn IsNot Nothing Then
                    ' An item is purchasable when it is not excluded. An empty exclude flag counts
                    ' as not purchasable.
                    newD4Record.PurchaseInd = Not itemDetail.ExcludeIn
                Else
                    newD4Record.PurchaseInd = False
                End If

                ' generic indicator
                newD4Record.Generic = itemDetail.GenericIn
                'Indicate which prices to use
                If inPGP Then
                    ' When inPGP is off, no pricing records are attached, whatever the category.
                    If isFull AndAlso tblPeerGroupList IsNot Nothing Then
                        ' A full build first appends the current read-only price for each peer
                        ' group when the price history was fetched. The loop below then sends
                        ' every entry in the item's price list.
                        For Each pg As cPeerGroup In cPeerGroupList
                            ' The history is filtered to one peer group at a time, so each group
                            ' can add at most one current price row to the item.
                            Dim ht As New Hashtable()
                            ht.Add("PG_ID", pg.ID)
                            Dim foundPg As ClientList(Of cDetailProductPeerGroupReadOnly) = tblPeerGroupList.FindIntheList(ht)
                            FindCurrentPeerGroupPricing(itemDetail, foundPg)
                        Next
                    End If
                    ' if cash value vouchers, skip pricing update
                    If itemCtg.CashValueVoucherIn Is Nothing OrElse (Not CBool(itemCtg.CashValueVoucherIn)) Then
                        ' populate new detailed UPC price host file records
                        Dim auxSeqIDx As Integer = 0
                        ' The sequence counter starts at 0 for each detail record. Pricing records
                        ' emitted under it are numbered 1, 2, 3 and so on, while rows that are
                        ' skipped take no number.
                        For Each packagePrice As cDetailProductPeerGroup In itemDetail.cDetailProductPeerGroupList
                            Me.CreateUPCPricingHostFileEntries(itemCtg, itemSubctg, itemDetail, packagePrice, newD4Record, auxSeqIDx, isFull, priceType)
                        Next
                    End If
                End If
                ' move the new detailed UPC record across client and server to host file 
                Me._cUPCDetailHostFileRecordList.Add(newD4Record)
            End If
        End Sub

        ''' <summary>
        ''' Emits a pricing record for a price row that is new, or for every row in a full build.
        ''' The peer-group number comes straight from the cache, so the cache must already be
        ''' loaded.
        ''' </summary>
        Private Sub CreateUPCPricingHostFileEntries(ByVal itemCtg As cFoodCategory, ByVal itemSubctg As cProduct, ByVal itemDetail As cDetailProduct, ByVal itemPGPrice As cDetailProductPeerGroup, ByRef newd4Record As cUPCDetailHostFileRecord, ByRef auxSeqNumber As Integer, ByVal isFull As Boolean, ByVal priceType As String)
            If itemPGPrice.isNew Or isFull Then
                Dim newPriceRecord = New cUPCPricingHostFileRecord
                newPriceRecord.UPCNumber = itemDetail.StoredUPC
                newPriceRecord.EffectiveDate = itemPGPrice.EffectiveDtDate
                newPriceRecord.PGNumber = _pgIDHashtable(itemPGPrice.PG_ID)
                ' With an empty price type or "SD", the price is the amount plus standard
                ' deviation times factor, or just the amount when there is no deviation. Any other
                ' type uses amount times factor. For amount 2.00, deviation 0.50 and factor 2,
                ' "SD" gives 3.00 and the other types give 4.00.
                If String.IsNullOrWhiteSpace(priceType) OrElse priceType.IsEqual("SD") Then
                    If itemPGPrice.StandardDeviation.HasValue Then
                        newPriceRecord.PGNTEPrice = itemPGPrice.PriceAmt + (itemPGPrice.StandardDeviation.Value * itemPGPrice.Factor)
                    Else
                        newPriceRecord.PGNTEPrice = itemPGPrice.PriceAmt
                    End If
                Else
                    newPriceRecord.PGNTEPrice = itemPGPrice.PriceAmt * itemPGPrice.Factor
                End If
                ' auxSeqNumber is passed ByRef, so the count carries across calls for the same
                ' detail record.
                auxSeqNumber += 1
                newPriceRecord.AuxRecordSeqID = auxSeqNumber
                newd4Record.cUPCPricingHostFileRecordList.Add(newPriceRecord)
            End If
        End Sub

#End Region


#Region "IDisposable Support"

        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' Only the flag changes; no lists are cleared and no child items are disposed here.
            If Not (Me.disposedValue) Then
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

#Region "public properties"
        ''' <summary>
        ''' Backing lists for the public properties. Each top-level list is paired with a deleted
        ''' list that records removals still waiting to be saved.
        ''' </summary>
        Private _cServiceMessages As New ClientList(Of String)
        Private _cFoodCategoryList As New ClientList(Of cFoodCategory)
        Private _cFoodCategoryDeletedList As New ClientList(Of cFoodCategory)
        Private _cManufacturerList As New ClientList(Of cManufacturer)
        Private _cManufacturerDeletedList As New ClientList(Of cManufacturer)
        Private _cPeerGroupList As New ClientList(Of cPeerGroup)
        Private _cPeerGroupDeletedList As New ClientList(Of cPeerGroup)

        Public Overridable Property cServiceMessages() As ClientList(Of String)
            Get
                Return Me._cServiceMessages
            End Get
            Set(ByVal value As ClientList(Of String))
                Me._cServiceMessages = value
            End Set
        End Property
        Public Overridable Property cFoodCategoryList() As ClientList(Of cFoodCategory)
            Get
                Return Me._cFoodCategoryList
            End Get
            Set(ByVal value As ClientList(Of cFoodCategory))
                Me._cFoodCategoryList = value
            End Set
        End Property
        Public Overridable Property cFoodCategoryDeletedList() As ClientList(Of cFoodCategory)
            Get
                Return Me._cFoodCategoryDeletedList
            End Get
            Set(ByVal value As ClientList(Of cFoodCategory))
                Me._cFoodCategoryDeletedList = value
            End Set
        End Property
        Public Overridable Property cManufacturerList() As ClientList(Of cManufacturer)
            Get
                Return Me._cManufacturerList
            End Get
            Set(ByVal value As ClientList(Of cManufacturer))
                Me._cManufacturerList = value
            End Set
        End Property
        Public Overridable Property cManufacturerDeletedList() As ClientList(Of cManufacturer)
            Get
                Return Me._cManufacturerDeletedList
            End Get
            Set(ByVal value As ClientList(Of cManufacturer))
                Me._cManufacturerDeletedList = value
            End Set
        End Property
        Public Overridable Property cPeerGroupList() As ClientList(Of cPeerGroup)
            Get
                Return Me._cPeerGroupList
            End Get
            Set(ByVal value As ClientList(Of cPeerGroup))
                Me._cPeerGroupList = value
            End Set
        End Property
        Public Overridable Property cPeerGroupDeletedList() As ClientList(Of cPeerGroup)
            Get
                Return Me._cPeerGroupDeletedList
            End Get
            Set(ByVal value As ClientList(Of cPeerGroup))
                Me._cPeerGroupDeletedList = value
            End Set
        End Property
#End Region

#Region "State & Test 1"
        ''' <summary>
        ''' Determines items that have changes that need to be saved
        ''' </summary>
        ''' <remarks>Iterates through objects to determine is any </remarks>
        ''' <return>Boolean - True if changes exist</return>
        Public Overridable Function CheckIfSaveNeeded() As Boolean
            ' Checks categories, then deleted categories, then manufacturers, then deleted
            ' manufacturers, then peer groups, then deleted peer groups, and stops at the first
            ' hit. Any non-empty deleted list counts as needing a save.
            Dim saveNeeded As Boolean = False
            If Not saveNeeded Then
                For Each item As cFoodCategory In Me._cFoodCategoryList
                    saveNeeded = item.CheckIfSaveNeeded
                    If saveNeeded Then
                        Exit For
                    End If
                Next
            End If
            saveNeeded = saveNeeded OrElse Me._cFoodCategoryDeletedList.Count > 0
            If Not saveNeeded Then
                For Each item As cManufacturer In Me._cManufacturerList
                    saveNeeded = item.CheckIfSaveNeeded
                    If saveNeeded Then
                        Exit For
                    End If
                Next
            End If
            saveNeeded = saveNeeded OrElse Me._cManufacturerDeletedList.Count > 0
            If Not saveNeeded Then
                For Each item As cPeerGroup In Me._cPeerGroupList
                    saveNeeded = item.CheckIfSaveNeeded
                    If saveNeeded Then
                        Exit For
                    End If
                Next
            End If
            saveNeeded = saveNeeded OrElse Me._cPeerGroupDeletedList.Count > 0
            Return saveNeeded
        End Function

        ''' <summary>
        ''' Removes non-zero branches from tree
        ''' </summary>
        ''' <remarks>Iterates through objects to remove branches that do not have new or changed</remarks>
        ''' <return>Boolean - True if changes exist.  False is returned if the entire tree was removed.</return>
        Public Overridable Function RemoveUnchanged() As Boolean
            ' Removes and disposes entries that have nothing to save, and returns True only when
            ' every list ends up empty.
            Dim allRemoved As Boolean = True
            Dim index as Integer = 0
            ' cFoodCategoryList
            Do While index <= (Me._cFoodCategoryList.Count - 1)
                ' The index advances only when an item is kept, because RemoveAt shifts the next
                ' item into the current slot. Advancing after a removal would skip that item.
                If Me._cFoodCategoryList(index).RemoveUnchanged Then
                    Dim itemToDispose As cFoodCategory = Me._cFoodCategoryList(index)
                    Me._cFoodCategoryList.RemoveAt(index)
                    itemToDispose.Dispose()
                Else         
                    index += 1
                    allRemoved = False
                End If    
            Loop
            ' cFoodCategoryDeletedList
            index = 0
            Do While index <= (Me._cFoodCategoryDeletedList.Count - 1)
                ' Deleted entries that are flagged new are dropped; all other deleted entries are
                ' kept.
                If Me._cFoodCategoryDeletedList(index).isNew Then
                    Dim itemToDispose As cFoodCategory = Me._cFoodCategoryDeletedList(index)
                    Me._cFoodCategoryDeletedList.RemoveAt(index)
                    itemToDispose.Dispose()
                Else         
                    index += 1
                    allRemoved = False
                End If    
            Loop
            ' cManufacturerList
            index = 0
            Do While index <= (Me._cManufacturerList.Count - 1)
                If Me._cManufacturerList(index).RemoveUnchanged Then
                    Dim itemToDispose As cManufacturer = Me._cManufacturerList(index)
                    Me._cManufacturerList.RemoveAt(index)
                    itemToDispose.Dispose()
                Else         
                    index += 1
                    allRemoved = False
                End If    
            Loop
            ' cManufacturerDeletedList
            index = 0
            Do While index <= (Me._cManufacturerDeletedList.Count - 1)
                If Me._cManufacturerDeletedList(index).isNew Then
                    Dim itemToDispose As cManufacturer = Me._cManufacturerDeletedList(index)
                    Me._cManufacturerDeletedList.RemoveAt(index)
                    itemToDispose.Dispose()
                Else         
                    index += 1
                    allRemoved = False
                End If    
            Loop
            ' cPeerGroupList
            index = 0
            Do While index <= (Me._cPeerGroupList.Count - 1)
                If Me._cPeerGroupList(index).RemoveUnchanged Then
                    Dim itemToDispose As cPeerGroup = Me._cPeerGroupList(index)
                    Me._cPeerGroupList.RemoveAt(index)
                    itemToDispose.Dispose()
                Else         
                    index += 1
                    allRemoved = False
                End If    
            Loop
            ' cPeerGroupDeletedList
            index = 0
            Do While index <= (Me._cPeerGroupDeletedList.Count - 1)
                If Me._cPeerGroupDeletedList(index).isNew Then
                    Dim itemToDispose As cPeerGroup = Me._cPeerGroupDeletedList(index)
                    Me._cPeerGroupDeletedList.RemoveAt(index)
                    itemToDispose.Dispose()
                Else         
                    index += 1
                    allRemoved = False
                End If    
            Loop
           ' True means no list still holds an entry, so there is nothing left to save.
           Return allRemoved
        End Function
#End Region
    End Class

End Namespace
