' Extends the generated project time-slip business object with rules for picking a project, staff
' user, role, service and activity, for entering hours as whole hours plus a quarter-hour code,
' and for locking fields once a slip is billed. Choosing a member leads to a default project
' through SetMemberInfo and SetProjectInfo. SetProjectInfo then checks the current service,
' activity, staff user and subsidiary against that project and clears whichever do not fit. Role
' choices come from a per-instance cached list that FillRolesList fills only when the cache is
' Nothing, so callers reset it before refilling. Saving goes through GetCommands, which can append
' a second update that rewrites the staff user of a newly inserted slip.
Imports TIMSS.Common
Imports TIMSS.API.Core
Imports TIMSS.API.Interfaces
Imports TIMSS.API.User.PersonaSecurityInfo
Imports TIMSS.API.User.UserDefinedInfo

Namespace UserDefinedInfo
  <Serializable()> _
  Public Class UserDefinedTacProjectTimeSlip
    Inherits User.UserDefinedInfo.UserDefinedTacProjectTimeSlip
    Implements IUserDefinedTacProjectTimeSlip

#Region "Variables / Objects"
    ''' <summary>
    ''' Loaded on first read of StaffList and kept for the life of this instance; the StaffUserId
    ''' setter and StaffUserName both index into it by user id.
    ''' </summary>
    Private _staffList As ICodeList
    Private _reportMinuteList As ICodeList
    Private _billMinuteList As ICodeList
    ''' <summary>
    ''' The hour and minute fields below hold the split form of ReportedHours and BillableHours;
    ''' each setter recombines them into the decimal property, and each getter re-derives them from
    ''' it.
    ''' </summary>
    Private _reportHours As Integer = 0
    ''' <summary>
    ''' Only "25", "50" and "75" add anything when recombined; any other text counts as zero
    ''' minutes.
    ''' </summary>
    Private _reportMinutes As String = "00"
    Private _billHours As Integer = 0
    Private _billMinutes As String = "00"
    Private _staffUserName As String = String.Empty
    Private _timeslipRoleList As ICodeList
    ''' <summary>
    ''' Holds only the result of the last permission check; HasPermissionOnPrivilegedInfo overwrites
    ''' it on every read and never reads it back.
    ''' </summary>
    Private _boolPrivilegedInfoAccessPointPermission As Boolean = False
    ''' <summary>
    ''' Captured in GetCommands before the base class builds its requests; CopyTimeSlip prefers it
    ''' to the current StaffUserId when it is not blank.
    ''' </summary>
    Private _savedStaffUserId As String = Nothing
    ''' <summary>
    ''' Set as a side effect of GetSecurityGroupMemberList, so it holds whichever membership
    ''' collection was loaded last.
    ''' </summary>
    Dim oPersonaSecurityGroupMembers As PersonaSecurityGroupMembers = Nothing
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Deserialization constructor; the base class restores all state from the serialization info.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
                   ByVal context As Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByRef Container As IBusinessObjectCollection)
      MyBase.New(Container)
    End Sub
    Public Sub New(ByRef Container As IBusinessObjectCollection, ByRef Row As DataRow)
      MyBase.New(Container, Row)
    End Sub
    Public Sub New(ByRef Schema As ISchema)
      MyBase.New(Schema)
    End Sub

#End Region

#Region "Properties"
    <ComponentModel.Bindable(True)>
    Public Overrides Property ServiceCode() As String
      Get
        ' Reading the property can set ActivityCode as required, but only when both codes are
        ' already filled; it never clears the flag, which only the setter does.
        If Not String.IsNullOrEmpty(MyBase.ServiceCode) AndAlso Not String.IsNullOrEmpty(MyBase.ActivityCode) Then
          Me.Required("ActivityCode") = True
        End If
        Return MyBase.ServiceCode
      End Get
      Set(ByVal Value As String)
        ' Any real change of service code wipes the activity, because an activity is only valid
        ' under the service it belongs to.
        If Not Utilities.StringsEqual(MyBase.ServiceCode, Trim(Value), True) Then
          ActivityCode = String.Empty
        End If

        ' A code that is not among the services of the current ProjectInfo is stored as empty
        ' rather than rejected, so setting a service before a project is chosen always leaves it
        ' blank.
        If (Not String.IsNullOrEmpty(Value) AndAlso IsValidServiceCode(Value)) Then
          MyBase.ServiceCode = Value.Trim()
        Else
          MyBase.ServiceCode = String.Empty
        End If
        ' Activity is required only when the chosen service has at least one activity code, as
        ' counted by OBNORACommon.GetActivityCodeCount.
        If Not (String.IsNullOrEmpty(MyBase.ServiceCode)) AndAlso OBNORACommon.GetActivityCodeCount(MyBase.ServiceCode) > 0 Then
          Me.Required("ActivityCode") = True
        Else
          Me.Required("ActivityCode") = False
        End If
      End Set
    End Property
    <ComponentModel.Bindable(True)>
    Public Overrides Property ActivityCode() As String
      Get
        Return MyBase.ActivityCode
      End Get
      Set(Value As String)
        ' The activity is checked against the current ServiceCode within the current project. For
        ' example, with service S holding activities A and B, "B" is kept and "C" is stored as
        ' empty.
        If (Not String.IsNullOrEmpty(Value) AndAlso IsValidActivityCode(ServiceCode, Value)) Then
          MyBase.ActivityCode = Value.Trim()
        Else
          MyBase.ActivityCode = String.Empty
          ' Change notification is raised explicitly only on the clearing path.
          MyBase.NotifyPropertyChanged("ActivityCode")
        End If
      End Set
    End Property
    <ComponentModel.Bindable(True)>
    Public Overrides Property Status As ICode
      Get
        Return MyBase.Status
      End Get
      Set(value As ICode)
        MyBase.Status = value
        ' Moving to APPROVED stamps the server date (time part dropped) and the logged-in user id;
        ' any other status leaves the approval fields untouched.
        If Utilities.StringsEqual(Me.StatusString, "APPROVED") Then
          ApprovedDate = Global.TIMSS.Global.ServerDateTime.Date
          ApprovedBy = Global.TIMSS.Global.App.Context.UserId
        End If
      End Set
    End Property
    <ComponentModel.Bindable(True)>
    Public Overrides Property RevisionFlag As Boolean
      Get
        Return MyBase.RevisionFlag
      End Get
      Set(value As Boolean)
        MyBase.RevisionFlag = value
        ' RevisionDate is restamped on every assignment, including when the flag is cleared.
        ' CheckStateChange then recomputes which fields are read-only or required.
        RevisionDate = Global.TIMSS.Global.ServerDateTime.Date
        CheckStateChange()
      End Set
    End Property

    <ComponentModel.Bindable(True)>
    Public Overrides Property StaffUserId() As String
      Get
        Return MyBase.StaffUserId
      End Get
      Set(ByVal Value As String)
        ' The previous id is kept so that role data is only reloaded when the stored id actually
        ' changes.
        OldStaffUserId = MyBase.StaffUserId

        'If not a member, then leave it blank
        If String.IsNullOrEmpty(StaffList(Value).Code) Then
          MyBase.StaffUserId = String.Empty
        Else
          MyBase.StaffUserId = Value
        End If
        If Not OldStaffUserId = MyBase.StaffUserId Then
          ' The role cache must be cleared first, because FillRolesList does nothing while a
          ' cached list exists. The first role found becomes the default, or none when the user
          ' has no role on this project.
          _timeslipRoleList = Nothing
          FillRolesList(ProjectId, MyBase.StaffUserId)
          If Not TimeSlipRoleList Is Nothing AndAlso TimeSlipRoleList.Count > 0 Then
            RoleCode = TimeSlipRoleList(0).Code
          Else
            RoleCode = Nothing
          End If
        End If
      End Set
    End Property

    <ComponentModel.Bindable(True)>
    Public Overrides Property Contact As String
      Get
        ' Reading Contact also refreshes the required flags for Contact and Description and the
        ' read-only flag of PrivilegedInfo, so bound views pick up project and permission changes
        ' on their next read.
        Required("Contact") = IsTimeSlipDescriptionRequired
        Required("Description") = IsTimeSlipDescriptionRequired
        [ReadOnly]("PrivilegedInfo") = Not HasPermissionOnPrivilegedInfo
        Return MyBase.Contact
      End Get
      Set(value As String)
        MyBase.Contact = value.Trim
      End Set
    End Property
    <ComponentModel.Bindable(True)>
    Public Overrides Property Description As String
      Get
        Return MyBase.Description
      End Get
      Set(value As String)
        MyBase.Description = value.Trim
      End Set
    End Property
    <ComponentModel.Bindable(True)>
    Public Overrides Property RoleCode As String
      Get
        Return MyBase.RoleCode
      End Get
      Set(Value As String)
        ' Only codes in the role list for the current project and staff user are accepted;
        ' anything else, including a blank value, clears the role.
        If Not String.IsNullOrEmpty(Value) AndAlso Not TimeSlipRoleList Is Nothing AndAlso
           Not String.IsNullOrEmpty(TimeSlipRoleList(Value.Trim()).Code) Then
          MyBase.RoleCode = Value.Trim()
        Else
          MyBase.RoleCode = Nothing
        End If
      End Set
    End Property
    Public Overrides Property TimeSlipDate() As Date
      Get
        Return MyBase.TimeSlipDate
      End Get
      Set(value As Date)
        MyBase.TimeSlipDate = value
      End Set
    End Property
    Public Overrides Property PrivilegedInfo As String
      Get
        ' Users without the USR_VIEW_PRIVILEGE_INFO access point get a fixed message instead of
        ' the stored text; code that must move the real value reads MyBase.PrivilegedInfo.
        If HasPermissionOnPrivilegedInfo Then
          Return MyBase.PrivilegedInfo
        Else
          Return "You do not have permission to view/edit this information."
        End If
      End Get
      Set(value As String)
        MyBase.PrivilegedInfo = value
      End Set
    End Property
    Public Shadows ReadOnly Property MemberInfo() As TIMSS.API.CustomerInfo.ICustomer Implements IUserDefinedTacProjectTimeSlip.MemberInfo
      Get
        Return CType(Getter("MemberInfo"), TIMSS.API.CustomerInfo.ICustomer)
      End Get
    End Property
    Public Shadows ReadOnly Property SubsidiaryInfo() As TIMSS.API.CustomerInfo.ICustomer Implements IUserDefinedTacProjectTimeSlip.SubsidiaryInfo
      Get
        Return Getter("SubsidiaryInfo")
      End Get
    End Property
    Public ReadOnly Property SubsidiaryName() As String Implements IUserDefinedTacProjectTimeSlip.SubsidiaryName
      Get
        ' Empty when no subsidiary record resolves, so callers never need a null check.
        If Not SubsidiaryInfo Is Nothing Then
          Return SubsidiaryInfo.LabelName
        End If
        Return String.Empty
      End Get
    End Property
    Public Shadows ReadOnly Property ProjectInfo() As User.UserDefinedInfo.IUserDefinedTacProject Implements IUserDefinedTacProjectTimeSlip.ProjectInfo
      Get
        Return CType(Getter("ProjectInfo"), User.UserDefinedInfo.IUserDefinedTacProject)
      End Get
    End Property
    Public Shadows ReadOnly Property OrderInfo() As TIMSS.API.OrderInfo.IOrderDetail Implements IUserDefinedTacProjectTimeSlip.OrderInfo
      Get
        Return CType(Getter("OrderInfo"), TIMSS.API.OrderInfo.IOrderDetail)
      End Get
    End Property
    Public ReadOnly Property StaffList() As ICodeList Implements IUserDefinedTacProjectTimeSlip.StaffList
      Get
        ' Loaded lazily and only once per instance; later reads reuse the same list.
        If _staffList Is Nothing Then
          _staffList = OBNORACommon.GetPersonaSecurityUserList()
        End If
        Return _staffList
      End Get
    End Property

    Public ReadOnly Property StaffUserName() As String Implements IUserDefinedTacProjectTimeSlip.StaffUserName
      Get
        ' The name is refreshed only while StaffUserId is filled; when StaffUserId is empty, the
        ' name from the last lookup is returned unchanged.
        If Not StaffList Is Nothing AndAlso Not String.IsNullOrEmpty(StaffUserId) Then
          _staffUserName = StaffList(StaffUserId).ToCodeObject.Description
        End If

        Return _staffUserName
      End Get
    End Property
    Public ReadOnly Property ReoprtMinuteList() As ICodeList Implements IUserDefinedTacProjectTimeSlip.ReoprtMinuteList
      Get
        If _reportMinuteList Is Nothing Then
          _reportMinuteList = OBNORACommon.GetMinutesList
        End If
        Return _reportMinuteList
      End Get
    End Property
    Public ReadOnly Property BillMinuteList() As ICodeList Implements IUserDefinedTacProjectTimeSlip.BillMinuteList
      Get
        If _billMinuteList Is Nothing Then
          _billMinuteList = OBNORACommon.GetMinutesList
        End If
        Return _billMinuteList
      End Get
    End Property
    Public Property ReportHours() As Integer Implements IUserDefinedTacProjectTimeSlip.ReportHours
      Get
        ' Truncation keeps the whole hours, so 7.75 gives 7. The value is also cached in
        ' _reportHours, which ReportMinutes subtracts.
        _reportHours = Convert.ToInt32(Math.Truncate(ReportedHours))
        Return _reportHours
      End Get
      Set(value As Integer)
        _reportHours = value
        ' Recombines the new hours with the current minute code, so setting 3 while minutes are
        ' "50" stores 3.5.
        CalculateReportedHours()
      End Set
    End Property
    Public Property ReportMinutes() As String Implements IUserDefinedTacProjectTimeSlip.ReportMinutes
      Get
        ' This relies on _reportHours holding the whole-hour part, which the ReportHours getter or
        ' setter must have updated first. For 7.75 with _reportHours at 7, (7.75 - 7) * 100
        ' formats as "75".
        Dim tempMinute As String = String.Format("{0:00}", ((ReportedHours - _reportHours) * 100))
        ' Only the four quarter-hour codes update the cached value; any other fraction, such as
        ' 7.1 giving "10", leaves the previous minute code in place.
        Select Case tempMinute
          Case "00"
            _reportMinutes = "00"
          Case "25"
            _reportMinutes = "25"
          Case "50"
            _reportMinutes = "50"
          Case "75"
            _reportMinutes = "75"
        End Select
        Return _reportMinutes
      End Get
      Set(value As String)
        _reportMinutes = value
        CalculateReportedHours()
      End Set
    End Property

    Public ReadOnly Property ReportedHoursString() As String Implements IUserDefinedTacProjectTimeSlip.ReportedHoursString
      Get
        ' ReportHours is interpolated before ReportMinutes, which refreshes _reportHours before
        ' the minutes are derived; 7.75 is shown as "7.75".
        Return $"{ReportHours}.{ReportMinutes}"
      End Get
    End Property

    Public Property BillHours() As Integer Implements IUserDefinedTacProjectTimeSlip.BillHours
      Get
        ' Same split as ReportHours, applied to BillableHours; _billHours must be current before
        ' BillMinutes is read.
        _billHours = Convert.ToInt32(Math.Truncate(BillableHours))
        Return _billHours
      End Get
      Set(value As Integer)
        _billHours = value
        CalculateBillableHours()
      End Set
    End Property
    Public Property BillMinutes() As String Implements IUserDefinedTacProjectTimeSlip.BillMinutes
      Get
        ' Same derivation as ReportMinutes: 2.5 billable hours with _billHours at 2 gives "50",
        ' and an unmatched fraction keeps the previous code.
        Dim tempMinute As String = String.Format("{0:00}", ((BillableHours - _billHours) * 100))
        Select Case tempMinute
          Case "00"
            _billMinutes = "00"
          Case "25"
            _billMinutes = "25"
          Case "50"
            _billMinutes = "50"
          Case "75"
            _billMinutes = "75"
        End Select

        Return _billMinutes
      End Get
      Set(value As String)
        _billMinutes = value
        CalculateBillableHours()
      End Set
    End Property

    Public ReadOnly Property BilledOrderString() As String Implements IUserDefinedTacProjectTimeSlip.BilledOrderString
      Get
        If String.IsNullOrEmpty(BilledOrderNumber) Then
          Return String.Empty
        End If
        Return $"{ BilledOrderNumber } - { BilledLineNumber }"
      End Get
    End Property
    Public ReadOnly Property IsBilled() As String Implements IUserDefinedTacProjectTimeSlip.IsBilled
      Get
        ' A slip counts as billed as soon as it carries an order number; "Y" or an empty string
        ' are the only values returned.
        If Not String.IsNullOrEmpty(BilledOrderNumber) Then
          Return "Y"
        Else
          Return String.Empty
        End If
      End Get
    End Property

    <ComponentModel.Bindable(True)>
    Public ReadOnly Property IsTimeSlipDescriptionRequired() As Boolean
      Get
        ' False when no project is loaded, so Contact and Description are optional until a project
        ' that asks for them is chosen.
        Return Not ProjectInfo Is Nothing AndAlso ProjectInfo.RequireTimeslipDescriptionFlag
      End Get
    End Property

    Public Overridable ReadOnly Property TimeSlipRoleList() As ICodeList Implements IUserDefinedTacProjectTimeSlip.TimeSlipRoleList
      Get
        ' Every read tries to fill the cache, but a query runs only when the cache is Nothing and
        ' both a staff user and a positive project id are set. Otherwise the cached list, or
        ' Nothing, is returned.
        FillRolesList(ProjectId, StaffUserId)

        Return _timeslipRoleList
      End Get
    End Property
    Public Shadows ReadOnly Property ProjectOwnerInfo As PersonaSecurityInfo.IPersonaSecurityUser Implements IUserDefinedTacProjectTimeSlip.ProjectOwnerInfo
      Get
        Return Getter("ProjectOwnerInfo")
      End Get
    End Property
    Public Property IsTransfered As Boolean Implements IUserDefinedTacProjectTimeSlip.IsTransfered
    Public ReadOnly Property SubsidiaryMasterCustomerIdLabelName() As String Implements IUserDefinedTacProjectTimeSlip.SubsidiaryMasterCustomerIdLabelName
      Get
        If Not SubsidiaryInfo Is Nothing Then
          ' Formats as "(id) - label name", for example "(000123) - Example Co"; empty when no
          ' subsidiary resolves.
          Return $"({SubsidiaryMasterCustomerId}) - {SubsidiaryInfo.LabelName}"
        Else
          Return String.Empty
        End If
      End Get
    End Property
    Public ReadOnly Property MemberMasterCustomerIdLabelName() As String Implements IUserDefinedTacProjectTimeSlip.MemberMasterCustomerIdLabelName
      Get
        If Not MemberInfo Is Nothing Then
          Return $"({MemberMasterCustomerId}) - {MemberInfo.LabelName}"
        Else
          Return String.Empty
        End If
      End Get
    End Property

    Public ReadOnly Property ShowPrivilegedInfoLabel() As Boolean Implements IUserDefinedTacProjectTimeSlip.ShowPrivilegedInfoLabel
      Get
        ' For users without permission this is true even when nothing is stored, because
        ' PrivilegedInfo then returns the non-empty permission message.
        Return Not String.IsNullOrWhiteSpace(PrivilegedInfo)
      End Get
    End Property
    Public ReadOnly Property HasPermissionOnPrivilegedInfo As Boolean
      Get
        ' Re-evaluated on every read against the personas of the business context's organization
        ' and unit, so a permission change takes effect without reloading the slip.
        _boolPrivilegedInfoAccessPointPermission = Global.TIMSS.Global.Personas(Me.BusinessContext.OrgId, BusinessContext.OrgUnitId).HasAccesspointPermission("USR_VIEW_PRIVILEGE_INFO")
        Return _boolPrivilegedInfoAccessPointPermission
      End Get
    End Property
#End Region

#Region "Validation, Business Rules and Commands"
    Public Overrides Sub Validate()
      ' Base validation runs first, then hours, then service and activity, then the date; each
      ' step records its own issue key.
      MyBase.Validate()
      ValidateTime()
      ValidateServiceCodeActivityCode()
      ValidateTimeSlipDate()
    End Sub

    Protected Overrides Sub BuildRow()
      MyBase.BuildRow()

      ' New slips always start as PENDING, which GetCommands, CanDelete and ApproveTimeslip all
      ' test for.
      If IsNewObjectFlag Then
        StatusString = "PENDING"
      End If
    End Sub

    Public Overrides Function GetCommands() As TIMSS.Interfaces.IRequestSet
      Dim oRequests As TIMSS.Interfaces.IRequestSet = Nothing
      Dim reqUpdateStaffUserId As DataAccess.UpdateRequest = Nothing

      ' The staff user is captured before the base class builds its requests, so the value used in
      ' the extra update matches what was on the slip at save time.
      _savedStaffUserId = StaffUserId

      ' While a slip is still pending, billable hours follow reported hours whenever the slip is
      ' new or its reported hours changed; once approved, BillableHours keeps its own value.
      If (IsNewObjectFlag OrElse IsPropertyValueChanged("ReportedHours")) AndAlso Utilities.StringsEqual(StatusString, "PENDING", True) Then
        BillableHours = ReportedHours
      End If
      oRequests = MyBase.GetCommands

      ' For a new slip entered for someone other than the logged-in user, an extra update rewrites
      ' STAFF_USER_ID by TimeSlipId. Nothing is added when GetStaffUserIdUpdateRequest declines,
      ' for example when the id is not yet positive.
      If IsNewObjectFlag AndAlso Not Utilities.StringsEqual(_savedStaffUserId, Global.TIMSS.Global.App.Context.UserId, True) Then
        reqUpdateStaffUserId = GetStaffUserIdUpdateRequest(TimeSlipId, _savedStaffUserId)

        If Not reqUpdateStaffUserId Is Nothing Then
          oRequests.Add(reqUpdateStaffUserId)
        End If
      End If
      Return oRequests
    End Function
    Private Function GetSecurityGroupMemberList(ByVal OrgId As String, ByVal OrgUnitId As String, ByVal UserId As String) As PersonaSecurityGroupMembers
      ' A three-element array of filters, indexes 0 to 2: user, organization and organization
      ' unit.
      Dim oFilterItems(2) As CacheFilterItem
      oFilterItems(0) = New CacheFilterItem("UserId", UserId)
      oFilterItems(1) = New CacheFilterItem("OrganizationId", OrgId)
      oFilterItems(2) = New CacheFilterItem("OrganizationUnitId", OrgUnitId)
      oPersonaSecurityGroupMembers = DirectCast(CacheLoader.LoadBOCFromCache(GetType(PersonaSecurityGroupMembers), oFilterItems), PersonaSecurityGroupMembers)

      Return oPersonaSecurityGroupMembers
    End Function
    Private Function IsMemberOfSecurityGroup() As Boolean
      Dim blnResult As Boolean = False
      Dim lstGroupId As List(Of String) = Nothing
      Dim oPersonaSecurityGroupMemberList As PersonaSecurityGroupMembers = Nothing
      ' The group ids come from the USR / TIME_ACCTG_SECURITY code list; an empty or missing list
      ' returns False without loading any memberships.
      lstGroupId = OBNORACommon.GetCurrentSecurityCodeList("USR", "TIME_ACCTG_SECURITY")

      If Not lstGroupId Is Nothing AndAlso lstGroupId.Count > 0 Then
        oPersonaSecurityGroupMemberList = GetSecurityGroupMemberList(BusinessContext.OrgId, BusinessContext.OrgUnitId, Global.TIMSS.Global.App.Context.UserId)

        ' True when any membership of the current user carries one of the listed group ids; the
        ' cast reaches the GroupId of the generated member type.
        Dim lstMembers As List(Of PersonaSecurityGroupMember) = (
          From member As PersonaSecurityGroupMember In oPersonaSecurityGroupMemberList
          Where (lstGroupId.Contains(DirectCast(member, Global.TIMSS.API.Generated.PersonaSecurityInfo.PersonaSecurityGroupMember).GroupId))).ToList()

        If lstMembers.Count > 0 Then
          blnResult = True
        End If
      End If

      Return blnResult
    End Function

    Public Overrides ReadOnly Property CanDelete As Boolean
      Get
        Dim blnCanDelete As Boolean = True
        Dim baseCanDelete As Boolean = MyBase.CanDelete
        ' When the base class already forbids deletion, False is returned and no delete issue is
        ' asserted.
        If baseCanDelete Then
          ' Only pending slips can be deleted, by the slip's own staff user or by a member of a
          ' time-accounting security group. The group lookup runs only when the first test fails
          ' and the slip is pending.
          If Utilities.StringsEqual(StatusString, "PENDING", True) AndAlso Utilities.StringsEqual(StaffUserId, Global.TIMSS.Global.App.Context.UserId, True) Then
            blnCanDelete = True
          ElseIf Utilities.StringsEqual(StatusString, "PENDING", True) AndAlso IsMemberOfSecurityGroup() Then
            blnCanDelete = True
          Else
            blnCanDelete = False
          End If
          If Not blnCanDelete Then
            ' Records the TimeSlipDeleteError issue against this slip when deletion is denied.
            ProjectTimeSlipValidationIssues.Assert(True, Me, "TimeSlipDeleteError")
          End If
          ProjectTimeSlipValidationIssues.Assert(False, Me, "TimeSlipDeleteError")
        End If
        Return If(Not baseCanDelete, False, blnCanDelete)
      End Get
    End Property

    Public Overridable Sub InitNewTimeSlip(ByVal memberMastercustomerId As String, ByVal memberSubCustomerId As Integer, ByVal subsidiaryMastercustomerId As String, ByVal subsidiarySubCustomerId As Integer, ByVal ownerUserId As String) Implements IUserDefinedTacProjectTimeSlip.InitNewTimeSlip
      'Set member
      SetMemberInfo(memberMastercustomerId, memberSubCustomerId)

      'Set subsidiary if applicable
      If Not ProjectInfo Is Nothing AndAlso ProjectInfo.SubsdiaryAllowedFlag AndAlso Not String.IsNullOrEmpty(subsidiaryMastercustomerId) AndAlso Not subsidiarySubCustomerId = Integer.MinValue Then
        ' The member is set first because SetMemberInfo picks a project, and SetProjectInfo clears
        ' a subsidiary it cannot confirm. Integer.MinValue in the sub-customer id means that no
        ' subsidiary was passed.
        SetSubsidiaryInfo(subsidiaryMastercustomerId, subsidiarySubCustomerId)
      End If
    End Sub
    Public Overridable Sub SetMemberInfo(ByVal mastercustomerId As String, ByVal subCustomerId As Integer) Implements IUserDefinedTacProjectTimeSlip.SetMemberInfo
      Dim oDefaultProject As User.UserDefinedInfo.IUserDefinedTacProject = Nothing

      'Set base IDs
      MemberMasterCustomerId = mastercustomerId
      ' MemberInfo is looked up from these ids, so both must be set before the label name is read.
      MemberSubcustomerId = subCustomerId

      If Not MemberInfo Is Nothing Then
        MemberName = MemberInfo.LabelName
      End If

      'Set default project
      oDefaultProject = OBNORACommon.GetDefaultProject(BusinessContext.OrgId, BusinessContext.OrgUnitId, mastercustomerId, subCustomerId)
      If Not oDefaultProject Is Nothing Then
        ' A default project whose status is in the exclusion list is treated as having no project;
        ' SetProjectInfo(0) then blanks the project-dependent fields.
        If OBNORACommon.GetProjectStatusCodeToBeExcluded.Contains(oDefaultProject.ProjectStatusString) Then
          SetProjectInfo(0)
        Else
          SetProjectInfo(oDefaultProject.ProjectId)
        End If
      Else
        SetProjectInfo(0)
      End If
    End Sub
    Public Overridable Sub SetSubsidiaryInfo(ByVal mastercustomerId As String, ByVal subCustomerId As Integer) Implements IUserDefinedTacProjectTimeSlip.SetSubsidiaryInfo
      SubsidiaryMasterCustomerId = mastercustomerId
      SubsidiarySubcustomerId = subCustomerId
    End Sub
    Public Overridable Sub SetProjectInfo(ByVal projectId As Long) Implements IUserDefinedTacProjectTimeSlip.SetProjectInfo
      Dim strCurrentServiceCode As String = String.Empty
      Dim strCurrentActivityCode As String = String.Empty
      Dim strSubsidiaryMasterCustomerId As String = String.Empty
      Dim oProjectInfo As UserDefinedTacProject
      Dim oServiceInfo As UserDefinedTacProjectService
      Dim oActivityInfo As UserDefinedTacProjectActivity
      Dim blnIsServiceValid As Boolean = False
      Dim blnIsActivityValid As Boolean = False
      Dim blnIsSubsidiaryValid As Boolean = False

      'Set project ID
      Me.ProjectId = projectId

      'If project ID > 0 and new project info != null then check to see if current service/activity is within newProjectInfo
      If projectId > 0 And Not ProjectInfo Is Nothing Then
        ' The current service, activity and subsidiary are taken before anything is cleared, so
        ' they can be tested against the new project and kept when still valid.
        strCurrentServiceCode = ServiceCode
        strCurrentActivityCode = ActivityCode
        strSubsidiaryMasterCustomerId = SubsidiaryMasterCustomerId
        oProjectInfo = CType(ProjectInfo, UserDefinedTacProject)

        If Not String.IsNullOrEmpty(strCurrentServiceCode) Then
          ' The activity is only checked when the service exists in the new project, since
          ' activities are looked up under their service.
          oServiceInfo = GetServiceInfo(oProjectInfo, strCurrentServiceCode)
          If Not oServiceInfo Is Nothing Then
            blnIsServiceValid = True
            If Not String.IsNullOrEmpty(strCurrentActivityCode) Then
              oActivityInfo = GetActivityInfo(oServiceInfo, strCurrentActivityCode)
              If Not oActivityInfo Is Nothing Then
                blnIsActivityValid = True
              End If
            End If
          End If
        End If

        'Check if StaffUserId exists in the list, else set blank
        Dim staffUserIdResult = From oStaffUser As DataRow In oProjectInfo.StaffUserList
                                Where oStaffUser.Item("User ID") = StaffUserId
                                Select oStaffUser
        ' A staff user not listed in the project's StaffUserList rows, matched on the "User ID"
        ' column, is cleared. This goes through the StaffUserId setter, which also resets the
        ' role.
        If staffUserIdResult.Count = 0 Then
          StaffUserId = String.Empty
        End If

        ' The subsidiary survives only when the project allows one and OBNORACommon confirms it
        ' for this member; otherwise blnIsSubsidiaryValid stays False and it is cleared below.
        If ProjectInfo.SubsdiaryAllowedFlag AndAlso Not String.IsNullOrEmpty(strSubsidiaryMasterCustomerId) Then
          blnIsSubsidiaryValid = OBNORACommon.IsSubsidiaryMasterCustomerIdExists(Me.MemberMasterCustomerId, Me.MemberSubcustomerId, strSubsidiaryMasterCustomerId, Me.SubsidiarySubcustomerId)
        End If
      End If

      'Set Project information
      If Not ProjectInfo Is Nothing Then
        ProjectCode = ProjectInfo.ProjectCode
        ProjectType = ProjectInfo.ProjectType
        StateCode = ProjectInfo.StateCode
        ProjectOwner = ProjectInfo.ProjectOwner
        If ProjectInfo.RequireTimeslipDescriptionFlag Then
          Required("Contact") = True
          Required("Description") = True
        End If

        ' The cache is cleared and refilled for the new project before the first role is picked as
        ' the default.
        _timeslipRoleList = Nothing
        FillRolesList(Me.ProjectId, StaffUserId)
        If Not TimeSlipRoleList Is Nothing AndAlso TimeSlipRoleList.Count > 0 Then
          RoleCode = TimeSlipRoleList(0).Code
        Else
          RoleCode = String.Empty
        End If

        If Not blnIsSubsidiaryValid Then
          ' Nothing passed for the Integer sub-customer id becomes 0.
          SetSubsidiaryInfo(String.Empty, Nothing)
        End If
        If Not blnIsServiceValid Then
          ' Clearing the service through its setter also clears the activity, so the activity
          ' assignment after it only matters when the service stayed valid.
          ServiceCode = String.Empty
        End If
        If Not blnIsActivityValid Then
          ActivityCode = String.Empty
        End If
        If IsNewObjectFlag Then
          ' The project status is copied onto new slips only; an existing slip keeps the status it
          ' was saved with.
          ProjectStatus = ProjectInfo.ProjectStatusString
        End If
      Else
        'set all information to blank
        ProjectCode = Nothing
        ProjectType = Nothing
        StaffUserId = String.Empty
        SetSubsidiaryInfo(String.Empty, Nothing)
        ServiceCode = String.Empty
        ActivityCode = String.Empty
        RoleCode = String.Empty
      End If

      ' Runs on both branches so read-only and required flags match the new project.
      CheckStateChange()
    End Sub

    Private Sub CalculateReportedHours()
      Dim decReportHours As Decimal = 0.0

      decReportHours = CDec(_reportHours)
      Select Case _reportMinutes
        Case "25"
          ' For example, 2 hours with "75" gives 2.75. Minute codes other than "25", "50" and "75"
          ' add nothing, so "00" and "10" both give 2.
          decReportHours += 0.25
        Case "50"
          decReportHours += 0.5
        Case "75"
          decReportHours += 0.75
      End Select

      ReportedHours = decReportHours
    End Sub

    Private Sub CalculateBillableHours()
      Dim decBillHours As Decimal = 0.0

      decBillHours = CDec(_billHours)
      Select Case _billMinutes
        Case "25"
          decBillHours += 0.25
        Case "50"
          decBillHours += 0.5
        Case "75"
          decBillHours += 0.75
      End Select

      ' Assigning BillableHours here is the only way the split hour and minute setters reach the
      ' stored value.
      BillableHours = decBillHours
    End Sub

    Private Sub ValidateTime()
      ' Zero or negative hours and more than 24 hours are issues; exactly 24 passes.
      ProjectTimeSlipValidationIssues.Assert(ReportedHours <= 0, Me, "ReportedHoursAreZero")
      ProjectTimeSlipValidationIssues.Assert(ReportedHours > 24, Me, "ReportedHoursMoreThan24")
    End Sub

    Private Sub ValidateServiceCodeActivityCode()
      Dim blnInvalidServiceCode As Boolean = False
      Dim blnInvalidActivityCode As Boolean = False
      Dim oServiceCode As ICode = Nothing, oActivityCode As ICode = Nothing

      ' Checked against the global service and activity code lists, not the project's own
      ' services. A service code whose lookup returns Nothing raises neither issue.
      If Not (String.IsNullOrEmpty(MyBase.ServiceCode)) AndAlso Not OBNORACommon.GetServiceCodes()(MyBase.ServiceCode) Is Nothing Then
        oServiceCode = OBNORACommon.GetServiceCodes()(MyBase.ServiceCode).ToCodeObject
        If Not String.IsNullOrEmpty(oServiceCode.Code) Then
          If Not String.IsNullOrEmpty(MyBase.ActivityCode) Then
            ' The activity is looked up in the code list for this service, so an activity that
            ' exists only under another service is flagged.
            oActivityCode = OBNORACommon.GetActivityCodes(MyBase.ServiceCode)(MyBase.ActivityCode).ToCodeObject
            If String.IsNullOrEmpty(oActivityCode.Code) Then
              blnInvalidActivityCode = True
            End If
          End If
        Else
          blnInvalidServiceCode = True
        End If
      End If
      ProjectTimeSlipValidationIssues.Assert(blnInvalidActivityCode, Me, "InvalidActivityCode")
      ProjectTimeSlipValidationIssues.Assert(blnInvalidServiceCode, Me, "InvalidServiceCode")
    End Sub

    Private Sub ValidateTimeSlipDate()
      Dim blnInvalidDate As Boolean = False

      If Not ProjectInfo Is Nothing Then
        ' A date before the project start is always invalid. The end date is only applied when it
        ' is set, since an unset Date compares equal to Nothing.
        blnInvalidDate = (
          TimeSlipDate < ProjectInfo.ProjectStartDate OrElse
          (Not ProjectInfo.ProjectEndDate = Nothing AndAlso
           TimeSlipDate > ProjectInfo.ProjectEndDate)
        )
      End If
      ProjectTimeSlipValidationIssues.Assert(blnInvalidDate, Me, "InvalidTimeSlipDate")
    End Sub

    Public Overridable Sub CopyTimeSlip(ByVal newTimeSlip As UserDefinedTacProjectTimeSlip) Implements IUserDefinedTacProjectTimeSlip.CopyTimeSlip
      If Not newTimeSlip Is Nothing Then
        With newTimeSlip
          ' Contact and Description go through the target's setters, which trim them.
          .Contact = Contact
          .Description = Description
          .MemberMasterCustomerId = MemberMasterCustomerId
          .MemberSubcustomerId = MemberSubcustomerId
          ' ProjectId is copied before ServiceCode and ActivityCode, because their setters
          ' validate against the target's ProjectInfo and keep them only if that project contains
          ' them.
          .ProjectId = ProjectId
          .ProjectCode = ProjectCode
          .ProjectType = ProjectType
          .ProjectOwner = ProjectOwner
          .ReportedHours = ReportedHours
          ' The staff user captured at save time takes priority over the current one when it is
          ' not blank.
          If Not String.IsNullOrWhiteSpace(_savedStaffUserId) Then
            .StaffUserId = _savedStaffUserId
          Else
            .StaffUserId = StaffUserId
          End If
          ' ServiceCode must come before ActivityCode, because a changed service clears the
          ' activity.
          .ServiceCode = ServiceCode
          .ActivityCode = ActivityCode
          .StaffBillingDate = StaffBillingDate
          .StaffRole = StaffRole
          .StateCodeString = StateCodeString
          .StatusString = StatusString
          .SubsidiaryMasterCustomerId = SubsidiaryMasterCustomerId
          .SubsidiarySubcustomerId = SubsidiarySubcustomerId
          .TimeSlipDate = TimeSlipDate
          ' The stored text, not the message a user without the access point reads.
          .PrivilegedInfo = MyBase.PrivilegedInfo

          ' The target's role cache is cleared and refilled for the copied project and staff user
          ' before RoleCode is set, because the RoleCode setter rejects codes missing from that
          ' list.
          ._timeslipRoleList = Nothing
          .FillRolesList(.ProjectId, .StaffUserId)
          .RoleCode = RoleCode
          .MemberName = MemberName
          .ProjectStatus = ProjectStatus

          If Not .ProjectInfo Is Nothing AndAlso .ProjectInfo.RequireTimeslipDescriptionFlag Then
            newTimeSlip.Required("Contact") = True
            newTimeSlip.Required("Description") = True
          End If
        End With
      End If
    End Sub

    Private Sub FillRolesList(ByVal newProjectId As Long, ByVal newStaffUserId As String)
      Dim oSelectRequest As SqlObjects.SelectRequest = Nothing
      Dim oResult As SqlObjects.IQueryResult = Nothing

      ' A query runs only when the cache is Nothing, a staff user is given and the project id is
      ' positive. Callers set _timeslipRoleList to Nothing to force a reload.
      If Not String.IsNullOrEmpty(newStaffUserId) AndAlso newProjectId > 0 AndAlso _timeslipRoleList Is Nothing Then
        ' An empty list is created before querying, so a failed or empty query still leaves a
        ' non-null cache and no further query runs until it is reset.
        _timeslipRoleList = New CodeList

        oSelectRequest = New SqlObjects.SelectRequest("oSelectRequest")
        oSelectRequest.Tables.Add("USR_TAC_PROJECT", "USR_TAC_PROJECT")
        oSelectRequest.Tables.Add("USR_TAC_PROJECT_TYPE", "USR_TAC_PROJECT_TYPE")
        oSelectRequest.Tables.Add("USR_TAC_PROJECT_TYPE_ROLE", "USR_TAC_PROJECT_TYPE_ROLE")
        oSelectRequest.Tables.Add("APP_CODE", "APP_CODE")
        oSelectRequest.Tables.Add("USR_TAC_STAFF_PROJECT_ROLE", "USR_TAC_STAFF_PROJECT_ROLE")
        oSelectRequest.Tables.Add("PSM_USER", "PSM_USER")
        ' The joins chain project to project type to type role to APP_CODE to staff project role
        ' to user, so only roles defined for the project's type that the given user holds on it
        ' are returned.
        oSelectRequest.TableJoins.Add("PROJECT_PROJECT_TYPE", "USR_TAC_PROJECT", "USR_TAC_PROJECT_TYPE")
        oSelectRequest.TableJoins.Add("PROJECT_TYPE_PROJECT_TYPE_ROLE", "USR_TAC_PROJECT_TYPE", "USR_TAC_PROJECT_TYPE_ROLE")
        oSelectRequest.TableJoins.Add("PROJECT_TYPE_ROLE_APP_CODE", "USR_TAC_PROJECT_TYPE_ROLE", "APP_CODE")
        oSelectRequest.TableJoins.Add("APP_CODE_STAFF_PROJECT_ROLE", "APP_CODE", "USR_TAC_STAFF_PROJECT_ROLE")
        oSelectRequest.TableJoins.Add("STAFF_PROJECT_ROLE_PSM_USER", "USR_TAC_STAFF_PROJECT_ROLE", "PSM_USER")
        oSelectRequest.TableJoins("PROJECT_PROJECT_TYPE").ColumnJoins.Add("PROJECT_TYPE", "PROJECT_TYPE_CODE")
        oSelectRequest.TableJoins("PROJECT_TYPE_PROJECT_TYPE_ROLE").ColumnJoins.Add("PROJECT_TYPE_ID", "PROJECT_TYPE_ID")
        oSelectRequest.TableJoins("PROJECT_TYPE_ROLE_APP_CODE").ColumnJoins.Add("ROLE_CODE", "CODE")
        oSelectRequest.TableJoins("APP_CODE_STAFF_PROJECT_ROLE").ColumnJoins.Add("CODE", "ROLE_CODE")
        oSelectRequest.TableJoins("STAFF_PROJECT_ROLE_PSM_USER").ColumnJoins.Add("USER_ID", "USER_ID")
        oSelectRequest.Tables("APP_CODE").ResultColumns.Add("CODE")
        oSelectRequest.Tables("APP_CODE").ResultColumns.Add("DESCR")
        ' Distinct code and description pairs, limited to active USR / PROJECT_ROLES codes for
        ' this project and user.
        oSelectRequest.Distinct = True
        oSelectRequest.QueryParameters.Add("USR_TAC_PROJECT", "PROJECT_ID", "PROJECT_ID", newProjectId)
        oSelectRequest.QueryParameters.Add("APP_CODE", "SUBSYSTEM", "SUBSYSTEM", "USR")
        oSelectRequest.QueryParameters.Add("APP_CODE", "TYPE", "TYPE", "PROJECT_ROLES")
        oSelectRequest.QueryParameters.Add("APP_CODE", "ACTIVE_FLAG", "ACTIVE_FLAG", "Y")
        oSelectRequest.QueryParameters.Add("PSM_USER", "USER_ID", "USER_ID", newStaffUserId)

        oResult = Global.TIMSS.Global.App.Execute(oSelectRequest)
        ' Rows are read only when the call succeeded and the first table has rows; otherwise the
        ' list stays empty.
        If oResult.Success AndAlso Not oResult.DataSet Is Nothing AndAlso Not oResult.DataSet.Tables(0) Is Nothing AndAlso oResult.DataSet.Tables(0).Rows.Count > 0 Then
          For Each oRow As DataRow In oResult.DataSet.Tables(0).Rows
            _timeslipRoleList.Add(CStr(oRow("CODE")), CStr(oRow("DESCR")))
          Next
        End If
      End If
    End Sub

    Private Function GetStaffUserIdUpdateRequest(ByVal currentTimeSlipId As Long, ByVal currentStaffUserId As String) As TIMSS.Interfaces.IRequest
      Dim requestUpdateStaffUserId As DataAccess.UpdateRequest = Nothing

      ' Returns Nothing unless the slip has a positive id and a non-empty staff user, and
      ' GetCommands adds the request only when one is built.
      If currentTimeSlipId > 0 AndAlso Not String.IsNullOrEmpty(currentStaffUserId) Then
        requestUpdateStaffUserId = New DataAccess.UpdateRequest
        With requestUpdateStaffUserId
          .TableName = "USR_TAC_PROJECT_TIME_SLIP"
          .AddColumn("STAFF_USER_ID", Functions.QuoteString(currentStaffUserId))
          ' The modification columns take ChangedBy and the server date in invariant format;
          ' CONCURRENCY_ID is incremented by the column expression "CONCURRENCY_ID + 1".
          .AddColumn("MODOPER", Functions.QuoteString(ChangedBy))
          .AddColumn("MODDATE", Functions.QuoteString(Functions.InvariantDateFormat(Global.TIMSS.Global.App.ServerDateTime.Date)))
          .AddColumn("CONCURRENCY_ID", "CONCURRENCY_ID + 1", False)
          ' The update touches only the row whose TIME_SLIP_ID matches.
          .AddCondition($"TIME_SLIP_ID = {currentTimeSlipId}")
        End With
      End If

      Return requestUpdateStaffUserId
    End Function
    Public Sub CheckStateChange() Implements IUserDefinedTacProjectTimeSlip.CheckStateChange
      ' Editing is locked only when a slip has an order number and is not flagged for revision.
      ' For example, a billed slip with RevisionFlag True stays editable.
      Dim blnReadOnly As Boolean = Not String.IsNullOrEmpty(BilledOrderNumber) And Not RevisionFlag

      'Set read only properties
      [ReadOnly]("Status") = blnReadOnly

      'Set required properties 
      [ReadOnly]("RevisionReason") = Not RevisionFlag
      ' The revision fields are editable only during a revision, and RevisionReason is required
      ' exactly then.
      [ReadOnly]("RevisedAppliedOrderNumber") = Not RevisionFlag
      Required("RevisionReason") = RevisionFlag
      Required("Contact") = IsTimeSlipDescriptionRequired
      Required("Description") = IsTimeSlipDescriptionRequired

      'Turn off editable property if it has been billed and has not been marked for revision
      [ReadOnly]("BillableHours") = blnReadOnly
      [ReadOnly]("TimeSlipDate") = blnReadOnly
      [ReadOnly]("StaffUserId") = blnReadOnly
      [ReadOnly]("StateCode") = blnReadOnly
      [ReadOnly]("ServiceCode") = blnReadOnly
      [ReadOnly]("ActivityCode") = blnReadOnly
      [ReadOnly]("RoleCode") = blnReadOnly
      [ReadOnly]("Contact") = blnReadOnly
      [ReadOnly]("Description") = blnReadOnly
      [ReadOnly]("PrivilegedInfo") = blnReadOnly
    End Sub
    Public Sub ApproveTimeslip() Implements IUserDefinedTacProjectTimeSlip.ApproveTimeslip
      ' Approval applies only to pending slips; calls on any other status change nothing and leave
      ' the flags as they were.
      If Utilities.StringsEqual(StatusString, "PENDING", True) Then
        StatusString = "APPROVED"
        ' Flags are recomputed after the status change.
        CheckStateChange()
      End If
    End Sub
    Private Function IsValidActivityCode(ByVal strServiceCode As String, ByVal strActivityCode As String)
      Dim oProjectInfo As UserDefinedTacProject = Nothing
      Dim oServiceInfo As UserDefinedTacProjectService = Nothing
      Dim oActivityInfo As UserDefinedTacProjectActivity = Nothing
      Dim blnIsValid As Boolean = False

      oProjectInfo = CType(ProjectInfo, UserDefinedTacProject)
      ' False when no project is loaded or either code is empty. Otherwise the activity must
      ' belong to the named service within the project.
      If Not oProjectInfo Is Nothing AndAlso Not String.IsNullOrEmpty(strServiceCode) AndAlso Not String.IsNullOrEmpty(strActivityCode) Then
        oServiceInfo = GetServiceInfo(oProjectInfo, strServiceCode)

        If Not oServiceInfo Is Nothing Then
          oActivityInfo = GetActivityInfo(oServiceInfo, strActivityCode)

          If Not oActivityInfo Is Nothing Then
            blnIsValid = True
          End If
        End If
      End If

      Return blnIsValid
    End Function
    Private Function IsValidServiceCode(ByVal strServiceCode As String)
      Dim oProjectInfo As UserDefinedTacProject = Nothing
      Dim oServiceInfo As UserDefinedTacProjectService = Nothing
      Dim blnIsValid As Boolean = False

      oProjectInfo = CType(ProjectInfo, UserDefinedTacProject)
      ' False when no project is loaded or the code is empty; otherwise true only if the project
      ' lists the service.
      If Not oProjectInfo Is Nothing AndAlso Not String.IsNullOrEmpty(strServiceCode) Then
        oServiceInfo = GetServiceInfo(oProjectInfo, strServiceCode)

        If Not oServiceInfo Is Nothing Then
          blnIsValid = True
        End If
      End If

      Return blnIsValid
    End Function
    Private Function GetServiceInfo(ByVal oProjectInfo As UserDefinedTacProject, ByVal strServiceCode As String) As UserDefinedTacProjectService
      Dim oServiceInfo As UserDefinedTacProjectService = Nothing

      If Not String.IsNullOrEmpty(strServiceCode) AndAlso Not oProjectInfo Is Nothing Then
        Dim serviceResult As IEnumerable(Of UserDefinedTacProjectService) = (
              From objServiceInfo As UserDefinedTacProjectService In oProjectInfo.UserDefinedTacProjectServices
              Where objServiceInfo.ServiceCode = strServiceCode
              Select objServiceInfo)
        ' The first service with a matching code is returned, or Nothing when none matches.
        oServiceInfo = serviceResult.FirstOrDefault
      End If

      Return oServiceInfo
    End Function
    Private Function GetActivityInfo(ByVal oServiceInfo As UserDefinedTacProjectService, ByVal strActivityCode As String) As UserDefinedTacProjectActivity
      Dim oActivityInfo As UserDefinedTacProjectActivity = Nothing

      If Not oServiceInfo Is Nothing AndAlso Not String.IsNullOrEmpty(strActivityCode) Then
        Dim activityResult As IEnumerable(Of UserDefinedTacProjectActivity) = (
              From objActivityInfo As UserDefinedTacProjectActivity In oServiceInfo.UserDefinedTacProjectActivities
              Where objActivityInfo.ActivityCode = strActivityCode
              Select objActivityInfo)
        ' The first activity with a matching code under the given service is returned, or Nothing.
        oActivityInfo = activityResult.FirstOrDefault
      End If

      Return oActivityInfo
    End Function
#End Region

  End Class
End Namespace
