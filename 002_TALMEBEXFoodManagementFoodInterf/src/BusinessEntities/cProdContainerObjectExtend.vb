Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.FoodManagement.Food.Interface.CodeController
Imports TALMEBEX.FoodManagement.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.WICExtensions


Namespace BusinessEntities
    Partial Public Class cProdContainer
#Region " ID "
        ''' <summary>
        ''' Key for WIC_PROD_CONTAINER table
        ''' </summary>
        ''' <remarks></remarks>
        Private _ID As Guid
        ''' <summary>
        ''' Validate compares this with OPCon_ID to reject a container naming itself as its optional
        ''' container. The isNew constructor assigns a fresh Guid.
        ''' </summary>
        Public Overridable Property ID() As Guid
            Get
                Return _ID
            End Get
            Set(ByVal Value As Guid)
                _ID = Value
            End Set
        End Property
#End Region

#Region " Prod_ID "
        ''' <summary>
        ''' Foreign key to the WIC_PROD table
        ''' </summary>
        ''' <remarks></remarks>
        Private _Prod_ID As Guid
        ''' <summary>
        ''' Set from the ProductID argument by the isNew constructor.
        ''' </summary>
        Public Overridable Property Prod_ID() As Guid
            Get
                Return _Prod_ID
            End Get
            Set(ByVal Value As Guid)
                _Prod_ID = Value
            End Set
        End Property
#End Region

#Region " UnitsPerContainerNr "
        ''' <summary>
        ''' Decimal value that represents how many containers per unit of measure.
        ''' </summary>
        ''' <remarks></remarks>
        Private _UnitsPerContainerNr As Decimal
        ''' <summary>
        ''' 0 means unset. UnitsPerContainerNullable shows zero or less as Nothing and stores
        ''' Nothing as 0, and Validate requires a value above 0.
        ''' </summary>
        Public Overridable Property UnitsPerContainerNr() As Decimal
            Get
                Return _UnitsPerContainerNr
            End Get
            Set(ByVal Value As Decimal)
                _UnitsPerContainerNr = Value
            End Set
        End Property
#End Region

#Region " ContainerSizeCd "
        ''' <summary>
        ''' The container’s size.
        ''' </summary>
        ''' <remarks></remarks>
        Private _ContainerSizeCd As String
        ''' <summary>
        ''' Required by Validate in both modes. For cash-value-voucher containers it must be "$$$"
        ''' with OnlineEBT and "P" without.
        ''' </summary>
        Public Overridable Property ContainerSizeCd() As String
            Get
                Return _ContainerSizeCd
            End Get
            Set(ByVal Value As String)
                _ContainerSizeCd = Value
            End Set
        End Property
#End Region

#Region " FIDc "
        'Needs to be displayed in the Grid control
        ''' <summary>
        ''' Food Instrument Description associated with a container.
        ''' </summary>
        ''' <remarks></remarks>
        Private _FIDc As String
        ''' <summary>
        ''' Food Instrument Description associated with a container.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property FIDc() As String
            Get
                ' Required only when EBTState is False; Validate counts empty or space-only text
                ' as missing.
                Return _FIDc
            End Get
            Set(ByVal Value As String)
                _FIDc = Value
            End Set
        End Property
#End Region

#Region " PreparedSizeNr "
        ''' <summary>
        ''' Contains the size in ounces for C, P, F and $ authorized containers.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _PreparedSizeNr As Nullable(Of Decimal)
        Public Overridable Property PreparedSizeNr() As Nullable(Of Decimal)
            Get
                Return _PreparedSizeNr
            End Get
            Set(ByVal Value As Nullable(Of Decimal))
                _PreparedSizeNr = Value
            End Set
        End Property
#End Region

#Region " OPCon_ID "
        ''' <summary>
        ''' Optional Container.  Unique Identifier.
        ''' </summary>
        ''' <remarks></remarks>
        Private _OPCon_ID As Nullable(Of Guid)
        ''' <summary>
        ''' Nothing and Guid.Empty both mean no optional container. ScreenOPCon_ID writes Guid.Empty
        ''' in place of Nothing, while this setter stores Nothing as given.
        ''' </summary>
        Public Overridable Property OPCon_ID() As Nullable(Of Guid)
            Get
                Return _OPCon_ID
            End Get
            Set(ByVal Value As Nullable(Of Guid))
                _OPCon_ID = Value
            End Set
        End Property
#End Region

#Region " OPCon_OptEquivalentRt "
        ''' <summary>
        ''' Equivalent quantity for the associated optional container
        ''' </summary>
        ''' <remarks></remarks>
        Private _OPCon_OptEquivalentRt As Nullable(Of Decimal)
        ''' <summary>
        ''' Must be above 0 whenever OPCon_ID names another container. An unset value gives 9001,
        ''' and zero or less gives 9007.
        ''' </summary>
        Public Overridable Property OPCon_OptEquivalentRt() As Nullable(Of Decimal)
            Get
                Return _OPCon_OptEquivalentRt
            End Get
            Set(ByVal Value As Nullable(Of Decimal))
                _OPCon_OptEquivalentRt = Value
            End Set
        End Property
#End Region

#Region " MaxOverridePriceAmt "
        ''' <summary>
        ''' Maximum value used to override the current price.
        ''' </summary>
        ''' <remarks></remarks>
        Private _MaxOverridePriceAmt As Nullable(Of Decimal)
        ''' <summary>
        ''' Left as Nothing by the isNew constructor and copied by CloneMe. Validate places no rule
        ''' on it, nor on MinOverridePriceAmt.
        ''' </summary>
        Public Overridable Property MaxOverridePriceAmt() As Nullable(Of Decimal)
            Get
                Return _MaxOverridePriceAmt
            End Get
            Set(ByVal Value As Nullable(Of Decimal))
                _MaxOverridePriceAmt = Value
            End Set
        End Property
#End Region

#Region " InsertStfpID "
        ''' <summary>
        ''' Foreign key into WIC_STAFF_PROFILE table for staff identification purposes. Entity Framework doesn't allow nulls in most cases.
        ''' </summary>
        ''' <remarks></remarks>
        Private _InsertStfpID As Guid
        Public Overridable Property InsertStfpID() As Guid
            Get
                Return _InsertStfpID
            End Get
            Set(ByVal Value As Guid)
                _InsertStfpID = Value
            End Set
        End Property
#End Region

#Region " InsertDt "
        ''' <summary>
        ''' Date the record was inserted into the table by EF
        ''' </summary>
        ''' <remarks></remarks>
        Private _InsertDt As Date
        Public Overridable Property InsertDt() As Date
            Get
                Return _InsertDt
            End Get
            Set(ByVal Value As Date)
                _InsertDt = Value
            End Set
        End Property
#End Region

#Region " ModifyStfpID "
        ''' <summary>
        ''' Foreign key into WIC_STAFF_PROFILE table for staff identification purposes.  Entity Framework doesn't allow nulls in most cases.
        ''' </summary>
        ''' <remarks></remarks>
        Private _ModifyStfpID As Guid
        Public Overridable Property ModifyStfpID() As Guid
            Get
                Return _ModifyStfpID
            End Get
            Set(ByVal Value As Guid)
                _ModifyStfpID = Value
            End Set
        End Property
#End Region

#Region " ModifyDt "
        ''' <summary>
        ''' Date the record was changed by EF
        ''' </summary>
        ''' <remarks></remarks>
        Private _ModifyDt As Date
        Public Overridable Property ModifyDt() As Date
            Get
                Return _ModifyDt
            End Get
            Set(ByVal Value As Date)
                _ModifyDt = Value
            End Set
        End Property
#End Region

#Region " DirectShipCandidateIn "
        ''' <summary>
        ''' Inidicates If a Container quantity uses Direct Shipment.
        ''' </summary>
        ''' <remarks></remarks>
        Private _DirectShipCandidateIn As Boolean
        Public Overridable Property DirectShipCandidateIn() As Boolean
            Get
                Return _DirectShipCandidateIn
            End Get
            Set(ByVal Value As Boolean)
                _DirectShipCandidateIn = Value
            End Set
        End Property
#End Region

#Region " PriceResendIn "
        ''' <summary>
        ''' Inidicates if price is to resent to EBT ever week.
        ''' </summary>
        ''' <remarks></remarks>
        Private _PriceResendIn As Boolean
        Public Overridable Property PriceResendIn() As Boolean
            Get
                Return _PriceResendIn
            End Get
            Set(ByVal Value As Boolean)
                _PriceResendIn = Value
            End Set
        End Property
#End Region

#Region " CombineAverageIn "
        ''' <summary>
        ''' Inidicates If a Container price should be calculted with others
        ''' </summary>
        ''' <remarks></remarks>
        Private _CombineAverageIn As Boolean
        Public Overridable Property CombineAverageIn() As Boolean
            Get
                Return _CombineAverageIn
            End Get
            Set(ByVal Value As Boolean)
                _CombineAverageIn = Value
            End Set
        End Property
#End Region

#Region " ProrateToZeroIn "
        ''' <summary>
        ''' Inidicates is container has a prorate % of zero for both the price request peer groups
        ''' </summary>
        ''' <remarks></remarks>
        Private _ProrateToZeroIn As Boolean
        ''' <summary>
        ''' Lets a non-voucher container pass Validate with a prorate percentage of zero or less. It
        ''' has no effect on cash-value-voucher containers, which must use 1.0.
        ''' </summary>
        Public Overridable Property ProrateToZeroIn() As Boolean
            Get
                Return _ProrateToZeroIn
            End Get
            Set(ByVal Value As Boolean)
                _ProrateToZeroIn = Value
            End Set
        End Property
#End Region

#Region " Prorate2Pct "
        ''' <summary>
        ''' Represents Percent two-thirds prorate fields within the Peer Group.
        ''' </summary>
        ''' <remarks></remarks>
        Private _Prorate2Pct As Decimal
        ''' <summary>
        ''' Validate accepts values above 0 up to 1.0, or zero and below only with ProrateToZeroIn.
        ''' New containers start at 0.667, or 1 for cash-value vouchers. Prorate2PctNullable reads
        ''' and writes it as text with three decimals.
        ''' </summary>
        Public Overridable Property Prorate2Pct() As Decimal
            Get
                Return _Prorate2Pct
            End Get
            Set(ByVal Value As Decimal)
                _Prorate2Pct = Value
            End Set
        End Property
