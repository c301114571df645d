' Converts file-trace records between the client form cFileTrace and the service form FileTrace by
' overriding the two mapping hooks of EntityMapperTranslator. ServiceToBusiness turns each stored
' timestamp into local time for display. It keeps the untouched stored value in a matching AsSaved
' field and fills OriginalValues with the loaded state. BusinessToService reverses this: it sends
' the AsSaved value back whenever the local value was not edited, and it stamps insert and modify
' audit fields on new or changed records. Both directions share the staff id and user-name map
' held in the fields, which are fetched from LoginService when the caller does not supply them.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.FoodManagement.Food.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.Services
Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
    Public Class FileTraceTranslator
        Inherits EntityMapperTranslator(Of cFileTrace, FileTrace)

#Region "Constructors"

        ''' <summary>
        ''' Leaves the staff id empty and the user map Nothing, so both are looked up through
        ''' LoginService the first time they are needed.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Takes a preset staff id and id-to-name map so that translating many records avoids a
        ''' LoginService lookup for each one; passing Guid.Empty or Nothing keeps the on-demand
        ''' lookup.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            MyBase.New()
            _stfpId = stfpId
            _users = users
        End Sub

#End Region
#Region "Members"

        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)

#End Region
#Region "Properties"

        ''' <summary>
        ''' A non-empty value set here is the id GetStfpID stamps into the audit fields instead of
        ''' asking LoginService.
        ''' </summary>
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

#End Region
#Region "Methods"

        ''' <summary>
        ''' Returns the preset staff id, or asks a new LoginService when none is set; the answer is
        ''' not stored, so each call with an empty id repeats the lookup.
        ''' </summary>
        Private Function GetStfpID() As Guid
            Dim result As Guid = Guid.Empty

            ' For a Guid, Nothing is Guid.Empty, so both tests match the same unset id.
            If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
                Dim loginController As ILoginService = New LoginService()
                result = loginController.GetStfpID()
            Else
                result = _stfpId
            End If

            Return result
        End Function

        ''' <summary>
        ''' Resolves a staff id to a display name, loading the whole name map once and reusing it on
        ''' later calls; an id missing from the map gives an empty string.
        ''' </summary>
        Private Function GetUserName(ByVal id As Guid) As String
            Dim result As String = String.Empty

            ' If GetUserNames returns Nothing, the map stays unset and the load is tried again on
            ' the next call.
            If _users Is Nothing Then
                Dim controller As ILoginService = New LoginService
                _users = controller.GetUserNames
            End If

            If Not _users Is Nothing AndAlso _users.ContainsKey(id) Then
                result = _users(id)
            End If

            Return result
        End Function

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFileTrace) As FileTrace
            Dim target As New FileTrace()
            target.isNew = value.isNew
            target.isChanged = value.isChanged
            target.ID = value.ID
            target.BatchCd = value.BatchCd
            target.FileNm = value.FileNm

            ' A field the user did not edit goes back exactly as saved, so the stored instant is
            ' not shifted by a round trip through local time. Example: a saved 14:00 UTC is shown
            ' in UTC-5 as 09:00. While the field still reads 09:00, the saved 14:00 is sent; an
            ' edit to 10:00 is sent as 10:00 unchanged.
            If value.SentDtTimeAsSaved.ToLocalTime.Equals(value.SentDtTime) Then
                target.SentDtTime = value.SentDtTimeAsSaved
            Else
                target.SentDtTime = value.SentDtTime
            End If

            If value.CalcLateDtTimeAsSaved.ToLocalTime.Equals(value.CalcLateDtTime) Then
                target.CalcLateDtTime = value.CalcLateDtTimeAsSaved
            Else
                target.CalcLateDtTime = value.CalcLateDtTime
            End If

            ' Same rule for a nullable time: the saved value is kept when both are set and the
            ' local one matches, or when both are Nothing. In any other case, including a time
            ' cleared to Nothing or newly set, the edited value is sent.
            If (((Not value.ProcessDtTime Is Nothing AndAlso Not value.ProcessDtTimeAsSaved Is Nothing) AndAlso _
                (value.ProcessDtTimeAsSaved.Value.ToLocalTime.Equals(value.ProcessDtTime.Value))) OrElse _
                ((value.ProcessDtTime Is Nothing AndAlso value.ProcessDtTimeAsSaved Is Nothing))) Then

                target.ProcessDtTime = value.ProcessDtTimeAsSaved
            Else
                target.ProcessDtTime = value.ProcessDtTime
            End If
            target.ProcessRtnCd = value.ProcessRtnCd
            target.ProcessRtnDesc = value.ProcessRtnDesc

            If (((Not value.ProcessRtnAlertDtTime Is Nothing AndAlso Not value.ProcessRtnAlertDtTimeAsSaved Is Nothing) AndAlso _
                (value.ProcessRtnAlertDtTimeAsSaved.Value.ToLocalTime.Equals(value.ProcessRtnAlertDtTime.Value))) OrElse _
                ((value.ProcessRtnAlertDtTime Is Nothing AndAlso value.ProcessRtnAlertDtTimeAsSaved Is Nothing))) Then

                target.ProcessRtnAlertDtTime = value.ProcessRtnAlertDtTimeAsSaved
            Else
                target.ProcessRtnAlertDtTime = value.ProcessRtnAlertDtTime
            End If

            If (((Not value.LateAlertDtTime Is Nothing AndAlso Not value.LateAlertDtTimeAsSaved Is Nothing) AndAlso _
                (value.LateAlertDtTimeAsSaved.Value.ToLocalTime.Equals(value.LateAlertDtTime.Value))) OrElse _
                ((value.LateAlertDtTime Is Nothing AndAlso value.LateAlertDtTimeAsSaved Is Nothing))) Then

                target.LateAlertDtTime = value.LateAlertDtTimeAsSaved
            Else
                target.LateAlertDtTime = value.LateAlertDtTime
            End If


            ' A new record takes the current staff id and UTC time as its insert stamp; an
            ' existing one keeps what it was loaded with.
            If value.isNew Then
                target.InsertStfpID = GetStfpID()
            Else
                target.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                target.InsertDt = DateTime.UtcNow
            Else
                target.InsertDt = value.InsertDt
            End If

            ' Every new or changed record gets a fresh modify stamp; with no preset id, a new
            ' record reaches LoginService twice, once here and once for the insert stamp.
            If value.isChanged Or value.isNew Then
                target.ModifyStfpID = GetStfpID()
            Else
                target.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged Or value.isNew Then
                target.ModifyDt = DateTime.UtcNow
            Else
                target.ModifyDt = value.ModifyDt
            End If
            Return target
        End Function

        ''' <summary>
        ''' Builds a client record from a service record, clearing OriginalValues first so it holds
        ''' only the values loaded here.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As FileTrace) As cFileTrace
            Dim Target As New cFileTrace()

            Target.OriginalValues.Clear()

            Target.ID = value.ID
            Target.OriginalValues.Add("ID", value.ID)

            Target.BatchCd = value.BatchCd
            Target.OriginalValues.Add("BatchCd", value.BatchCd)

            Target.FileNm = value.FileNm
            Target.OriginalValues.Add("FileNm", value.FileNm)

            ' The displayed value is local time, while AsSaved keeps the stored value for
            ' BusinessToService. The Date part comes from the stored value rather than the local
            ' one. OriginalValues records the local value, the same form the user edits.
            Target.SentDtTime = value.SentDtTime.ToLocalTime
            Target.SentDtTimeAsSaved = value.SentDtTime
            Target.SentDtTimeDate = value.SentDtTime.Date
            Target.OriginalValues.Add("SentDtTime", Target.SentDtTime)

            Target.CalcLateDtTime = value.CalcLateDtTime.ToLocalTime
            Target.CalcLateDtTimeAsSaved = value.CalcLateDtTime
            Target.CalcLateDtTimeDate = value.CalcLateDtTime.Date
            Target.OriginalValues.Add("CalcLateDtTime", Target.CalcLateDtTime)

            ' A missing time leaves the local, saved and date fields all Nothing, and
            ' OriginalValues then records Nothing for it.
            If value.ProcessDtTime Is Nothing Then
                Target.ProcessDtTime = value.ProcessDtTime
                Target.ProcessDtTimeAsSaved = value.ProcessDtTime
                Target.ProcessDtTimeDate = Nothing
            Else
                Target.ProcessDtTime = value.ProcessDtTime.Value.ToLocalTime
                Target.ProcessDtTimeAsSaved = value.ProcessDtTime
                Target.ProcessDtTimeDate = value.ProcessDtTime.Value.Date
            End If
            Target.OriginalValues.Add("ProcessDtTime", Target.ProcessDtTime)

            Target.ProcessRtnCd = value.ProcessRtnCd
            Target.OriginalValues.Add("ProcessRtnCd", value.ProcessRtnCd)
            Target.ProcessRtnDesc = value.ProcessRtnDesc
            Target.OriginalValues.Add("ProcessRtnDesc", value.ProcessRtnDesc)

            If value.ProcessRtnAlertDtTime Is Nothing Then
                Target.ProcessRtnAlertDtTime = value.ProcessRtnAlertDtTime
                Target.ProcessRtnAlertDtTimeAsSaved = value.ProcessRtnAlertDtTime
                Target.ProcessRtnAlertDtTimeDate = Nothing
            Else
                Target.ProcessRtnAlertDtTime = value.ProcessRtnAlertDtTime.Value.ToLocalTime
                Target.ProcessRtnAlertDtTimeAsSaved = value.ProcessRtnAlertDtTime
                Target.ProcessRtnAlertDtTimeDate = value.ProcessRtnAlertDtTime.Value.Date
            End If
            Target.OriginalValues.Add("ProcessRtnAlertDtTime", Target.ProcessRtnAlertDtTime)

            If value.LateAlertDtTime Is Nothing Then
                Target.LateAlertDtTime = value.LateAlertDtTime
                Target.LateAlertDtTimeAsSaved = value.LateAlertDtTime
                Target.LateAlertDtTimeDate = Nothing
            Else
                Target.LateAlertDtTime = value.LateAlertDtTime.Value.ToLocalTime
                Target.LateAlertDtTimeAsSaved = value.LateAlertDtTime
                Target.LateAlertDtTimeDate = value.LateAlertDtTime.Value.Date
            End If
            Target.OriginalValues.Add("LateAlertDtTime", Target.LateAlertDtTime)

            Target.InsertStfpID = value.InsertStfpID
            Target.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            Target.InsertDt = value.InsertDt


            ' InsertDt stays as stored, with a local copy kept alongside for display.
            Target.OriginalValues.Add("InsertDt", value.InsertDt)
            Target.LocalInsertDt = value.InsertDt.ToLocalTime
            Target.ModifyStfpID = value.ModifyStfpID
            Target.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' Looking up the modifying user's name may load the shared name map while the first
            ' record is translated.
            Target.ModifiedUserName = GetUserName(value.ModifyStfpID)
            Target.ModifyDt = value.ModifyDt
            Target.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate is formatted from the stored ModifyDt and LocalModifiedDate from its
            ' local conversion, so near midnight the two strings can show different days.
            Target.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            Target.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            Target.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
            Return Target

        End Function

#End Region

    End Class
End Namespace
