' Product-container business entity with display helpers, constructor defaults and recursive
' change tracking over two kinds of children: peer-group rows and detail-product rows. Each kind
' has a master list and a deleted list. CheckIfSaveNeeded, RemoveUnchanged and CloneMe all walk
' the master lists and do the same work on each child, so the result depends on the whole tree,
' not only on this object. EnableRemoveGroup reads the MostRecent and HasPreviousPGP flags that
' SortContainerPeerGroups sets, so it is only meaningful after that sort has run.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.FoodManagement.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.WICExtensions


Namespace BusinessEntities
    <Serializable()> _
    <HasSelfValidation()> _
    Partial Public Class cProdContainer
        Inherits cWICBusinessObject

        Public ReadOnly Property EnableRemoveGroup As Boolean
            Get
                ' True when the filtered list has entries and no master entry is MostRecent while
                ' also being saved or lacking an older entry in its group. For example, a new
                ' entry effective today that sits above an older saved entry of the same group
                ' does not block removal. A saved MostRecent entry does block it.
                Return cContainerPeerGroupList.FirstOrDefault(Function(thisPg) (Not thisPg.isNew OrElse Not thisPg.HasPreviousPGP) AndAlso thisPg.MostRecent) Is Nothing AndAlso _
                    cContainerPeerGroupFilteredList.Count > 0
            End Get

        End Property

