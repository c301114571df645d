' Validation and list maintenance for the product container. Validate checks field values,
' container size, optional-container, prorate and detail-date rules, adding one result per rule
' broken. The peer-group master list is sorted and flagged with MostRecent and HasPreviousPGP, and
' filtered-list edits are merged back into it by ID. Detail products are sorted and split into
' active and inactive display lists that share instances with the master list, and the update
' methods keep the three lists in step in both directions. The comparers supply the sort orders.
' UpdateContainerPeerGroupsFromFiltered always ends by re-sorting, which refreshes the flags that
' EnableRemoveGroup reads.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.FoodManagement.Food.Interface.CodeController
Imports TALMEBEX.FoodManagement.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.WICExtensions


Namespace BusinessEntities
    Partial Public Class cProdContainer

#Region " Validate "

        ''' <summary>
        ''' Called through the validation block's self-validation hook. Each broken rule adds a
        ''' WICValidationResult whose list holds the field label first and an optional message
        ''' argument second. No rule stops the later checks.
        ''' </summary>
        <SelfValidation()> _
        Public Sub Validate(ByVal results As ValidationResults)
            Dim ErrList As List(Of String)
            'Validate the mandatory fields
            If Not _EBTState Then
                ' The description, effective date, end date and date-order checks apply only when
                ' EBTState is False. A description of only spaces counts as empty.
                If String.IsNullOrEmpty(_FIDc) OrElse String.IsNullOrEmpty(_FIDc.Trim) Then
                    ErrList = New List(Of String)
                    ErrList.Add("Container Description")
                    results.AddResult(New WICValidationResult(ErrList,
                                        "9001", Me, "Container Description", Nothing, Nothing))
                End If
                If EffectiveDate Is Nothing OrElse EffectiveDate = Date.MinValue Then
                    ErrList = New List(Of String)
                    ErrList.Add("Effective Date")
                    results.AddResult(New WICValidationResult(ErrList,
                                        "9001", Me, "Effective Date", Nothing, Nothing))
                End If
                If EndDate Is Nothing OrElse EndDate = Date.MinValue Then
                    ErrList = New List(Of String)
                    ErrList.Add("End Date")
                    results.AddResult(New WICValidationResult(ErrList,
                                        "9001", Me, "End Date", Nothing, Nothing))
                End If
                ' Reached only when both dates are set. An effective date after the end date adds
                ' a result naming both fields with code 9097.
                If EffectiveDate IsNot Nothing _
                    AndAlso EndDate IsNot Nothing _
                    AndAlso EffectiveDate > EndDate Then
                    ErrList = New List(Of String)
                    ErrList.Add("End Date")
                    ErrList.Add("Effective Date")
                    results.AddResult(New WICValidationResult(ErrList,
                                        "9097", Me, "End Date", "Effective Date", Nothing))

                End If
            End If

            ' In EBT mode the label reads "Issuance UOM", otherwise "Unit of Measure". The check
            ' runs in both modes.
            If String.IsNullOrEmpty(_ContainerSizeCd) Then
                ErrList = New List(Of String)
                If _EBTState Then
                    ErrList.Add("Issuance UOM")
                Else
                    ErrList.Add("Unit of Measure")
                End If
                results.AddResult(New WICValidationResult(ErrList,
                                    "9001", Me, "Unit of Measure", Nothing, Nothing))
            Else
                ' A cash-value-voucher container must use "$$$" when OnlineEBT is set, else "P".
                ' Any other code adds a result with code 30015.
                If _CashValueVoucherIn Then
                    Dim requiredSizeCd As String = String.Empty
                    If _onlineEBT Then
                        requiredSizeCd = "$$$"
                    Else
                        requiredSizeCd = "P"
                    End If
                    If Not _ContainerSizeCd.IsEqual(requiredSizeCd) Then
                        Dim errlist1 As New List(Of String)
                        If _EBTState Then
                            errlist1.Add("Issuance UOM")
                        Else
                            errlist1.Add("Unit of Measure")
                        End If
                        results.AddResult(New WICValidationResult(errlist1, _
                                                                  "30015", _
                                                                  Me, _
                                                                  "Rules Unit of Measure", _
                                                                  Nothing, _
                                                                  Nothing))
                    End If
                End If
            End If

            If String.IsNullOrEmpty(_UnitsPerContainerNr.ToString) Then
                ErrList = New List(Of String)
                If _EBTState Then
                    ErrList.Add("Rules Units")
                Else
                    ErrList.Add("Units Per Container")
                End If
                results.AddResult(New WICValidationResult(ErrList,
                                    "9001", Me, "Units Per Container", Nothing, Nothing))
            Else
                ' UnitsPerContainerNullable stores 0 for a blank entry, so blank and zero both
                ' land here with code 9007 and the bound "0".
                If _UnitsPerContainerNr <= 0 Then
                    ErrList = New List(Of String)
                    If _EBTState Then
                        ErrList.Add("Rules Units")
                    Else
                        ErrList.Add("Units Per Container")
                    End If
                    ErrList.Add("0")
                    results.AddResult(New WICValidationResult(ErrList,
                                        "9007", Me, "Units Per Container", Nothing, Nothing))

                End If
            End If

            ' Guid.Empty means no optional container, so both Nothing and Empty skip every check
            ' in this block.
            If _OPCon_ID IsNot Nothing AndAlso _OPCon_ID <> Guid.Empty Then
                ' A container cannot name itself as its own optional container.
                If _OPCon_ID = _ID Then
                    ErrList = New List(Of String)
                    results.AddResult(New WICValidationResult(ErrList, "30003", Me, "Optional Food Container", Nothing, Nothing))
                Else
                    ' A Nullable with no value gives an empty ToString, so this branch catches a
                    ' missing equivalent quantity. A quantity of zero or less falls to the next
                    ' check.
                    If String.IsNullOrEmpty(_OPCon_OptEquivalentRt.ToString) Then
                        ErrList = New List(Of String)
                        ErrList.Add("Equivalent Quantity")
                        results.AddResult(New WICValidationResult(ErrList, _
                                                                  "9001", Me, "Equivalent Quantity", Nothing, Nothing))
                    Else
                        If _OPCon_OptEquivalentRt <= 0 Then
                            ErrList = New List(Of String)
                            ErrList.Add("Equivalent Quantity")
                            ErrList.Add("0")
                            results.AddResult(New WICValidationResult(ErrList,
                                                "9007", Me, "Equivalent Quantity", Nothing, Nothing))

                        End If
                    End If
                End If
            End If
            ' A cash-value-voucher container must have exactly 1.0. For example, 0.667 adds a
            ' result with code 30019 and the bound "1.000".
            If _CashValueVoucherIn Then
                If _Prorate2Pct <> 1.0 Then
                    ErrList = New List(Of String)
                    ErrList.Add("2/3 %-age")
                    ErrList.Add("1.000")
                    results.AddResult(New WICValidationResult(ErrList, "30019", Me, "2/3 %-age", Nothing, Nothing))
                End If
            Else
                ' For other containers the value must be assigned and greater than 0 and no more
                ' than 1. Zero is allowed only with ProrateToZeroIn. For example, 0.667 passes,
                ' 1.2 adds code 9059, and 0 without ProrateToZeroIn adds code 9007.
                If Not _Prorate2PctAssigned Then
                    ErrList = New List(Of String)
                    ErrList.Add("2/3 %-age")
                    results.AddResult(New WICValidationResult(ErrList,
                                        "9001", Me, "2/3 %-age", Nothing, Nothing))
                Else
                    If _Prorate2Pct <= 0 Then
                        If Not _ProrateToZeroIn Then
                            ErrList = New List(Of String)
                            ErrList.Add("2/3 %-age")
                            ErrList.Add("0 when Prorate to Zero is not selected")
                            results.AddResult(New WICValidationResult(ErrList,
                                                "9007", Me, "2/3 %-age", Nothing, Nothing))

                        End If

                    Else
                        If _Prorate2Pct > 1.0 Then
                            ErrList = New List(Of String)
                            ErrList.Add("2/3 %-age")
                            ErrList.Add("1.000")
                            results.AddResult(New WICValidationResult(ErrList,
                                                "9059", Me, "2/3 %-age", Nothing, Nothing))

                        End If

                    End If
                End If
            End If
            ' Same prorate rules as above, applied to the one-third value.
            If _CashValueVoucherIn Then
                If _Prorate1Pct <> 1.0 Then
                    ErrList = New List(Of String)
                    ErrList.Add("1/3 %-age")
                    ErrList.Add("1.000")
                    results.AddResult(New WICValidationResult(ErrList, "30019", Me, "1/3 %-age", Nothing, Nothing))
                End If
            Else
                If Not _Prorate1PctAssigned Then
                    ErrList = New List(Of String)
                    ErrList.Add("1/3 %-age")
                    results.AddResult(New WICValidationResult(ErrList,
                                        "9001", Me, "1/3 %-age", Nothing, Nothing))
                Else
                    If _Prorate1Pct <= 0 Then
                        If Not _ProrateToZeroIn Then
                            ErrList = New List(Of String)
                            ErrList.Add("1/3 %-age")
                            ErrList.Add("0 when Prorate to Zero is not selected")
                            results.AddResult(New WICValidationResult(ErrList,
                                                "9007", Me, "1/3 %-age", Nothing, Nothing))

                        End If

                    Else
                        If _Prorate1Pct > 1.0 Then
                            ErrList = New List(Of String)
                            ErrList.Add("1/3 %-age")
                            ErrList.Add("1.000")
                            results.AddResult(New WICValidationResult(ErrList,
                                                "9059", Me, "1/3 %-age", Nothing, Nothing))

                        End If

                    End If
                End If
            End If
            ' The label in the detail-date messages depends on the mode: "Subcategory" when
            ' EBTState is set, "Container" otherwise.
            Dim ContainerOrSubCat As String = "Subcategory"
            If Not EBTState Then
                ContainerOrSubCat = "Container"
            End If

            If EffectiveDate IsNot Nothing Then
                If EndDate IsNot Nothing Then
                    Dim matchingDetails As IEnumerable(Of cDetailProduct) = Nothing
                    ' Any detail effective before the container's effective date is an error. The
                    ' message quotes the earliest such detail date.
                    matchingDetails = cDetailProductList.Where(Function(Item) Item.EffectiveDtDate < EffectiveDate.Value)
                    If matchingDetails IsNot Nothing AndAlso matchingDetails.Count > 0 Then
                        Dim minDtlEffectiveDate = CType(matchingDetails.Min(Function(Item) Item.EffectiveDtDate), DateTimeOffset)
                        ErrList = New List(Of String)
                        ErrList.Add(ContainerOrSubCat & "'s Effective Date")
                        ErrList.Add("Detail Product's Effective date " & minDtlEffectiveDate.Date.ToString("MM/dd/yyyy"))
                        results.AddResult(New WICValidationResult(ErrList, _
                                                                  "9059", _
                                                                  Me, _
                                                                  ContainerOrSubCat & "'s Effective Date", _
                                                                  "Detail Product's Effective date" & minDtlEffectiveDate.Date.ToString("MM/dd/yyyy"), _
                                                                  Nothing))
                    End If
                    matchingDetails = Nothing
                    ' Details are selected by ViewEndDate, but the message quotes the largest
                    ' EndDtDate among the selected details.
                    matchingDetails = cDetailProductList.Where(Function(Item) Item.ViewEndDate IsNot Nothing AndAlso Item.ViewEndDate.Value > EndDate.Value)
                    If matchingDetails IsNot Nothing AndAlso matchingDetails.Count > 0 Then
                        Dim maxDtlEndate = CType(matchingDetails.Max(Function(Item) Item.EndDtDate), DateTimeOffset)
                        ErrList = New List(Of String)
                        ErrList.Add(ContainerOrSubCat & "'s End Date")
                        ErrList.Add("Detail Product's End date " & maxDtlEndate.Date.ToString("MM/dd/yyyy"))
                        results.AddResult(New WICValidationResult(ErrList, _
                                                                  "9097", _
                                                                  Me, _
                                                                  ContainerOrSubCat & "'s End Date", _
                                                                  "Detail Product's End date" & maxDtlEndate.Date.ToString("MM/dd/yyyy"), _
                                                                  Nothing))
                    End If
                    ' containers can exist without detail product for a window of time.
                    If _subCategoryNr > 0 OrElse EBTState = False Then
                        ' Checked only for a subcategory above 0 or outside EBT mode. Having no
                        ' detail that starts on or after the container start, or ends on or before
                        ' the container end, adds code 32012.
                        matchingDetails = Nothing
                        matchingDetails = cDetailProductList.Where(Function(Item) Item.EffectiveDtDate >= EffectiveDate.Value OrElse _
                                                          (Item.ViewEndDate IsNot Nothing AndAlso Item.ViewEndDate.Value <= EndDate.Value.Date))
                        If matchingDetails Is Nothing OrElse matchingDetails.Count = 0 Then
                            ErrList = New List(Of String)
                            ErrList.Add("Detail Product")
                            ErrList.Add("Subcategory")
                            results.AddResult(New WICValidationResult(ErrList, _
                                                                      "32012", _
                                                                      Me, _
                                                                      "Detail Product", _
                                                                      "Subcategory", _
                                                                      Nothing))
                        End If
                    End If
                End If
            End If



        End Sub

#End Region

#Region " Filter Lists "

        ''' <summary>
        ''' Sorting puts each peer group's entries together, newest effective date first. A new
        ''' entry comes before a saved one with the same date, and later inserts come before earlier
        ''' ones. Within each group, the first entry whose effective date is today or earlier
        ''' becomes MostRecent. For example, with entries dated next month, last month and two
        ''' months ago, only last month's entry becomes MostRecent.
        ''' </summary>
        Public Sub SortContainerPeerGroups()
            Dim query = From thisCPG As cContainerPeerGroup In
                        Me._cContainerPeerGroupList Order By thisCPG.PeerGroupNumber, thisCPG.EffectiveDt Descending, thisCPG.isNew Descending, thisCPG.InsertDt Descending

            Dim tempList As New LinkedList(Of cContainerPeerGroup)(query)
            Dim current As LinkedListNode(Of cContainerPeerGroup) = tempList.First
            Dim isNewPG As Boolean = False

            While Not current Is Nothing
                Dim prev As LinkedListNode(Of cContainerPeerGroup) = current.Previous
                ' Cleared on every entry so that flags from an earlier sort cannot survive. Only
                ' the later step sets it again.
                current.Value.HasPreviousPGP = False

                ' is this a new PG or is this the most recent pg group?
                If prev Is Nothing OrElse (prev.Value.PeerGroupNumber <> current.Value.PeerGroupNumber) Then
                    ' A group's first entry becomes MostRecent when its date has already arrived.
                    ' When its date is still in the future, isNewPG stays True so the search
                    ' continues down the same group.
                    isNewPG = True

                    'is this the first pg item? if so set the mostrecentindicator
                    If current.Value.EffectiveDt.Date <= DateTime.Now.Date Then
                        current.Value.MostRecent = True
                        isNewPG = False
                    Else
                        current.Value.MostRecent = False
                    End If
                Else
                    ' isNewPG is True only while a group's entries so far are all future-dated.
                    ' Once a MostRecent entry is found, every remaining entry in the group is set
                    ' False.
                    If isNewPG Then
                        'first effdate that has already passed set as the new most recent
                        If current.Value.EffectiveDt.Date <= DateTime.Now.Date Then
                            current.Value.MostRecent = True
                            isNewPG = False
                        Else
                            ' this is a new pg and the first item is effdate > today, then keep looking for most recent
                            current.Value.MostRecent = False
                        End If
                        'for every other item just keep looking for the most recent 
                    Else
                        current.Value.MostRecent = False
                    End If
                    ' Every entry with an older entry of the same group behind it gets
                    ' HasPreviousPGP True; in the example, the next-month and last-month entries
                    ' get it. Every other entry has the flag cleared.
                    prev.Value.HasPreviousPGP = True

                End If
                current = current.Next


            End While
            ' The master list object is refilled rather than replaced, so anything holding a
            ' reference to it sees the new order.
            _cContainerPeerGroupList.Clear()

            'Ok now put back together.
            _cContainerPeerGroupList.AddRange(tempList.ToList)

        End Sub

        ''' <summary>
        ''' Runs in this order: merge filtered entries into the master by ID, remove master entries
        ''' whose IDs appear in the deleted list, then re-sort so the MostRecent and HasPreviousPGP
        ''' flags match the new contents.
        ''' </summary>
        Public Sub UpdateContainerPeerGroupsFromFiltered()
            'First lets update or add the PGs.
            For Each FilteredPg In _cContainerPeerGroupFilteredList
                Dim FoundMaster As Boolean = False
                For Each MasterPg In _cContainerPeerGroupList
                    If MasterPg.ID = FilteredPg.ID Then
                        FoundMaster = True
                        ContainerPeerGroupAssignValues(MasterPg, FilteredPg)
                        Exit For
                    End If
                Next
                ' A filtered entry with no master match is added as the same instance, so later
                ' edits to it show in both lists.
                If Not FoundMaster Then
                    Me._cContainerPeerGroupList.Add(FilteredPg)
                End If
            Next
            'Second, lets delete anything from the master that was deleted from the filtered list.
            Dim RemoveList As New List(Of Integer)
            ' Indexes are collected first because removing items while iterating the master list
            ' would invalidate the enumeration.
            For Each DeletedPg In _cContainerPeerGroupDeletedList
                For Each MasterPg In _cContainerPeerGroupList
                    If MasterPg.ID = DeletedPg.ID Then
                        RemoveList.Add(_cContainerPeerGroupList.IndexOf(MasterPg))
                    End If
                Next
            Next
            ' Removing from the highest index down keeps the lower indexes valid. For example,
            ' with indexes 1 and 3, item 3 goes first, then item 1.
            For Each key In RemoveList.OrderByDescending(Function(k) k)
                _cContainerPeerGroupList.RemoveAt(key)
            Next
            SortContainerPeerGroups()

        End Sub

        ''' <summary>
        ''' Copies only dates, factor, price, deviation and isChanged. Copying isChanged lets
        ''' CheckIfSaveNeeded on the master see edits made in the filtered copy.
        ''' </summary>
        Private Sub ContainerPeerGroupAssignValues(ByRef pgTo As cContainerPeerGroup, ByRef pgFrom As cContainerPeerGroup)
            With pgTo
                .EffectiveDtDate = pgFrom.EffectiveDtDate
                .EffectiveDt = pgFrom.EffectiveDt
                .Factor = pgFrom.Factor
                .isChanged = pgFrom.isChanged
                .PriceAmt = pgFrom.PriceAmt
                .StandardDeviation = pgFrom.StandardDeviation
            End With
        End Sub

        ''' <summary>
        ''' Calls the main overload with Nothing for isItFormula.
        ''' </summary>
        Public Sub MasterDtlProductListToFilteredLists(ByVal SortOrder As Short)
            MasterDtlProductListToFilteredLists(SortOrder, Nothing)
        End Sub

        ''' <summary>
        ''' A SortOrder of 0 sorts by description, then date, then UPC. Any other value sorts by
        ''' UPC, then date, then description. The two display lists are then rebuilt from the
        ''' master, holding the same instances.
        ''' </summary>
        Public Sub MasterDtlProductListToFilteredLists(ByVal SortOrder As Short, ByVal isItFormula As Boolean?)
            If SortOrder = 0 Then
                _cDetailProductList.Sort(AddressOf CompareDetailsByDescAndEffectDt)
            Else
                _cDetailProductList.Sort(AddressOf CompareDetailsByUPCAndEffectDt)
            End If
            _cDetailActiveProductList.Clear()
            _cDetailInactiveProductList.Clear()
            For Each ThisItem In _cDetailProductList
                ' Each detail's FormulaIn is overwritten with the passed value, including Nothing
                ' from the short overload.
                ThisItem.FormulaIn = isItFormula
                If ThisItem.IsActive Then
                    _cDetailActiveProductList.Add(ThisItem)
                Else
                    _cDetailInactiveProductList.Add(ThisItem)
                End If
            Next
        End Sub

        ''' <summary>
        ''' A matching ID copies the filtered values onto the master entry. When no entry matches,
        ''' the filtered instance is added only when its category and subcategory equal the given
        ''' ones. Otherwise nothing changes.
        ''' </summary>
        Public Sub UpdateRelatedProdDtlMaster(ByRef filterProd As cDetailProduct, ByVal Cat As Byte, ByVal SubCat As Short)
            'go through the current master of Detail prodcuts, and update
            'whats there with the values from the filter prod.
            Dim found As Boolean = False
            For Each dtl In Me._cDetailProductList
                If dtl.ID = filterProd.ID Then
                    found = True

                    DtlProductAssignValues(dtl, filterProd)
                    Exit For
                End If
            Next
            ' if it wasnt already in the master, then check to see if the food instrument,component,category and subCategory are right
            ' and add it.
            If Not found AndAlso filterProd.CatNr = Cat AndAlso filterProd.SubCatNr = SubCat Then
                _cDetailProductList.Add(filterProd)
            End If
        End Sub

        ''' <summary>
        ''' Puts mstrProd in the list that matches its IsActive. An entry already in the right list
        ''' gets values copied. An entry found in the other list is removed there, and the mstrProd
        ''' instance is added. An unknown ID is added as the mstrProd instance.
        ''' </summary>
        Public Sub UpdateRelatedProdDtlFiltered(ByRef mstrProd As cDetailProduct)
            Dim found As Boolean = False
            If mstrProd.IsActive Then

                For Each dtl In Me._cDetailActiveProductList
                    If dtl.ID = mstrProd.ID Then
                        found = True
                        DtlProductAssignValues(dtl, mstrProd)
                        Exit For
                    End If
                Next
                If Not found Then
                    'this must have been changed to Active
                    For Each dtl In Me._cDetailInactiveProductList
                        If dtl.ID = mstrProd.ID Then
                            found = True
                            ' Exit For follows immediately, so removing from the list being
                            ' enumerated does not break the loop.
                            _cDetailInactiveProductList.Remove(dtl)
                            _cDetailActiveProductList.Add(mstrProd)
                            Exit For
                        End If
                    Next
                    If Not found Then
                        _cDetailActiveProductList.Add(mstrProd)
                    End If
                End If
            Else
                ' Not mstrProd.Active
                For Each dtl In Me._cDetailInactiveProductList
                    If dtl.ID = mstrProd.ID Then
                        found = True
                        DtlProductAssignValues(dtl, mstrProd)
                        Exit For
                    End If
                Next
                If Not found Then
                    'this must have been changed to Inactive
                    For Each dtl In Me._cDetailActiveProductList
                        If dtl.ID = mstrProd.ID Then
                            found = True
                            _cDetailActiveProductList.Remove(dtl)
                            _cDetailInactiveProductList.Add(mstrProd)
                            Exit For
                        End If
                    Next
                    If Not found Then
                        _cDetailInactiveProductList.Add(mstrProd)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Only direct property assignments.
        ''' </summary>
        ''' <param name="dtlTo"></param>
        ''' <param name="dtlFrom"></param>
        ''' <remarks></remarks>
        Private Sub DtlProductAssignValues(ByRef dtlTo As cDetailProduct, ByRef dtlFrom As cDetailProduct)
            ' An empty BenefitDescription is stored as Nothing, so "" and Nothing end up the same
            ' on the target. OriginalValues is also taken from the source, so the target's change
            ' tracking follows the source.
            With dtlTo
                If String.IsNullOrEmpty(dtlFrom.BenefitDescription) Then
                    .BenefitDescription = Nothing
                Else
                    .BenefitDescription = dtlFrom.BenefitDescription
                End If
                .BenefitQty = dtlFrom.BenefitQty
                .Description = dtlFrom.Description
                .EffectiveDtDate = dtlFrom.EffectiveDtDate
                .EndDtDate = dtlFrom.EndDtDate
                .ExcludeIn = dtlFrom.ExcludeIn
                .GenericIn = dtlFrom.GenericIn
                .PackageSize = dtlFrom.PackageSize
                .Quantity = dtlFrom.Quantity
                .UnitofMeasureCd = dtlFrom.UnitofMeasureCd
                .UPC = dtlFrom.UPC
                .OriginalValues = dtlFrom.OriginalValues
            End With
        End Sub

        ''' <summary>
        ''' Nothing sorts before any item. Descriptions are compared after ToLower, so "apple" and
        ''' "Apple" tie and fall through to effective date, then to UPC.
        ''' </summary>
        Public Function CompareDetailsByDescAndEffectDt(ByVal x As cDetailProduct, ByVal y As cDetailProduct) As Integer
            If x Is Nothing Then
                If y Is Nothing Then
                    'we are both null
                    Return 0
                Else
                    Return -1
                End If
            Else
                If y Is Nothing Then Return 1
                Dim IsGreater As Boolean = (x.Description.ToLower > y.Description.ToLower)
                Dim IsLess As Boolean = (y.Description.ToLower > x.Description.ToLower)
                If (IsGreater) Then
                    Return 1
                ElseIf (IsLess) Then
                    Return -1
                Else
                    'I guess your strings are the same.
                    IsGreater = (x.EffectiveDtDate > y.EffectiveDtDate)
                    IsLess = (y.EffectiveDtDate > x.EffectiveDtDate)
                    If (IsGreater) Then
                        Return 1
                    ElseIf (IsLess) Then
                        Return -1
                    Else
                        IsGreater = (x.UPC > y.UPC)
                        IsLess = (y.UPC > x.UPC)
                        If (IsGreater) Then
                            Return 1
                        ElseIf (IsLess) Then
                            Return -1
                        Else
                            Return 0
                        End If

                    End If
                End If
            End If

        End Function

        ''' <summary>
        ''' Same nothing-first rule, with the key order UPC, then effective date, then lowercase
        ''' description.
        ''' </summary>
        Public Function CompareDetailsByUPCAndEffectDt(ByVal x As cDetailProduct, ByVal y As cDetailProduct) As Integer
            If x Is Nothing Then
                If y Is Nothing Then
                    'we are both null
                    Return 0
                Else
                    Return -1
                End If
            Else
                If y Is Nothing Then Return 1
                Dim IsGreater As Boolean = (x.UPC > y.UPC)
                Dim IsLess As Boolean = (y.UPC > x.UPC)
                If (IsGreater) Then
                    Return 1
                ElseIf (IsLess) Then
                    Return -1
                Else
                    'I guess your UPCs are the same.
                    IsGreater = (x.EffectiveDtDate > y.EffectiveDtDate)
                    IsLess = (y.EffectiveDtDate > x.EffectiveDtDate)
                    If (IsGreater) Then
                        Return 1
                    ElseIf (IsLess) Then
                        Return -1
                    Else
                        IsGreater = (x.Description.ToLower > y.Description.ToLower)
                        IsLess = (y.Description.ToLower > x.Description.ToLower)
                        If (IsGreater) Then
                            Return 1
                        ElseIf (IsLess) Then
                            Return -1
                        Else
                            Return 0
                        End If

                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Orders by peer group number ascending. Within a group the operators are reversed, so
        ''' later effective dates sort first. For example, with the same group, a date in March
        ''' compared with one in January returns -1.
        ''' </summary>
        Public Function CompareContainerPGsByPGAndEffDate(ByVal x As cContainerPeerGroup, ByVal y As cContainerPeerGroup) As Integer
            If x Is Nothing Then
                If y Is Nothing Then
                    'we are both null
                    Return 0
                Else
                    Return -1
                End If
            Else
                If y Is Nothing Then Return 1
                Dim IsGreater As Boolean = (x.PeerGroupNumber > y.PeerGroupNumber)
                Dim IsLess As Boolean = (y.PeerGroupNumber > x.PeerGroupNumber)
                If (IsGreater) Then
                    Return 1
                ElseIf (IsLess) Then
                    Return -1
                Else
                    IsGreater = (x.EffectiveDtDate < y.EffectiveDtDate)
                    IsLess = (y.EffectiveDtDate < x.EffectiveDtDate)
                    If (IsGreater) Then
                        Return 1
                    ElseIf (IsLess) Then
                        Return -1
                    Else

                        Return 0
                    End If
                End If
            End If
        End Function

#End Region

    End Class

End Namespace