#End Region

#Region " Prorate1Pct "
        ''' <summary>
        ''' Represents Percent one-third prorate fields within the Peer Group.
        ''' </summary>
        ''' <remarks></remarks>
        Private _Prorate1Pct As Decimal
        ''' <summary>
        ''' Same range rules as Prorate2Pct. New containers start at 0.333, or 1 for cash-value
        ''' vouchers.
        ''' </summary>
        Public Overridable Property Prorate1Pct() As Decimal
            Get
                Return _Prorate1Pct
            End Get
            Set(ByVal Value As Decimal)
                _Prorate1Pct = Value
            End Set
        End Property
#End Region

#Region " EffectiveDt "
        ''' <summary>
        ''' Effective Date for the record. Time Zone Controlled
        ''' </summary>
        ''' <remarks></remarks>
        Private _EffectiveDt As DateTimeOffset
        Public Overridable Property EffectiveDt() As DateTimeOffset
            Get
                Return _EffectiveDt
            End Get
            Set(ByVal Value As DateTimeOffset)
                _EffectiveDt = Value
            End Set
        End Property
#End Region

#Region " EffectiveDtAsSaved "
        ''' <summary>
        ''' Effective Date for the record when it was last saved to the database.
        ''' </summary>
        ''' <remarks></remarks>
        Private _EffectiveDtAsSaved As DateTimeOffset
        Public Overridable Property EffectiveDtAsSaved() As DateTimeOffset
            Get
                Return _EffectiveDtAsSaved
            End Get
            Set(ByVal Value As DateTimeOffset)
                _EffectiveDtAsSaved = Value
            End Set
        End Property