#Region "Properties and Public Fields"

        ''' <summary>
        ''' Cache fields that the two getters below overwrite on every read, so they never hold a
        ''' stale value.
        ''' </summary>
        Private _effectiveDate As Date?
        Private _endDate As Date?

        Public Property SubcategoryNr As Short

        Public Property ShortName As String

        ''' <summary>
        ''' Date.MinValue in EffectiveDtDate means unset and is exposed as Nothing. Any later date
        ''' passes through unchanged. Validate and the detail-date checks rely on this Nothing.
        ''' </summary>
        Public ReadOnly Property EffectiveDate() As Date?
            Get
                _effectiveDate = Nothing
                If _EffectiveDtDate > Date.MinValue Then
                    _effectiveDate = _EffectiveDtDate
                End If
                Return _effectiveDate
            End Get
        End Property

        ''' <summary>
        ''' Same mapping as EffectiveDate, applied to EndDtDate: Date.MinValue becomes Nothing.
        ''' </summary>
        Public ReadOnly Property EndDate() As Date?
            Get
                _endDate = Nothing
                If _EndDtDate > Date.MinValue Then
                    _endDate = _EndDtDate
                End If

                Return _endDate
            End Get
        End Property

        ''' <summary>
        ''' Active and inactive views over the same cDetailProduct instances held in
        ''' cDetailProductList. They are rebuilt by MasterDtlProductListToFilteredLists and kept in
        ''' step by UpdateRelatedProdDtlFiltered.
        ''' </summary>
        Public Overridable Property cDetailActiveProductList As New ClientList(Of cDetailProduct)

        Public Overridable Property cDetailInactiveProductList As New ClientList(Of cDetailProduct)

        ''' <summary>
        ''' Editable subset of peer groups. UpdateContainerPeerGroupsFromFiltered merges it back
        ''' into cContainerPeerGroupList by ID.
        ''' </summary>
        Public Overridable Property cContainerPeerGroupFilteredList As New ClientList(Of cContainerPeerGroup)

        ''' <summary>
        ''' When set, Validate requires a fixed container size code and both prorate values of
        ''' exactly 1.0.
        ''' </summary>
        Public Overridable Property CashValueVoucherIn As Boolean

        ''' <summary>
        ''' Determines the view ranges of food containers and Food Instruments based on when the EBT 
        ''' data range was updated/enforced.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property EBTState As Boolean = False

        ''' <summary>
        ''' Only read by Validate, when CashValueVoucherIn is set: True requires the size code
        ''' "$$$", False requires "P".
        ''' </summary>
        Public Overridable Property OnlineEBT As Boolean

        ''' <summary>
        ''' Default True. The *Nullable getters show a value of zero or less as blank only when this
        ''' flag is False. Validate reports a missing value when it is False.
        ''' </summary>
        Public Property Prorate2PctAssigned As Boolean = True

        Public Property Prorate1PctAssigned As Boolean = True

#End Region

#Region " Construction "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' With isNew False the object keeps its type defaults, as a container that is later filled
        ''' from stored data would need. With isNew True it gets a fresh ID and timestamps.
        ''' </summary>
        Public Sub New(ByVal isNew As Boolean, ByVal ProductID As Guid, ByVal CVVInd As Boolean)
            MyBase.New()
            If isNew Then
                _ID = Guid.NewGuid
                _Prod_ID = ProductID
                _InsertDt = DateTime.Now
                _InsertStfpID = Guid.NewGuid
                _ModifyDt = DateTime.Now
                _ModifyStfpID = Guid.NewGuid
                _ContainerSizeCd = String.Empty
                _FIDc = String.Empty
                _MaxOverridePriceAmt = Nothing
                _MinOverridePriceAmt = Nothing
                _OPCon_ID = Guid.Empty
                _OPCon_OptEquivalentRt = Nothing
                _PreparedSizeNr = Nothing
                _UnitsPerContainerNr = Nothing
                ' A cash-value-voucher container gets 1 for both prorates, which matches the exact
                ' 1.0 that Validate demands. Any other container gets 0.667 and 0.333, which sum
                ' to 1.000.
                If CVVInd Then
                    _Prorate2Pct = 1
                    _Prorate1Pct = 1
                Else
                    _Prorate2Pct = 0.667
                    _Prorate1Pct = 0.333
                End If
                Prorate2PctAssigned = True
                Prorate1PctAssigned = True
                ' Runs after every default above, so none of those assignments stays recorded in
                ' OriginalValues.
                OriginalValues.Clear()
            End If
        End Sub

#End Region

#Region " Properties "


        ''' <summary>
        ''' Any value of zero or less reads as Nothing. Writing Nothing stores 0, so a blank entry
        ''' round-trips as blank. Validate then flags that stored 0.
        ''' </summary>
        Public Overridable Property UnitsPerContainerNullable() As Nullable(Of Decimal)
            Get
                If _UnitsPerContainerNr <= 0 Then
                    Return Nothing
                Else
                    Return _UnitsPerContainerNr
                End If

            End Get

            Set(ByVal Value As Nullable(Of Decimal))
                If Value Is Nothing Then
                    _UnitsPerContainerNr = Nothing
                Else
                    _UnitsPerContainerNr = CType(Value, Decimal)
                End If

            End Set

        End Property

        ''' <summary>
        ''' Nothing is stored as Guid.Empty. Validate treats Guid.Empty as having no optional
        ''' container.
        ''' </summary>
        Public Overridable Property ScreenOPCon_ID As Nullable(Of Guid)
            Get
                Return _OPCon_ID
            End Get
            Set(ByVal Value As Nullable(Of Guid))
                If Not Value Is Nothing Then
                    _OPCon_ID = Value
                Else
                    _OPCon_ID = Guid.Empty
                End If
            End Set
        End Property

        ''' <summary>
        ''' Formats to three decimals, so 0.667 shows as "0.667" and 1 shows as "1.000". Non-numeric
        ''' text such as "" stores 0.0. The setter does not touch Prorate2PctAssigned.
        ''' </summary>
        Public Overridable Property Prorate2PctNullable() As String
            Get
                If _Prorate2Pct <= 0.0 And Not _Prorate2PctAssigned Then
                    Return Nothing
                Else
                    Return _Prorate2Pct.ToString("0.000")
                End If

            End Get
            Set(ByVal Value As String)
                If IsNumeric(Value) Then
                    _Prorate2Pct = Value
                Else
                    _Prorate2Pct = 0.0
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same rules as Prorate2PctNullable, applied to the one-third value and its Assigned flag.
        ''' </summary>
        Public Overridable Property Prorate1PctNullable() As String
            Get
                If _Prorate1Pct <= 0.0 And Not _Prorate1PctAssigned Then
                    Return Nothing
                Else
                    Return _Prorate1Pct.ToString("0.000")
                End If

            End Get
            Set(ByVal Value As String)
                If IsNumeric(Value) Then
                    _Prorate1Pct = Value
                Else
                    _Prorate1Pct = 0.0
                End If
            End Set
        End Property

#End Region

#Region " Check if Save Needed "
        ''' <summary>
        ''' Check if this object is new, changed or marked for deletion
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function CheckIfSaveNeeded() As Boolean

            ' Checks in order, stopping at the first hit: this object's flags, each peer group
            ' (recursively), any pending peer-group deletions, each detail product, then any
            ' pending detail deletions.
            Dim Res As Boolean = (isNew OrElse isChanged)
            If Not Res Then
                For Each thisitem As cContainerPeerGroup In _cContainerPeerGroupList
                    Res = (thisitem.CheckIfSaveNeeded)
                    If Res Then Exit For
                Next
            End If
            Res = (Res OrElse _cContainerPeerGroupDeletedList.Count > 0)
            If Not Res Then
                For Each thisitem As cDetailProduct In _cDetailProductList
                    Res = (thisitem.CheckIfSaveNeeded)
                    If Res Then Exit For
                Next
            End If
            Res = (Res OrElse _cDetailProductDeletedList.Count > 0)

            Return Res
        End Function

