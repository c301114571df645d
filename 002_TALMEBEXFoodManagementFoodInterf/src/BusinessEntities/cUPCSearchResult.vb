Imports TALMEBEX.Infrastructure.Interface.BusinessEntities


Namespace BusinessEntities
''' <summary>
''' Search result row for display. Values are stored as given, with no padding or formatting.
''' </summary>
<Serializable()> _
Public Class cUPCSearchResult : Inherits cWICBusinessObject
    ''' <summary>
    ''' Only calls the base constructor, so every field starts at its type default: strings and both
    ''' end dates are Nothing, the Guid IDs are Guid.Empty, and EffectiveDtDate is Date.MinValue.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' UPC and UPCE are kept in separate fields and neither is computed from the other, so a caller
    ''' that changes one must set the other itself.
    ''' </summary>
    Private _UPC As String
    Private _UPCE As String
    Private _Category As String
    Private _Subcategory As String
    Private _Description As String
    ''' <summary>
    ''' Not nullable, so an unset effective date reads as DateTimeOffset.MinValue, while EndDt reads
    ''' as Nothing.
    ''' </summary>
    Private _EffectiveDt As DateTimeOffset
    ''' <summary>
    ''' Nullable, so HasValue is False until a value is assigned, and assigning Nothing clears it
    ''' again.
    ''' </summary>
    Private _EndDt As DateTimeOffset?
    ''' <summary>
    ''' Set separately from EffectiveDt and not derived from it, so the two can disagree.
    ''' </summary>
    Private _EffectiveDtDate As Date
    ''' <summary>
    ''' Like EffectiveDtDate, this is set apart from its DateTimeOffset counterpart EndDt, so one
    ''' may hold a value while the other is Nothing.
    ''' </summary>
    Private _EndDtDate As Date?
    Private _UnitofMeasureCd As String
    ''' <summary>
    ''' An unset ID reads as Guid.Empty, so callers cannot tell a missing ID from one set to the
    ''' empty Guid.
    ''' </summary>
    Private _CtgID As System.Guid
    Private _SubctgID As System.Guid
    Private _ContainerID As System.Guid
    Private _DetailID As System.Guid


    ''' <summary>
    ''' Each property passes straight through to its backing field with no checks, so Nothing and
    ''' empty strings are stored and returned unchanged unless a derived class overrides the
    ''' accessor.
    ''' </summary>
    Public Overridable Property UPC() As String
        Get
            Return Me._UPC
        End Get
        Set(ByVal Value As String)
            Me._UPC = Value
        End Set
    End Property
    Public Overridable Property UPCE() As String
        Get
            Return Me._UPCE
        End Get
        Set(ByVal Value As String)
            Me._UPCE = Value
        End Set
    End Property
    ''' <summary>
    ''' The Category and Subcategory text are set apart from CtgID and SubctgID, and nothing here
    ''' checks that a name matches its ID.
    ''' </summary>
    Public Overridable Property Category() As String
        Get
            Return Me._Category
        End Get
        Set(ByVal Value As String)
            Me._Category = Value
        End Set
    End Property
    Public Overridable Property Subcategory() As String
        Get
            Return Me._Subcategory
        End Get
        Set(ByVal Value As String)
            Me._Subcategory = Value
        End Set
    End Property
    Public Overridable Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal Value As String)
            Me._Description = Value
        End Set
    End Property
    Public Overridable Property EffectiveDt() As DateTimeOffset
        Get
            Return Me._EffectiveDt
        End Get
        Set(ByVal Value As DateTimeOffset)
            Me._EffectiveDt = Value
        End Set
    End Property
    Public Overridable Property EndDt() As DateTimeOffset?
        Get
            Return Me._EndDt
        End Get
        Set(ByVal Value As DateTimeOffset?)
            Me._EndDt = Value
        End Set
    End Property
    ''' <summary>
    ''' Has no Nothing state, so an unset value comes back as Date.MinValue rather than Nothing.
    ''' </summary>
    Public Overridable Property EffectiveDtDate() As Date
        Get
            Return Me._EffectiveDtDate
        End Get
        Set(ByVal Value As Date)
            Me._EffectiveDtDate = Value
        End Set
    End Property
    Public Overridable Property EndDtDate() As Date?
        Get
            Return Me._EndDtDate
        End Get
        Set(ByVal Value As Date?)
            Me._EndDtDate = Value
        End Set
    End Property
    Public Overridable Property UnitofMeasureCd() As String
        Get
            Return Me._UnitofMeasureCd
        End Get
        Set(ByVal Value As String)
            Me._UnitofMeasureCd = Value
        End Set
    End Property
    ''' <summary>
    ''' No check links SubctgID to CtgID, so a subcategory ID from another category is stored as
    ''' given.
    ''' </summary>
    Public Overridable Property CtgID() As System.Guid
        Get
            Return Me._CtgID
        End Get
        Set(ByVal Value As System.Guid)
            Me._CtgID = Value
        End Set
    End Property
    Public Overridable Property SubctgID() As System.Guid
        Get
            Return Me._SubctgID
        End Get
        Set(ByVal Value As System.Guid)
            Me._SubctgID = Value
        End Set
    End Property
    Public Overridable Property ContainerID() As System.Guid
        Get
            Return Me._ContainerID
        End Get
        Set(ByVal Value As System.Guid)
            Me._ContainerID = Value
        End Set
    End Property
    ''' <summary>
    ''' Guid is a value type, so the getter hands back a copy and changing that copy leaves the
    ''' field unchanged.
    ''' </summary>
    Public Overridable Property DetailID() As System.Guid
        Get
            Return Me._DetailID
        End Get
        Set(ByVal Value As System.Guid)
            Me._DetailID = Value
        End Set
    End Property

End Class
End Namespace
