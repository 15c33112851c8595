Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo
Imports TIMSS.API.UserMSECPERSONIFY.PersonaSecurityInfo

Public Class TimeSlipTests

    ''' <summary>Project 10: C100's default project (description required, subsidiaries allowed) with AUDIT/FIELD; project 20 with TRAIN/CLASS.</summary>
    Private Const Projects As String = "INSERT INTO USR_TAC_PROJECT (PROJECT_ID, PROJECT_CODE, PROJECT_TYPE, PROJECT_STATUS, PROJECT_OWNER, MAIN_MASTER_CUSTOMER_ID,
 MAIN_SUB_CUSTOMER_ID, DEFAULT_PROJECT_FLAG, PROJECT_START_DATE, PROJECT_END_DATE, REQUIRE_TIMESLIP_DESCRIPTION_FLAG, SUBSIDIARY_ALLOWED_FLAG, STATE_CODE) VALUES
 (10, 'DEF', 'CONSULTING', 'ACTIVE', 'JDOE', 'C100', 0, 'Y', '2026-01-01 00:00:00', '2026-12-31 00:00:00', 'Y', 'Y', 'NY'),
 (20, 'OTHER', 'MEMBERSHIP', 'ACTIVE', 'ASMITH', 'C200', 0, 'Y', '2026-01-01 00:00:00', NULL, 'N', 'N', 'CA');
INSERT INTO USR_TAC_PROJECT_SERVICE (PROJECT_ID, SERVICE_CODE) VALUES (10, 'AUDIT'), (20, 'TRAIN');
INSERT INTO USR_TAC_PROJECT_ACTIVITY (PROJECT_ID, SERVICE_CODE, ACTIVITY_CODE) VALUES (10, 'AUDIT', 'FIELD'), (20, 'TRAIN', 'CLASS');"

    ''' <summary>
    ''' Each call returns a new, unfilled collection. Tests call Fill themselves when they need
    ''' stored rows.
    ''' </summary>
    Private Shared Function Slips() As UserDefinedTacProjectTimeSlips
        Return Collection(Of UserDefinedTacProjectTimeSlips)("UserDefinedTacProjectTimeSlips")
    End Function

    ''' <summary>A new slip of C100 on its default project, by JDOE, for AUDIT/FIELD, 7.75 hours on 1 March 2026, with contact and description.</summary>
    Private Shared Function NewSlip(slips As UserDefinedTacProjectTimeSlips) As UserDefinedTacProjectTimeSlip
        Dim slip = CType(slips.AddNew(), UserDefinedTacProjectTimeSlip)
        ' Init sets member C100, subsidiary C300 and the acting user, which selects project 10.
        ' The service must be set before the activity, because the activity is checked against the
        ' service.
        slip.InitNewTimeSlip("C100", 0, "C300", 0, "ADMIN")
        slip.StaffUserId = "JDOE"
        slip.ServiceCode = "AUDIT"
        slip.ActivityCode = "FIELD"
        slip.ReportHours = 7
        ' Minutes use the quarter-hour codes, so 7 and 75 make 7.75 hours.
        slip.ReportMinutes = "75"
        slip.TimeSlipDate = #2026-03-01#
        slip.Contact = "Ann"
        slip.Description = "Field work"
        Return slip
    End Function

    <Fact>
    Public Sub ANewSlipGetsItsMemberAndTheMembersDefaultProject()
        Start(Projects)
        Dim slip = CType(Slips().AddNew(), UserDefinedTacProjectTimeSlip)
        ' A slip starts as PENDING before any member is given.
        Assert.Equal("PENDING", slip.StatusString)
        slip.InitNewTimeSlip("C100", 0, "C300", 0, "ADMIN")

        ' Project fields, owner, state and the description requirement all come from C100's
        ' default project 10. Because that project allows subsidiaries, C300 is kept.
        Assert.Equal("C100|Acme Corp|10|DEF|CONSULTING|NY|JDOE|ACTIVE|C300|True",
                     $"{slip.MemberMasterCustomerId}|{slip.MemberName}|{slip.ProjectId}|{slip.ProjectCode}|{slip.ProjectType}|{slip.StateCodeString}|{slip.ProjectOwner}|{slip.ProjectStatus}|{slip.SubsidiaryMasterCustomerId}|{slip.Required("Description")}")
        ' C200's default project 20 does not allow subsidiaries, so C300 is cleared.
        slip.InitNewTimeSlip("C200", 0, "C300", 0, "ADMIN")
        Assert.Equal("20||OTHER", $"{slip.ProjectId}|{slip.SubsidiaryMasterCustomerId}|{slip.ProjectCode}")
    End Sub

    <Fact>
    Public Sub ADefaultProjectInAnExcludedStatusGivesNoProject()
        ' Putting project 10 on hold makes C100 resolve to no project, leaving id 0 and an empty
        ' code.
        Start(Projects & "UPDATE USR_TAC_PROJECT SET PROJECT_STATUS = 'ONHOLD' WHERE PROJECT_ID = 10;")
        Dim slip = CType(Slips().AddNew(), UserDefinedTacProjectTimeSlip)
        slip.SetMemberInfo("C100", 0)
        Assert.Equal(0L, slip.ProjectId)
        Assert.Equal("", slip.ProjectCode)
    End Sub

    <Fact>
    Public Sub SetProjectInfoKeepsOnlyWhatTheNewProjectAllows()
        Start(Projects)
        Dim slip = NewSlip(Slips())
        ' Setting the staff user picked CONSULTANT as the role.
        Assert.Equal("CONSULTANT", slip.RoleCode)
        ' Switching to project 20 clears service, activity, staff, subsidiary and role, and drops
        ' the activity requirement. Passing 0 afterwards clears code and type.
        slip.SetProjectInfo(20)

        Assert.Equal("OTHER|MEMBERSHIP|CA|ASMITH||||||False", $"{slip.ProjectCode}|{slip.ProjectType}|{slip.StateCodeString}|{slip.ProjectOwner}|{slip.ServiceCode}|{slip.ActivityCode}|{slip.StaffUserId}|{slip.SubsidiaryMasterCustomerId}|{slip.RoleCode}|{slip.Required("ActivityCode")}")
        slip.SetProjectInfo(0)
        Assert.Equal("|", $"{slip.ProjectCode}|{slip.ProjectType}")
    End Sub

    <Fact>
    Public Sub SettersKeepOnlyWhatTheSlipsProjectOffers()
        Start(Projects)
        Dim slip = NewSlip(Slips())
        ' Project 10 requires an activity.
        Assert.True(slip.Required("ActivityCode"))
        ' TRAIN is not offered by project 10, so service and activity both end up empty.
        slip.ServiceCode = "TRAIN"
        Assert.Equal("|", $"{slip.ServiceCode}|{slip.ActivityCode}")
        slip.ServiceCode = "AUDIT"
        ' REPORT is not an activity of project 10's AUDIT service.
        slip.ActivityCode = "REPORT"
        Assert.Equal("", slip.ActivityCode)
        ' An unknown staff user clears both the user and the role.
        slip.StaffUserId = "NOBODY"
        Assert.Equal("|", $"{slip.StaffUserId}|{slip.RoleCode}")
        slip.StaffUserId = "JDOE"
        ' A known user brings a name, the role CONSULTANT and a role list of CONSULTANT and
        ' MANAGER.
        Assert.Equal("JDOE|John Doe|CONSULTANT|CONSULTANT,MANAGER", $"{slip.StaffUserId}|{slip.StaffUserName}|{slip.RoleCode}|{String.Join(",", slip.TimeSlipRoleList.Select(Function(e) e.Code))}")
        slip.RoleCode = "MANAGER"
        Assert.Equal("MANAGER", slip.RoleCode)
        ' A role outside the list is cleared. Contact and description are trimmed below.
        slip.RoleCode = "BOSS"
        Assert.Equal("", slip.RoleCode)
        slip.Contact = " Bob "
        slip.Description = " Work "
        Assert.Equal("Bob|Work", $"{slip.Contact}|{slip.Description}")
    End Sub

    <Fact>
    Public Sub HoursAndMinutesMakeTheDecimalHours()
        Start(Projects)
        Dim slip = NewSlip(Slips())
        ' Bill hours are kept separate from report hours.
        slip.BillHours = 2
        slip.BillMinutes = "50"

        ' Minutes code 75 means three quarters, so 7 + 0.75 = 7.75, and the string form shows the
        ' same value.
        Assert.Equal("7.75|7|75|7.75", $"{slip.ReportedHours}|{slip.ReportHours}|{slip.ReportMinutes}|{slip.ReportedHoursString}")
        ' Minutes code 50 is half an hour: 2 + 0.5 = 2.5.
        Assert.Equal("2.5|2|50", $"{slip.BillableHours}|{slip.BillHours}|{slip.BillMinutes}")
        ' Only the four quarter-hour codes are offered.
        Assert.Equal("00,25,50,75", String.Join(",", slip.ReoprtMinuteList.Select(Function(e) e.Code)))
    End Sub

    <Fact>
    Public Sub ValidateRaisesEachProblemUnderItsOwnKey()
        Start(Projects)
        Dim slips = TimeSlipTests.Slips()
        Dim slip = NewSlip(slips)
        slip.ReportHours = 0
        slip.ReportMinutes = "00"
        ' This date falls after project 10's end date.
        slip.TimeSlipDate = #2027-01-01#
        slip.Description = ""
        Assert.False(Save(slips))
        ' Every problem is reported in one pass, each under its own key.
        Assert.Equal("ProjectTimeSlipValidationIssues:InvalidTimeSlipDate,ProjectTimeSlipValidationIssues:ReportedHoursAreZero,PropertyIssue:DescriptionRequired", Issues(slips))

        slip.Description = "Field work"
        ' 25 hours exceed a day, while 24 is accepted. The project's last day is still a valid
        ' slip date.
        slip.ReportHours = 25
        slip.TimeSlipDate = #2026-12-31#
        Assert.False(Save(slips))
        Assert.Equal("ProjectTimeSlipValidationIssues:ReportedHoursMoreThan24", Issues(slips))
        slip.ReportHours = 24
        Assert.True(Save(slips))

        ' Codes are checked against their active flag at each save, so deactivating the activity
        ' fails the already-saved slip.
        Sql("UPDATE USR_TAC_ACTIVITY_CODE SET ACTIVE_FLAG = 'N' WHERE ACTIVITY_CODE = 'FIELD'")
        Assert.False(Save(slips))
        Assert.Equal("ProjectTimeSlipValidationIssues:InvalidActivityCode", Issues(slips))
        Sql("UPDATE USR_TAC_SERVICE_CODE SET ACTIVE_FLAG = 'N' WHERE SERVICE_CODE = 'AUDIT'")
        Assert.False(Save(slips))
        ' Once the service is inactive too, only the service issue is raised, not the activity
        ' one.
        Assert.Equal("ProjectTimeSlipValidationIssues:InvalidServiceCode", Issues(slips))
    End Sub

    <Fact>
    Public Sub ApprovalStampsAndABilledSlipIsLockedUnlessUnderRevision()
        Start(Projects)
        Dim slip = NewSlip(Slips())
        slip.StatusString = "BILLED"
        ' Approval is ignored for a billed slip.
        slip.ApproveTimeslip()
        Assert.Equal("BILLED", slip.StatusString)
        slip.StatusString = "PENDING"
        slip.ApproveTimeslip()
        ' A pending slip is approved with today's date and the acting user.
        Assert.Equal($"APPROVED|{Date.Today:yyyy-MM-dd}|ADMIN", $"{slip.StatusString}|{slip.ApprovedDate:yyyy-MM-dd}|{slip.ApprovedBy}")

        Assert.Equal("|", $"{slip.BilledOrderString}|{slip.IsBilled}")
        slip.BilledOrderNumber = "O1"
        slip.BilledLineNumber = 2
        ' CheckStateChange marks the slip billed from its order number and line, and locks the
        ' status and revision reason.
        slip.CheckStateChange()
        Assert.Equal("O1 - 2|Y|True|True", $"{slip.BilledOrderString}|{slip.IsBilled}|{slip.ReadOnly("Status")}|{slip.ReadOnly("RevisionReason")}")
        ' Setting the revision flag stamps today's date, unlocks the status and makes a revision
        ' reason required.
        slip.RevisionFlag = True
        Assert.Equal($"{Date.Today:yyyy-MM-dd}|False|True", $"{slip.RevisionDate:yyyy-MM-dd}|{slip.ReadOnly("Status")}|{slip.Required("RevisionReason")}")
    End Sub

    <Fact>
    Public Sub PrivilegedInfoNeedsTheAccessPoint()
        Start(Projects)
        Dim slip = NewSlip(Slips())
        ' Without the access point the value reads as a fixed message. The stored value is kept,
        ' and it shows once the access point is granted.
        slip.PrivilegedInfo = "secret"
        Assert.Equal("You do not have permission to view/edit this information.", slip.PrivilegedInfo)
        Sql("INSERT INTO PSM_USER_ACCESS_POINT (USER_ID, ACCESS_POINT) VALUES ('ADMIN', 'USR_VIEW_PRIVILEGE_INFO')")
        Assert.Equal("secret", slip.PrivilegedInfo)
    End Sub

    <Fact>
    Public Sub OnlyAPendingSlipOfTheUserOrOfATimeAdminCanBeDeleted()
        ' Slip 1 is a pending slip of the acting user, slip 2 is a pending slip of another user,
        ' and slip 3 is an approved slip.
        Start(Projects & "INSERT INTO USR_TAC_PROJECT_TIME_SLIP (TIME_SLIP_ID, STATUS, STAFF_USER_ID, REPORTED_HOURS) VALUES (1, 'PENDING', 'ADMIN', 1), (2, 'PENDING', 'JDOE', 1), (3, 'APPROVED', 'ADMIN', 1);")
        Dim slips = TimeSlipTests.Slips()
        slips.Fill()
        Assert.Equal("True|False|False", String.Join("|", slips.Cast(Of UserDefinedTacProjectTimeSlip)().Select(Function(s) s.CanDelete)))
        ' Membership of an unrelated group gives no right to delete another user's slip.
        Sql("INSERT INTO PSM_SECURITY_GROUP_MEMBER (USER_ID, ORG_ID, ORG_UNIT_ID, GROUP_ID) VALUES ('ADMIN', 'ORG1', 'UNIT1', 'GONE')")
        Assert.False(CType(slips(1), UserDefinedTacProjectTimeSlip).CanDelete)
        ' The TACADMIN group lets the acting user delete another user's pending slip, but still
        ' not the approved one.
        Sql("INSERT INTO PSM_SECURITY_GROUP_MEMBER (USER_ID, ORG_ID, ORG_UNIT_ID, GROUP_ID) VALUES ('ADMIN', 'ORG1', 'UNIT1', 'TACADMIN')")
        Assert.Equal("True|True|False", String.Join("|", slips.Cast(Of UserDefinedTacProjectTimeSlip)().Select(Function(s) s.CanDelete)))

        ' Slip 3 cannot be deleted, so removing it leaves its row in place. Only slip 1 is
        ' deleted.
        slips.Remove(slips(2))
        slips.Remove(slips(0))
        Assert.True(Save(slips))
        Assert.Equal("2;3", Rows("SELECT TIME_SLIP_ID FROM USR_TAC_PROJECT_TIME_SLIP ORDER BY 1"))
    End Sub

    <Fact>
    Public Sub SavingCopiesReportedToBillableHoursWhilePending()
        Start(Projects)
        Dim slips = TimeSlipTests.Slips()
        Dim slip = NewSlip(slips)
        slip.BillHours = 1
        ' The first save of a pending slip writes the reported 7.75 as billable hours too,
        ' overriding the 1 set before. The concurrency id then reads 2.
        Assert.True(Save(slips))
        Assert.Equal("7.75|7.75|JDOE|2", Rows("SELECT REPORTED_HOURS, BILLABLE_HOURS, STAFF_USER_ID, CONCURRENCY_ID FROM USR_TAC_PROJECT_TIME_SLIP"))

        slip.BillHours = 1
        ' Set again after that first save, the billable value of 1 is kept.
        Assert.True(Save(slips))
        Assert.Equal("1", Text("SELECT BILLABLE_HOURS FROM USR_TAC_PROJECT_TIME_SLIP"))
        slip.ReportHours = 5
        slip.StatusString = "APPROVED"
        ' Once approved, reported hours change to 5.75 while billable hours stay at 1.
        Assert.True(Save(slips))
        Assert.Equal("5.75|1", Rows("SELECT REPORTED_HOURS, BILLABLE_HOURS FROM USR_TAC_PROJECT_TIME_SLIP"))
    End Sub

    <Fact>
    Public Sub CopyTimeSlipCopiesTheFieldsInTheOrderTheSettersNeed()
        Start(Projects)
        Dim slips = TimeSlipTests.Slips()
        Dim slip = NewSlip(slips)
        slip.RoleCode = "MANAGER"
        slip.Contact = "Bob"
        slip.PrivilegedInfo = "secret"
        Dim copy = CType(slips.AddNew(), UserDefinedTacProjectTimeSlip)
        slip.CopyTimeSlip(copy)
        Sql("INSERT INTO PSM_USER_ACCESS_POINT (USER_ID, ACCESS_POINT) VALUES ('ADMIN', 'USR_VIEW_PRIVILEGE_INFO')")
        ' The access point is granted after the copy, and the privileged value then shows on the
        ' copy.
        Assert.Equal("secret", copy.PrivilegedInfo)

        ' The copy keeps MANAGER and FIELD, so the role and activity were set after the staff user
        ' and service that they are checked against.
        Assert.Equal("10|DEF|JDOE|AUDIT|FIELD|MANAGER|7.75|Acme Corp|C300|Bob|True",
                     $"{copy.ProjectId}|{copy.ProjectCode}|{copy.StaffUserId}|{copy.ServiceCode}|{copy.ActivityCode}|{copy.RoleCode}|{copy.ReportedHours}|{copy.MemberName}|{copy.SubsidiaryMasterCustomerId}|{copy.Contact}|{copy.Required("Description")}")
    End Sub

    <Fact>
    Public Sub LabelsAndRelatedRecordsOfASlip()
        Start(Projects & "INSERT INTO ORDER_MASTER (ORDER_NUMBER) VALUES ('O1'); INSERT INTO ORDER_DETAIL (ORDER_NUMBER, ORDER_LINE_NUMBER, PRODUCT_ID) VALUES ('O1', 2, 50);")
        Dim slip = NewSlip(Slips())
        slip.BilledOrderNumber = "O1"
        slip.BilledLineNumber = 2

        ' Customer labels take the form "(id) - name".
        Assert.Equal("(C100) - Acme Corp|(C300) - Acme East|Acme East|DEF|JDOE|50|John Doe",
                     $"{slip.MemberMasterCustomerIdLabelName}|{slip.SubsidiaryMasterCustomerIdLabelName}|{slip.SubsidiaryName}|{slip.ProjectInfo.ProjectCode}|{slip.ProjectOwnerInfo.UserId}|{slip.OrderInfo.ProductId}|{slip.StaffUserName}")
        ' The staff list holds both users, ordered by id.
        Assert.Equal("ASMITH,JDOE", String.Join(",", slip.StaffList.Select(Function(e) e.Code)))
        ' Clearing the subsidiary empties its label and name.
        slip.SetSubsidiaryInfo("", 0)
        Assert.Equal("|", $"{slip.SubsidiaryMasterCustomerIdLabelName}|{slip.SubsidiaryName}")
    End Sub

    ''' <summary>
    ''' Slips 1 to 3 are on project 10, in pending, approved and billed states. Slip 4 is on a
    ''' closed project, and slip 5 is on a project with another owner.
    ''' </summary>
    Private Const ReviewSlips As String = "INSERT INTO USR_TAC_PROJECT_TIME_SLIP (TIME_SLIP_ID, PROJECT_ID, PROJECT_CODE, PROJECT_TYPE, PROJECT_OWNER, PROJECT_STATUS, STATUS,
 MEMBER_MASTER_CUSTOMER_ID, MEMBER_NAME, STAFF_USER_ID, TIME_SLIP_DATE, REPORTED_HOURS) VALUES
 (1, 10, 'DEF1', 'CONSULTING', 'JDOE', 'ACTIVE', 'PENDING', 'C100', 'Acme Corp', 'ASMITH', '2026-03-02 00:00:00', 2),
 (2, 10, 'DEF1', 'CONSULTING', 'JDOE', 'ACTIVE', 'APPROVED', 'C200', 'Jane Roe', 'JDOE', '2026-03-01 00:00:00', 3),
 (3, 10, 'DEF1', 'CONSULTING', 'JDOE', 'ACTIVE', 'BILLED', 'C100', 'Acme Corp', 'ASMITH', '2026-03-03 00:00:00', 4),
 (4, 11, 'XYZ', 'CONSULTING', 'JDOE', 'CLOSED', 'PENDING', 'C100', 'Acme Corp', 'ASMITH', '2026-03-04 00:00:00', 5),
 (5, 12, 'DEF2', 'MEMBERSHIP', 'ASMITH', 'ACTIVE', 'PENDING', 'C100', 'Acme', 'ASMITH', '2026-03-05 00:00:00', 6);"

    ''' <summary>
    ''' Loads the security user with the given id from the cache.
    ''' </summary>
    Private Shared Function Owner(userId As String) As PersonaSecurityUser
        Return CType(Cached(Of PersonaSecurityUsers)(GetType(TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUsers), "UserId", userId)(0), PersonaSecurityUser)
    End Function

    ''' <summary>
    ''' Lists slip ids in collection order.
    ''' </summary>
    Private Shared Function Ids(list As IEnumerable) As String
        Return String.Join(",", list.Cast(Of UserDefinedTacProjectTimeSlip)().Select(Function(s) s.TimeSlipId))
    End Function

    <Fact>
    Public Sub TheReviewListAppliesEachFilterGiven()
        Start(ReviewSlips)
        Dim user = Owner("JDOE")
        ' Nothing and Date.MinValue mean no filter. The billed slip, the closed project's slip and
        ' the other owner's slip are left out, and slip 2 is listed before slip 1.
        user.FillTACProjectOwnerTimeSlipForReview(Nothing, Nothing, Nothing, Nothing, Nothing, Date.MinValue, Date.MinValue, Nothing)
        Assert.Equal("2,1", Ids(user.TACProjectOwnerTimeSlipList))
        ' Partial text matches code, type, name and staff, and the date range includes its end
        ' day. Status BILLED brings in slip 3, which is left out by default.
        user.FillTACProjectOwnerTimeSlipForReview("DE", "CONS", "C100", "Acm", "AS", #2026-03-02#, #2026-03-03#, "BILLED")
        Assert.Equal("3", Ids(user.TACProjectOwnerTimeSlipList))

        user.FillTACProjectOwnerTimeSlipForReview(Nothing, Nothing, Nothing, Nothing, Nothing, Date.MinValue, Date.MinValue, "PENDING")
        CType(user.TACProjectOwnerTimeSlipList(0), UserDefinedTacProjectTimeSlip).ReportedHours = 0
        CType(user.TACProjectOwnerTimeSlipList(0), UserDefinedTacProjectTimeSlip).Validate()
        ' The slip's issues are added to the user, each keeping its own key.
        user.AddTimeSlipReviewValidation()
        Assert.Equal("ProjectTimeSlipValidationIssues:ReportedHoursAreZero", String.Join(",", user.ValidationIssues.Select(Function(i) i.GetType().Name & ":" & i.Key.Split(":"c).Last())))
        ' Reset empties the review list.
        user.ResetTACProjectOwnerTimeSlipForReview()
        Assert.Equal(0, user.TACProjectOwnerTimeSlipList.Count)
    End Sub

    <Fact>
    Public Sub AnOwnerApprovesAPendingSlipOfTheirProjectsById()
        Start(ReviewSlips)
        Dim users = Cached(Of PersonaSecurityUsers)(GetType(TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUsers), "UserId", "JDOE")
        Dim user = CType(users(0), PersonaSecurityUser)
        ' The owner's slips include the one on closed project 11, but not slip 5.
        Assert.Equal("1,2,3,4", Ids(user.UserDefinedTacProjectOwnerTimeSlips))
        Assert.Equal(1, user.GetIndexOfTimeSlip(2))
        Assert.Equal(-1, user.GetIndexOfTimeSlip(5))
        ' Only pending slip 1 changes. Billed slip 3 stays billed, and slip 5, outside the owner's
        ' list, is untouched.
        user.ApproveTimeSlip(1)
        user.ApproveTimeSlip(3)
        user.ApproveTimeSlip(5)
        Assert.True(Save(users))
        Assert.Equal("1|APPROVED|ADMIN;2|APPROVED|;3|BILLED|;4|PENDING|;5|PENDING|", Rows("SELECT TIME_SLIP_ID, STATUS, APPROVED_BY FROM USR_TAC_PROJECT_TIME_SLIP ORDER BY 1"))

        Dim all = TimeSlipTests.Slips()
        all.Fill()
        Dim slip = CType(user.UserDefinedTacProjectOwnerTimeSlips(1), UserDefinedTacProjectTimeSlip)
        ' The matching slip in the other collection is found by its values, so changing the hours
        ' makes the lookup return 0.
        Assert.Equal(all(1).ObjectUniqueId, user.GetObjectUniqueId(slip, all))
        slip.ReportedHours = 9
        Assert.Equal(0, user.GetObjectUniqueId(slip, all))
    End Sub

    <Fact>
    Public Sub AUsersProjectRolesAreAddedFlaggedRemovedAndSaved()
        Start()
        Dim users = Cached(Of PersonaSecurityUsers)(GetType(TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUsers), "UserId", "JDOE")
        Dim user = CType(users(0), PersonaSecurityUser)
        ' The seeded user starts with a project role assigned.
        Assert.True(user.IsProjectRolesAssigned)
        user.AddUserProjectRoles("LEAD")
        ' Adding the same role twice keeps one row, and the lowercase code is stored in upper
        ' case.
        user.AddUserProjectRoles("LEAD")
        user.UserDefinedTacStaffProjectRoles(0).AssignedFlag = False
        user.AddUserProjectRoles("consultant")
        ' Removing MANAGER deletes its row on save.
        user.RemoveUserProjectRoles("MANAGER")

        Assert.True(Save(users))
        Assert.Equal("CONSULTANT|Y;LEAD|Y", Rows("SELECT ROLE_CODE, ASSIGNED_FLAG FROM USR_TAC_STAFF_PROJECT_ROLE WHERE USER_ID = 'JDOE' ORDER BY 1"))
        user.RemoveUserProjectRoles("LEAD")
        user.RemoveUserProjectRoles("CONSULTANT")
        ' With both remaining roles removed, no project role is assigned.
        Assert.False(user.IsProjectRolesAssigned)
    End Sub

End Class