#End Region

#Region " Remove Unchanged "
        ''' <summary>
        ''' Recursive call to remove this object and all child objects if they have not been modified
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function RemoveUnchanged() As Boolean
            ' Returns True only when this object is unchanged, every child was pruned, and every
            ' deleted-list entry was new. A single kept item makes the result False.
            Dim Res As Boolean = Not (isNew OrElse isChanged)

            Dim pointer As Integer = 0
            ' The pointer advances only when an item is kept, because RemoveAt shifts the next
            ' item down into the current index.
            While pointer <= _cContainerPeerGroupList.Count - 1
                If _cContainerPeerGroupList.Item(pointer).RemoveUnchanged Then
                    Dim tempItem As cContainerPeerGroup = _cContainerPeerGroupList.Item(pointer)
                    _cContainerPeerGroupList.RemoveAt(pointer)
                    tempItem.Dispose()
                Else
                    pointer += 1
                    Res = False
                End If
            End While
            pointer = 0
            While pointer <= _cContainerPeerGroupDeletedList.Count - 1
                ' A new item in the deleted list was never saved, so it needs no database delete
                ' and is dropped and disposed.
                If _cContainerPeerGroupDeletedList.Item(pointer).isNew Then
                    Dim tempItem As cContainerPeerGroup = _cContainerPeerGroupDeletedList.Item(pointer)
                    _cContainerPeerGroupDeletedList.RemoveAt(pointer)
                    tempItem.Dispose()
                Else
                    pointer += 1
                    Res = False
                End If
            End While

            pointer = 0
            While pointer <= _cDetailProductList.Count - 1
                If _cDetailProductList.Item(pointer).RemoveUnchanged Then
                    Dim tempItem As cDetailProduct = _cDetailProductList.Item(pointer)
                    _cDetailProductList.RemoveAt(pointer)
                    tempItem.Dispose()
                Else
                    pointer += 1
                    Res = False
                End If
            End While
            pointer = 0
            While pointer <= _cDetailProductDeletedList.Count - 1
                If _cDetailProductDeletedList.Item(pointer).isNew Then
                    Dim tempItem As cDetailProduct = _cDetailProductDeletedList.Item(pointer)
                    _cDetailProductDeletedList.RemoveAt(pointer)
                    tempItem.Dispose()
                Else
                    pointer += 1
                    Res = False
                End If
            End While
            Return Res
        End Function

#End Region

#Region " Clone Me "
        ''' <summary>
        ''' Recursive call that clones this object and all of its child objects
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function CloneMe() As cProdContainer
            ' Copies scalar fields and deep-clones the two master child lists through each child's
            ' CloneMe. The copy's deleted, filtered, active and inactive lists start as the empty
            ' lists its constructor creates.
            Dim R As New cProdContainer
            R.ID = _ID
            R.Prod_ID = _Prod_ID
            R.UnitsPerContainerNr = _UnitsPerContainerNr
            R.ContainerSizeCd = _ContainerSizeCd
            R.FIDc = _FIDc
            R.PreparedSizeNr = _PreparedSizeNr
            R.OPCon_ID = _OPCon_ID
            R.OPCon_OptEquivalentRt = _OPCon_OptEquivalentRt
            R.MaxOverridePriceAmt = _MaxOverridePriceAmt
            R.InsertStfpID = _InsertStfpID
            R.InsertDt = _InsertDt
            R.ModifyStfpID = _ModifyStfpID
            R.ModifyDt = _ModifyDt
            R.DirectShipCandidateIn = _DirectShipCandidateIn
            R.PriceResendIn = _PriceResendIn
            R.CombineAverageIn = _CombineAverageIn
            R.ProrateToZeroIn = _ProrateToZeroIn
            R.Prorate2Pct = _Prorate2Pct
            R.Prorate1Pct = _Prorate1Pct
            R.EffectiveDt = _EffectiveDt
            R.EffectiveDtAsSaved = _EffectiveDtAsSaved
            R.EffectiveDtDate = _EffectiveDtDate
            R.EndDt = _EndDt
            R.EndDtAsSaved = _EndDtAsSaved
            R.EndDtDate = _EndDtDate
            R.MinOverridePriceAmt = _MinOverridePriceAmt
            R.AllowWithInfantIn = _AllowWithInfantIn
            For Each thisItem As cContainerPeerGroup In _cContainerPeerGroupList
                R.cContainerPeerGroupList.Add(thisItem.CloneMe)
            Next
            For Each thisItem As cDetailProduct In _cDetailProductList
                R.cDetailProductList.Add(thisItem.CloneMe)
            Next
            Return R
        End Function

#End Region


    End Class


End Namespace