#End Region

#Region " EffectiveDtDate "
        ''' <summary>
        ''' Effective Date for the record. Same as EffectiveDt minus Time Zone
        ''' </summary>
        ''' <remarks></remarks>
        Private _EffectiveDtDate As Date
        ''' <summary>
        ''' Date.MinValue here means no effective date: EffectiveDate then returns Nothing, and
        ''' Validate reports the date as missing. The checks against detail products use this field,
        ''' not EffectiveDt.
        ''' </summary>
        Public Overridable Property EffectiveDtDate() As Date
            Get
                Return _EffectiveDtDate
            End Get
            Set(ByVal Value As Date)
                _EffectiveDtDate = Value
            End Set
        End Property
#End Region

#Region " EndDt "
        ''' <summary>
        ''' End Date for the record.
        ''' </summary>
        ''' <remarks></remarks>
        Private _EndDt As DateTimeOffset
        Public Overridable Property EndDt() As DateTimeOffset
            Get
                Return _EndDt
            End Get
            Set(ByVal Value As DateTimeOffset)
                _EndDt = Value
            End Set
        End Property
#End Region

#Region " EndDtAsSaved "
        ''' <summary>
        ''' End Date for the record when it was last saved to the database.
        ''' </summary>
        ''' <remarks></remarks>
        Private _EndDtAsSaved As DateTimeOffset
        Public Overridable Property EndDtAsSaved() As DateTimeOffset
            Get
                Return _EndDtAsSaved
            End Get
            Set(ByVal Value As DateTimeOffset)
                _EndDtAsSaved = Value
            End Set
        End Property
#End Region

#Region " EndDtDate "
        ''' <summary>
        ''' End Date for the record.
        ''' </summary>
        ''' <remarks></remarks>
        Private _EndDtDate As Date
        ''' <summary>
        ''' Date.MinValue means no end date, as with EffectiveDtDate. EndDate reads this field.
        ''' </summary>
        Public Overridable Property EndDtDate() As Date
            Get
                Return _EndDtDate
            End Get
            Set(ByVal Value As Date)
                _EndDtDate = Value
            End Set
        End Property
