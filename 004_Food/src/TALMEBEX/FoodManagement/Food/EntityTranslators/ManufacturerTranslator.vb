' Converts a single manufacturer record between the client cManufacturer and the service
' Manufacturer. Outgoing conversion copies every contact and address field and fills the audit
' fields: a new record gets the current user id and UTC time as both insert and modify stamps, a
' changed one gets only the modify stamps, and an untouched one keeps what it had. Incoming
' conversion copies the same fields and records each raw value in the entity's OriginalValues
' under its property name. It also adds display-only fields: local-time dates, formatted date
' strings, and the modifying user's name from a user map loaded from the login service on first
' need.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators

    Public Class ManufacturerTranslator
        Inherits EntityMapperTranslator(Of cManufacturer, Services.FoodManagement.BusinessObjects.Manufacturer)

        ''' <summary>
        ''' User id stamped on new and changed records. The default Guid means the login service is
        ''' asked instead.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Map from user id to display name, used for ModifiedUserName. The caller may supply it,
        ''' or GetUserName fills it lazily.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)
#Region "-- Public & Friend & Protected properties --"

#End Region
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Supplying both values lets one instance translate many records with a single user id and
        ''' name map, instead of calling the login service repeatedly.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me._stfpId = stfpId
            Me._users = users
        End Sub
        ''' <summary>
        ''' Only the id is exposed here. The user map can be set only through the constructor or by
        ''' the lazy load in GetUserName.
        ''' </summary>
        Public Overridable Property StfpID() As Guid
            Get
                Return Me._stfpId
            End Get
            Set(ByVal value As Guid)
                Me._stfpId = value
            End Set
        End Property

        ''' <summary>
        ''' While no id is set, a fresh LoginService is created on each call. A new record therefore
        ''' triggers two lookups, one for the insert stamp and one for the modify stamp.
        ''' </summary>
        Private Function GetStfpID() As Guid
            Dim currentStfpId As Guid = Guid.Empty
            If Me._stfpId.Equals(New Guid) OrElse Me._stfpId.Equals(Guid.Empty) Then
                Dim loginSvc As ILoginService = New LoginService()
                currentStfpId = loginSvc.GetStfpID()
            Else
                currentStfpId = Me._stfpId
            End If
            Return currentStfpId
        End Function

        ''' <summary>
        ''' Loads the name map once, when it is Nothing. If the login service also returns Nothing,
        ''' the map stays Nothing, the load is retried on the next call, and the result is
        ''' String.Empty. An id the map does not contain also yields String.Empty.
        ''' </summary>
        Private Function GetUserName(ByVal id As Guid) As String
            Dim userName As String = String.Empty
            If Me._users Is Nothing Then
                Dim lgnSvc As ILoginService = New LoginService
                Me._users = lgnSvc.GetUserNames
            End If
            If Not Me._users Is Nothing Then
                If Me._users.ContainsKey(id) Then
                    userName = Me._users(id)
                End If
            End If
            Return userName
        End Function

        ''' <summary>
        ''' Copies the change flags and all plain fields as they are. Only the four audit fields
        ''' depend on the flags.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cManufacturer) As Services.FoodManagement.BusinessObjects.Manufacturer
            Dim manufacturerTarget As New Services.FoodManagement.BusinessObjects.Manufacturer
            manufacturerTarget.isNew = value.isNew
            manufacturerTarget.isChanged = value.isChanged
            manufacturerTarget.ID = value.ID
            manufacturerTarget.ContactTitle = value.ContactTitle
            manufacturerTarget.Name = value.Name
            manufacturerTarget.BusinessAreaCode = value.BusinessAreaCode
            manufacturerTarget.BusinessPhoneNr = value.BusinessPhoneNr
            manufacturerTarget.BusinessPhoneExt = value.BusinessPhoneExt
            manufacturerTarget.FaxAreaCode = value.FaxAreaCode
            manufacturerTarget.FaxPhoneNr = value.FaxPhoneNr
            manufacturerTarget.EmailAddress = value.EmailAddress
            manufacturerTarget.ContactNm = value.ContactNm
            manufacturerTarget.AttentionNm = value.AttentionNm
            manufacturerTarget.StreetAddrLine1 = value.StreetAddrLine1
            manufacturerTarget.StreetAddrLine2 = value.StreetAddrLine2
            manufacturerTarget.Suite = value.Suite
            manufacturerTarget.POBox = value.POBox
            manufacturerTarget.City = value.City
            manufacturerTarget.State = value.State
            manufacturerTarget.ZipCode = value.ZipCode
            manufacturerTarget.ZipPlus4 = value.ZipPlus4
            manufacturerTarget.CountyNm = value.CountyNm
            manufacturerTarget.Comment = value.Comment
            ' Insert stamps are set only for new records. Existing ones keep their original
            ' inserter and insert time, so an update does not overwrite them.
            If value.isNew Then
                manufacturerTarget.InsertStfpID = GetStfpID()
            Else
                manufacturerTarget.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                ' Each stamp reads Date.UtcNow separately, so the InsertDt and ModifyDt of a new
                ' record can differ by a few ticks.
                manufacturerTarget.InsertDt = Date.UtcNow
            Else
                manufacturerTarget.InsertDt = value.InsertDt
            End If
            ' A new record counts as modified too: with isNew True and isChanged False, the modify
            ' user and time are still stamped, so a new record carries both insert and modify
            ' values.
            If value.isChanged Or value.isNew Then
                manufacturerTarget.ModifyStfpID = GetStfpID()
            Else
                manufacturerTarget.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                manufacturerTarget.ModifyDt = Date.UtcNow
            Else
                manufacturerTarget.ModifyDt = value.ModifyDt
            End If
            manufacturerTarget.Status = value.Status
            Return manufacturerTarget
        End Function

        ''' <summary>
        ''' Builds a client entity from a service record. Each property assignment is paired with an
        ''' OriginalValues entry keyed by the property name, so the two start out holding the same
        ''' values.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Services.FoodManagement.BusinessObjects.Manufacturer) As cManufacturer
            Dim manufacturerTarget As New cManufacturer
            ' Cleared first so the snapshot holds only the entries added below.
            manufacturerTarget.OriginalValues.Clear()

            manufacturerTarget.ID = value.ID
            manufacturerTarget.OriginalValues.Add("ID", value.ID)
            manufacturerTarget.ContactTitle = value.ContactTitle
            manufacturerTarget.OriginalValues.Add("ContactTitle", value.ContactTitle)
            manufacturerTarget.Name = value.Name
            manufacturerTarget.OriginalValues.Add("Name", value.Name)
            manufacturerTarget.BusinessAreaCode = value.BusinessAreaCode
            manufacturerTarget.OriginalValues.Add("BusinessAreaCode", value.BusinessAreaCode)
            manufacturerTarget.BusinessPhoneNr = value.BusinessPhoneNr
            manufacturerTarget.OriginalValues.Add("BusinessPhoneNr", value.BusinessPhoneNr)
            manufacturerTarget.BusinessPhoneExt = value.BusinessPhoneExt
            manufacturerTarget.OriginalValues.Add("BusinessPhoneExt", value.BusinessPhoneExt)
            manufacturerTarget.FaxAreaCode = value.FaxAreaCode
            manufacturerTarget.OriginalValues.Add("FaxAreaCode", value.FaxAreaCode)
            manufacturerTarget.FaxPhoneNr = value.FaxPhoneNr
            manufacturerTarget.OriginalValues.Add("FaxPhoneNr", value.FaxPhoneNr)
            manufacturerTarget.EmailAddress = value.EmailAddress
            manufacturerTarget.OriginalValues.Add("EmailAddress", value.EmailAddress)
            manufacturerTarget.ContactNm = value.ContactNm
            manufacturerTarget.OriginalValues.Add("ContactNm", value.ContactNm)
            manufacturerTarget.AttentionNm = value.AttentionNm
            manufacturerTarget.OriginalValues.Add("AttentionNm", value.AttentionNm)
            manufacturerTarget.StreetAddrLine1 = value.StreetAddrLine1
            manufacturerTarget.OriginalValues.Add("StreetAddrLine1", value.StreetAddrLine1)
            manufacturerTarget.StreetAddrLine2 = value.StreetAddrLine2
            manufacturerTarget.OriginalValues.Add("StreetAddrLine2", value.StreetAddrLine2)
            manufacturerTarget.Suite = value.Suite
            manufacturerTarget.OriginalValues.Add("Suite", value.Suite)
            manufacturerTarget.POBox = value.POBox
            manufacturerTarget.OriginalValues.Add("POBox", value.POBox)
            manufacturerTarget.City = value.City
            manufacturerTarget.OriginalValues.Add("City", value.City)
            manufacturerTarget.State = value.State
            manufacturerTarget.OriginalValues.Add("State", value.State)
            manufacturerTarget.ZipCode = value.ZipCode
            manufacturerTarget.OriginalValues.Add("ZipCode", value.ZipCode)
            manufacturerTarget.ZipPlus4 = value.ZipPlus4
            manufacturerTarget.OriginalValues.Add("ZipPlus4", value.ZipPlus4)
            manufacturerTarget.CountyNm = value.CountyNm
            manufacturerTarget.OriginalValues.Add("CountyNm", value.CountyNm)
            manufacturerTarget.Comment = value.Comment
            manufacturerTarget.OriginalValues.Add("Comment", value.Comment)
            manufacturerTarget.InsertStfpID = value.InsertStfpID
            manufacturerTarget.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            manufacturerTarget.InsertDt = value.InsertDt
            manufacturerTarget.OriginalValues.Add("InsertDt", value.InsertDt)
            ' Derived display fields such as this one are not recorded in OriginalValues.
            manufacturerTarget.LocalInsertDt = value.InsertDt.ToLocalTime
            manufacturerTarget.ModifyStfpID = value.ModifyStfpID
            manufacturerTarget.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' Resolves the modifying user's name through GetUserName. On the first record this
            ' instance translates, that may load the whole name map from the login service.
            manufacturerTarget.ModifiedUserName = GetUserName(value.ModifyStfpID)
            manufacturerTarget.ModifyDt = value.ModifyDt
            manufacturerTarget.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate formats the stored value as it arrives, while LocalModifiedDate formats
            ' it after ToLocalTime. For a time shortly after midnight UTC, viewed in a zone behind
            ' UTC, the two strings show different days.
            manufacturerTarget.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            manufacturerTarget.LocalModifiedDt = value.ModifyDt.ToLocalTime
            manufacturerTarget.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
            manufacturerTarget.Status = value.Status
            manufacturerTarget.OriginalValues.Add("Status", value.Status)

            Return manufacturerTarget
        End Function

#Region "-- Private methods --"

#End Region

    End Class

End Namespace