#End Region

#Region " MinOverridePriceAmt "
        ''' <summary>
        ''' Minimum value used to override the current price.
        ''' </summary>
        ''' <remarks></remarks>
        Private _MinOverridePriceAmt As Nullable(Of Decimal)
        Public Overridable Property MinOverridePriceAmt() As Nullable(Of Decimal)
            Get
                Return _MinOverridePriceAmt
            End Get
            Set(ByVal Value As Nullable(Of Decimal))
                _MinOverridePriceAmt = Value
            End Set
        End Property
#End Region

#Region " AllowWithInfantIn "
        ''' <summary>
        ''' Inidicates if price is to be used with infants
        ''' </summary>
        ''' <remarks></remarks>
        Private _AllowWithInfantIn As Boolean
        Public Overridable Property AllowWithInfantIn() As Boolean
            Get
                Return _AllowWithInfantIn
            End Get
            Set(ByVal Value As Boolean)
                _AllowWithInfantIn = Value
            End Set
        End Property
#End Region

#Region " Related Tables "

#Region " cContainerPeerGroupList "
        ''' <summary>
        ''' List of cContainerPeerGroups that were pulled in from the WIC_PROD_CONTAINER_PEER_GRP table
        ''' </summary>
        ''' <remarks></remarks>
        Private _cContainerPeerGroupList As New ClientList(Of cContainerPeerGroup)
        ''' <summary>
        ''' List of cContainerPeerGroups that were pulled in from the WIC_PROD_CONTAINER_PEER_GRP table.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property cContainerPeerGroupList() As ClientList(Of cContainerPeerGroup)
            Get
                ' This is the master list. cContainerPeerGroupFilteredList is a separate view
                ' whose edits come back through UpdateContainerPeerGroupsFromFiltered.
                Return _cContainerPeerGroupList
            End Get
            Set(ByVal value As ClientList(Of cContainerPeerGroup))
                _cContainerPeerGroupList = value
            End Set
        End Property
#End Region

#Region " cContainerPeerGroupDeletedList "
        ''' <summary>
        ''' Childern Items that were deleted. Need to be deleted from the database.
        ''' </summary>
        ''' <remarks></remarks>
        Private _cContainerPeerGroupDeletedList As New ClientList(Of cContainerPeerGroup)
        Public Overridable Property cContainerPeerGroupDeletedList() As ClientList(Of cContainerPeerGroup)
            Get
                ' Entries already saved stay here until deleted in the database and make
                ' CheckIfSaveNeeded return True; new entries are dropped by RemoveUnchanged.
                ' UpdateContainerPeerGroupsFromFiltered removes master entries with the same ID.
                Return _cContainerPeerGroupDeletedList
            End Get
            Set(ByVal value As ClientList(Of cContainerPeerGroup))
                _cContainerPeerGroupDeletedList = value
            End Set
        End Property
#End Region

#Region " cDetailProductList "
        ''' <summary>
        ''' List of cDetailProducts that were pulled in from the WIC_DTL_PROD table
        ''' </summary>
        ''' <remarks></remarks>
        Private _cDetailProductList As New ClientList(Of cDetailProduct)
        ''' <summary>
        ''' List of cDetailProducts that were pulled in from the WIC_DTL_PROD table.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property cDetailProductList() As ClientList(Of cDetailProduct)
            Get
                ' The master detail list. MasterDtlProductListToFilteredLists sorts it in place
                ' and fills the active and inactive lists from it, and Validate uses it for the
                ' date checks against the container.
                Return _cDetailProductList
            End Get
            Set(ByVal value As ClientList(Of cDetailProduct))
                _cDetailProductList = value
            End Set
        End Property
#End Region

#Region " cDetailProductDeletedList "
        ''' <summary>
        ''' Childern Items that were deleted. Need to be deleted from the database.
        ''' </summary>
        ''' <remarks></remarks>
        Private _cDetailProductDeletedList As New ClientList(Of cDetailProduct)
        Public Overridable Property cDetailProductDeletedList() As ClientList(Of cDetailProduct)
            Get
                ' Same handling as cContainerPeerGroupDeletedList: new entries are dropped by
                ' RemoveUnchanged, while saved ones keep a save pending.
                Return _cDetailProductDeletedList
            End Get
            Set(ByVal value As ClientList(Of cDetailProduct))
                _cDetailProductDeletedList = value
            End Set
        End Property
#End Region

#End Region

    End Class
End Namespace
