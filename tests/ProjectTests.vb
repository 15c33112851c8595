Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo

Public Class ProjectTests

    ''' <summary>
    ''' Builds an unsaved project with code P1 and a start date. Setting the type (CONSULTING unless
    ''' another is given) fills the project with that type's services and activities. Later tests
    ''' read those lists by position, so passing another type changes what they find.
    ''' </summary>
    Private Shared Function NewProject(projects As UserDefinedTacProjects, Optional type As String = "CONSULTING") As UserDefinedTacProject
        Dim project = CType(projects.AddNew(), UserDefinedTacProject)
        project.ProjectCode = "P1"
        project.ProjectType = type
        project.ProjectStartDate = #2026-01-01#
        Return project
    End Function

    ''' <summary>
    ''' Fills a collection with only the project of the given id. Callers take element 0, so Start
    ''' must have seeded that row first or the index fails.
    ''' </summary>
    Private Shared Function Load(id As Long) As UserDefinedTacProjects
        Dim projects = Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects")
        projects.Filter.Add("ProjectId", id)
        projects.Fill()
        Return projects
    End Function

    ''' <summary>
    ''' Joins the codes of a service or activity list in collection order. Any element that is not a
    ''' service is cast as an activity, so a list of any third type throws InvalidCastException.
    ''' </summary>
    Private Shared Function Codes(list As IEnumerable) As String
        Return String.Join(",", list.Cast(Of Object)().Select(Function(o) If(TypeOf o Is UserDefinedTacProjectService, CType(o, UserDefinedTacProjectService).ServiceCode, CType(o, UserDefinedTacProjectActivity).ActivityCode)))
    End Function

    ''' <summary>
    ''' Seeds project 10 as an active default CONSULTING project of customer C100. It has FIXED
    ''' billing, a floor amount of 500, bill-to C100, attention customer C200, address 7 and product
    ''' 50. Tests append further statements to this string.
    ''' </summary>
    Private Const Project10 As String = "INSERT INTO USR_TAC_PROJECT (PROJECT_ID, PROJECT_CODE, PROJECT_TYPE, PROJECT_STATUS, PROJECT_OWNER, MAIN_MASTER_CUSTOMER_ID, MAIN_SUB_CUSTOMER_ID,
 DEFAULT_PROJECT_FLAG, PROJECT_START_DATE, PROJECT_END_DATE, BILL_MASTER_CUSTOMER_ID, BILL_SUB_CUSTOMER_ID, ATTENTION_MASTER_CUSTOMER_ID, ATTENTION_SUB_CUSTOMER_ID,
 BILL_ADDRESS_ID, PRODUCT_ID, PROJECT_BILLING_TYPE, FIXED_CAP_FLOOR_AMOUNT) VALUES (10, 'DEF', 'CONSULTING', 'ACTIVE', 'JDOE', 'C100', 0, 'Y', '2026-01-01 00:00:00',
 '2026-12-31 00:00:00', 'C100', 0, 'C200', 0, 7, 50, 'FIXED', 500);"

    <Fact>
    Public Sub NewProjectGetsItsTypesServicesAndActivitiesAndSaves()
        ' Code and description are given with padding so that the trimming done by their setters
        ' shows in the joined string below.
        Start()
        Dim projects = Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects")
        Dim project = CType(projects.AddNew(), UserDefinedTacProject)
        project.ProjectCode = " P1 "
        project.ProjectDescription = " First  "
        ' An unknown type is refused and leaves ProjectType empty. The staff list stays Nothing
        ' because it is built only once a valid type is set.
        project.ProjectType = "NOTYPE"
        Assert.Equal("", project.ProjectType)
        Assert.Null(project.StaffUserList)
        ' The padded type is trimmed and accepted. That assignment builds the four-row staff list
        ' and adds the type's AUDIT and TRAIN services.
        project.ProjectType = " CONSULTING "

        Assert.Equal(DataRowState.Added, project.SourceRow.RowState)
        Assert.Equal("PENDING_APPROVAL", project.ProjectStatusString)
        Assert.Equal("P1 First CONSULTING", $"{project.ProjectCode} {project.ProjectDescription} {project.ProjectType}")
        Assert.Equal({"User ID", "User Name", "Role"}, project.StaffUserList.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal(4, project.StaffUserList.Rows.Count)
        Assert.Equal("AUDIT,TRAIN", Codes(project.UserDefinedTacProjectServices))
        ' Saving writes the activities each service received from the type, ordered here as
        ' AUDIT/FIELD, AUDIT/REPORT, TRAIN/CLASS.
        Assert.True(Save(projects))
        Assert.Equal("P1|First|CONSULTING|PENDING_APPROVAL", Rows("SELECT PROJECT_CODE, PROJECT_DESCRIPTION, PROJECT_TYPE, PROJECT_STATUS FROM USR_TAC_PROJECT"))
        Assert.Equal("AUDIT|FIELD;AUDIT|REPORT;TRAIN|CLASS", Rows("SELECT SERVICE_CODE, ACTIVITY_CODE FROM USR_TAC_PROJECT_ACTIVITY ORDER BY 1, 2"))

        ' Once saved, the type is locked: the new value is ignored and CONSULTING stays.
        project.ProjectType = "MEMBERSHIP"
        Assert.Equal("CONSULTING", project.ProjectType)
    End Sub

    <Fact>
    Public Sub SyncServiceCodeAddsTheTypesMissingServicesAndActivitiesOnce()
        ' The seeded AUDIT service already has REPORT, plus EXTRA, an activity the type does not
        ' define.
        Start(Project10 & "INSERT INTO USR_TAC_PROJECT_SERVICE (PROJECT_ID, SERVICE_CODE) VALUES (10, 'AUDIT');
INSERT INTO USR_TAC_PROJECT_ACTIVITY (PROJECT_ID, SERVICE_CODE, ACTIVITY_CODE) VALUES (10, 'AUDIT', 'REPORT'), (10, 'AUDIT', 'EXTRA');")
        Dim projects = Load(10)
        Dim project = CType(projects(0), UserDefinedTacProject)
        ' Called twice to show that it only adds what is missing. The second call changes nothing:
        ' services stay AUDIT,TRAIN and no activity is duplicated.
        project.SyncServiceCode()
        project.SyncServiceCode()

        Assert.Equal("AUDIT,TRAIN", Codes(project.UserDefinedTacProjectServices))
        Assert.True(Save(projects))
        ' EXTRA survives because syncing does not remove rows. FIELD and the TRAIN service with
        ' CLASS are the only additions.
        Assert.Equal("AUDIT|EXTRA;AUDIT|FIELD;AUDIT|REPORT;TRAIN|CLASS", Rows("SELECT SERVICE_CODE, ACTIVITY_CODE FROM USR_TAC_PROJECT_ACTIVITY ORDER BY 1, 2"))
    End Sub

    <Fact>
    Public Sub BillingTypeSetsTheFixedCapFloorAmountState()
        ' FIXED billing with no floor amount must fail validation on save, under the
        ' FixedCapFloorAmountRequired key.
        Start(Project10 & "UPDATE USR_TAC_PROJECT SET FIXED_CAP_FLOOR_AMOUNT = NULL;")
        Dim projects = Load(10)
        Dim project = CType(projects(0), UserDefinedTacProject)
        Assert.False(Save(projects))
        Assert.Equal("PropertyIssue:FixedCapFloorAmountRequired", Issues(projects))

        ' HOURLY makes the amount read-only and no longer required, so the same data now saves.
        project.ProjectBillingType = New Code("HOURLY", "")
        Assert.True(Save(projects))
        Assert.True(project.ReadOnly("FixedCapFloorAmount"))
        project.FixedCapFloorAmount = 500
        ' NOBILLING zeroes the 500 just entered and lifts the read-only state.
        project.ProjectBillingTypeString = "NOBILLING"
        Assert.Equal(0D, project.FixedCapFloorAmount)
        Assert.False(project.ReadOnly("FixedCapFloorAmount"))
        ' A lowercase code still makes the amount required, so the billing type is matched without
        ' regard to case.
        project.ProjectBillingTypeString = "hourlyfixed"
        Assert.True(project.Required("FixedCapFloorAmount"))
    End Sub

    <Fact>
    Public Sub ProductIdReplacesTheRateCodesAndPricesOfANewProject()
        Start()
        Dim projects = Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects")
        Dim project = NewProject(projects)
        ' Setting product 60 first proves that a later product replaces, rather than adds to, the
        ' rate codes the earlier one brought. Only product 50's two rate codes remain.
        project.ProductId = 60
        project.ProductId = 50

        Assert.Equal("TAC-SVC - TAC services", project.ProductLabel)
        Assert.Equal(2, project.UserDefinedTacProjectRateCodes.Count)
        Assert.True(Save(projects))
        ' Each rate code takes its description from product 50. Each price (150 for SNR, 90 for
        ' STD) begins on the project's start date.
        Assert.Equal("50|LIST|SNR|Senior;50|LIST|STD|Standard", Rows("SELECT PRODUCT_ID, RATE_STRUCTURE, RATE_CODE, DESCRIPTION FROM USR_TAC_PROJECT_RATE_CODE ORDER BY 3"))
        Assert.Equal("SNR|USD|2026-01-01 00:00:00|150;STD|USD|2026-01-01 00:00:00|90", Rows("SELECT RATE_CODE, CURRENCY_CODE, PRICE_BEGIN_DATE, PRICE FROM USR_TAC_PROJECT_PRICING ORDER BY 1"))
    End Sub

    <Fact>
    Public Sub StartAfterEndIsRefusedUntilMended()
        Start()
        Dim projects = Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects")
        Dim project = NewProject(projects)
        ' An end date one day before the start date must block saving.
        project.ProjectEndDate = #2025-12-31#

        Assert.False(Save(projects))
        Assert.Equal("ProjectBeginEndDateValidationIssues:", Issues(projects))
        ' Date.MinValue stands for no end date. The save then passes, and the earlier issue is
        ' cleared rather than left behind.
        project.ProjectEndDate = Date.MinValue
        Assert.True(Save(projects))
        Assert.Equal("", Issues(projects))
    End Sub

    <Fact>
    Public Sub ADefaultProjectOnlyConflictsWithAnotherCoveringItsStartDate()
        ' Project 11 is a second default project of C100 that starts after project 10 ends.
        Start(Project10 & "INSERT INTO USR_TAC_PROJECT (PROJECT_ID, MAIN_MASTER_CUSTOMER_ID, MAIN_SUB_CUSTOMER_ID, DEFAULT_PROJECT_FLAG, PROJECT_START_DATE) VALUES (11, 'C100', 0, 'Y', '2028-01-01 00:00:00');")
        Dim projects = Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects")
        Dim project = NewProject(projects)
        project.MainMasterCustomerId = "C100"
        project.DefaultProjectFlag = True
        ' This start falls inside project 10's period, so a second default project for the same
        ' customer is refused.
        project.ProjectStartDate = #2026-06-01#

        Assert.False(Save(projects))
        Assert.Equal("ProjectDefaultFlagValidationIssues:", Issues(projects))
        ' Moved past project 10's end but before project 11 begins, the start is covered by no
        ' default project. A default project starting later does not count as covering it.
        project.ProjectStartDate = #2027-01-01#
        Assert.True(Save(projects))
        ' the saved project is not found as another default project of its own
        project.ProjectDescription = "again"
        Assert.True(Save(projects))
    End Sub

    <Fact>
    Public Sub ChangedOwnerAndStatusGoToTheProjectsTimeSlips()
        ' Slips 1 and 2 belong to project 10. Slip 3 belongs to project 11 and must stay
        ' untouched.
        Start(Project10 & "INSERT INTO USR_TAC_PROJECT_TIME_SLIP (TIME_SLIP_ID, PROJECT_ID, PROJECT_OWNER, PROJECT_STATUS) VALUES (1, 10, 'JDOE', 'ACTIVE'), (2, 10, 'JDOE', 'ACTIVE'), (3, 11, 'JDOE', 'ACTIVE');")
        Dim projects = Load(10)
        Dim project = CType(projects(0), UserDefinedTacProject)
        project.ProjectOwner = "ASMITH"
        project.ProjectStatusString = "CLOSED"

        Assert.True(Save(projects))
        ' Owner and status were copied only to project 10's slips, and only their concurrency ids
        ' moved. Slip 3 keeps the seeded value.
        Assert.Equal("1|ASMITH|CLOSED|3;2|ASMITH|CLOSED|3;3|JDOE|ACTIVE|1", Rows("SELECT TIME_SLIP_ID, PROJECT_OWNER, PROJECT_STATUS, CONCURRENCY_ID FROM USR_TAC_PROJECT_TIME_SLIP ORDER BY 1"))
        ' A save that leaves owner and status alone must not rewrite the slips, as the unchanged
        ' concurrency id of 3 shows.
        project.ProjectDescription = "unchanged owner"
        Assert.True(Save(projects))
        Assert.Equal("3", Text("SELECT CONCURRENCY_ID FROM USR_TAC_PROJECT_TIME_SLIP WHERE TIME_SLIP_ID = 1"))
    End Sub

    <Fact>
    Public Sub CopyProjectAddsAPendingCopyWithTheChosenParts()
        ' C100 has two RMA demographics: one with an end date holding 10 hours, and an open one
        ' holding 40. The copy must take the open one.
        Start(Project10 & "INSERT INTO CUS_DEMOGRAPHIC (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, DEMOGRAPHIC_CODE, DEMOGRAPHIC_SUBCODE, USER_D1, USER_D2, USER_N1) VALUES
 ('C100', 0, 'RMA', 'RMA', '2019-01-01 00:00:00', '2019-12-31 00:00:00', 10), ('C100', 0, 'RMA', 'RMA', '2020-01-01 00:00:00', NULL, 40);
INSERT INTO USR_TAC_PROJECT_LINKED_PROJECT (PROJECT_ID, LINKED_PROJECT_ID, LINK_TYPE) VALUES (10, 20, 'RELATED');
INSERT INTO USR_TAC_PROJECT_SERVICE (PROJECT_ID, SERVICE_CODE) VALUES (10, 'TRAIN');
INSERT INTO USR_TAC_PROJECT_RATE_CODE (PROJECT_ID, PRODUCT_ID, RATE_STRUCTURE, RATE_CODE) VALUES (10, 60, 'LIST', 'STD');
INSERT INTO USR_TAC_PROJECT_PRICING (PROJECT_ID, PRODUCT_ID, RATE_STRUCTURE, RATE_CODE, CURRENCY_CODE, PRICE_BEGIN_DATE, PRICE) VALUES (10, 60, 'LIST', 'STD', 'USD', '2026-01-01 00:00:00', 75);")
        Dim projects = Load(10)
        Dim source = CType(projects(0), UserDefinedTacProject)

        ' The four flags choose which parts come along. This call yields one linked project, the
        ' source's own TRAIN service in place of the type's, and two rate codes. The default flag
        ' is cleared and the status goes back to PENDING_APPROVAL.
        Assert.True(projects.CopyProject(source, "COPY", "Copy of DEF", #2027-01-01#, #2027-12-31#, True, True, True, False))
        Dim copy = CType(projects.GetCopiedProject(), UserDefinedTacProject)
        Assert.Equal("COPY|Copy of DEF|CONSULTING|PENDING_APPROVAL|False|40|JDOE|C100|FIXED", $"{copy.ProjectCode}|{copy.ProjectDescription}|{copy.ProjectType}|{copy.ProjectStatusString}|{copy.DefaultProjectFlag}|{copy.RMAHours:0}|{copy.ProjectOwner}|{copy.BillMasterCustomerId}|{copy.ProjectBillingTypeString}")
        Assert.Equal(1, copy.UserDefinedTacProjectLinkedProjects.Count)
        Assert.Equal("TRAIN", Codes(copy.UserDefinedTacProjectServices))
        Assert.Equal(2, copy.UserDefinedTacProjectRateCodes.Count)
        ' With only the last flag set, the copy gets the type's AUDIT,TRAIN services instead of
        ' the source's, a single rate code, and no end date.
        Assert.True(projects.CopyProject(source, "COPY2", "Second", #2027-01-01#, Date.MinValue, False, False, False, True))
        Assert.Equal("AUDIT,TRAIN", Codes(CType(projects.GetCopiedProject(), UserDefinedTacProject).UserDefinedTacProjectServices))
        Assert.Equal(1, CType(projects.GetCopiedProject(), UserDefinedTacProject).UserDefinedTacProjectRateCodes.Count)
        ' RemoveProject drops the most recent copy, so only the source and the first copy are
        ' saved.
        projects.RemoveProject()
        Assert.Equal(2, projects.Count)
        Assert.True(Save(projects))
        ' The saved copy is not a default project and holds the 40 RMA hours read at copy time.
        Assert.Equal("COPY|N|40", Rows("SELECT PROJECT_CODE, DEFAULT_PROJECT_FLAG, RMA_HOURS FROM USR_TAC_PROJECT WHERE PROJECT_ID <> 10"))
    End Sub

    <Fact>
    Public Sub RMAHoursComeFromTheMainCustomersActiveRMADemographic()
        ' C200's RMA demographic has subcode OTHER, so it must yield no hours.
        Start(Project10 & "INSERT INTO CUS_DEMOGRAPHIC (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, DEMOGRAPHIC_CODE, DEMOGRAPHIC_SUBCODE, USER_D1, USER_D2, USER_N1) VALUES
 ('C100', 0, 'RMA', 'RMA', '2020-01-01 00:00:00', NULL, 40), ('C200', 0, 'RMA', 'OTHER', '2020-01-01 00:00:00', NULL, 5);")
        Dim project = CType(Load(10)(0), UserDefinedTacProject)
        project.GetRMAValue()
        Assert.Equal(40D, project.RMAHours)
        ' After the main customer changes, GetRMAValue is called again. C200's only RMA row has
        ' the wrong subcode, so the hours fall to 0.
        project.MainMasterCustomerId = "C200"
        project.GetRMAValue()
        Assert.Equal(0D, project.RMAHours)
        ' RMA hours are shown for a MEMBERSHIP project but not for this CONSULTING one.
        Assert.False(project.IsRMAVisible)
        Dim member = NewProject(Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects"), "MEMBERSHIP")
        Assert.True(member.IsRMAVisible)
    End Sub

    <Fact>
    Public Sub UpdateTimeslipsChangesTransferredSlipsOnly()
        ' Project 12 requires slip descriptions and offers TRAIN/CLASS. Slip 1 has no contact,
        ' slip 2 stays untransferred, and slip 3 has its own contact.
        Start(Project10 & "INSERT INTO USR_TAC_PROJECT (PROJECT_ID, PROJECT_CODE, PROJECT_TYPE, PROJECT_OWNER, REQUIRE_TIMESLIP_DESCRIPTION_FLAG) VALUES (12, 'NEW', 'CONSULTING', 'ASMITH', 'Y');
INSERT INTO USR_TAC_PROJECT_SERVICE (PROJECT_ID, SERVICE_CODE) VALUES (12, 'TRAIN'); INSERT INTO USR_TAC_PROJECT_ACTIVITY (PROJECT_ID, SERVICE_CODE, ACTIVITY_CODE) VALUES (12, 'TRAIN', 'CLASS');
INSERT INTO USR_TAC_PROJECT_TIME_SLIP (TIME_SLIP_ID, PROJECT_ID, MEMBER_MASTER_CUSTOMER_ID, MEMBER_SUB_CUSTOMER_ID, CONTACT, REPORTED_HOURS, TIME_SLIP_DATE) VALUES
 (1, 10, 'C100', 0, NULL, 1, '2026-02-01 00:00:00'), (2, 10, 'C100', 0, 'Kept', 1, '2026-02-01 00:00:00'), (3, 10, 'C100', 0, 'Mine', 1, '2026-02-01 00:00:00');")
        Dim projects = Load(10)
        Dim project = CType(projects(0), UserDefinedTacProject)
        CType(project.UserDefinedTacProjectTimeSlips(0), UserDefinedTacProjectTimeSlip).IsTransfered = True
        CType(project.UserDefinedTacProjectTimeSlips(2), UserDefinedTacProjectTimeSlip).IsTransfered = True
        ' The first call moves transferred slips to member C200 and project 12 with TRAIN/CLASS.
        ' The second passes empty or zero values for those and only sets subsidiary C300. Empty
        ' arguments, including the blank activity code, must leave the earlier values alone.
        project.UpdateTimeslips("C200", 0, 12, "NEW", "", 0, "TRAIN", "CLASS")
        project.UpdateTimeslips("", 0, 0, "", "C300", 0, "", " ")

        Assert.True(Save(projects))
        ' Only slips 1 and 3 changed. Slip 1's missing contact became Front desk while slip 3 kept
        ' its own, and both got the description Transferred.
        Assert.Equal("1|C200|12|NEW|C300|TRAIN|CLASS|Front desk|Transferred;2|C100|10|||||Kept|;3|C200|12|NEW|C300|TRAIN|CLASS|Mine|Transferred",
                     Rows("SELECT TIME_SLIP_ID, MEMBER_MASTER_CUSTOMER_ID, PROJECT_ID, PROJECT_CODE, SUBSIDIARY_MASTER_CUSTOMER_ID, SERVICE_CODE, ACTIVITY_CODE, CONTACT, DESCRIPTION FROM USR_TAC_PROJECT_TIME_SLIP ORDER BY 1"))
    End Sub

    <Fact>
    Public Sub RelatedRecordsResolveAndCodeAndTypeLockOnceSaved()
        ' Each related-record property resolves from the ids seeded by Project10.
        Start(Project10)
        Dim project = CType(Load(10)(0), UserDefinedTacProject)

        Assert.Equal("Acme Corp|Acme Corp|Acme Corp|Jane Roe|7|TAC services",
                     $"{project.MainCustomerInfo.LabelName}|{project.ProjectEntityInfo.LabelName}|{project.ProjectBillToInfo.LabelName}|{project.ProjectAttentionCustomerInfo.LabelName}|{project.ProjectAttentionAddressInfo.CustomerAddressId}|{project.ProjectProductInfo.ShortName}")
        ' The attention address no longer resolves once the attention customer changes.
        project.AttentionMasterCustomerId = "C100"
        Assert.Null(project.ProjectAttentionAddressInfo)
        ' Code and type of a saved project are locked, so both assignments are ignored.
        project.ProjectCode = "OTHER"
        project.ProjectType = "MEMBERSHIP"
        Assert.Equal("DEF CONSULTING", $"{project.ProjectCode} {project.ProjectType}")
    End Sub

    <Fact>
    Public Sub ALinkIsMirroredOnTheLinkedProject()
        ' Projects 20 and 30 exist only as link targets.
        Start(Project10 & "INSERT INTO USR_TAC_PROJECT (PROJECT_ID, PROJECT_CODE) VALUES (20, 'LINKED'), (30, 'THIRD');")
        Dim projects = Load(10)
        Dim project = CType(projects(0), UserDefinedTacProject)
        Dim link = CType(project.UserDefinedTacProjectLinkedProjects.AddNew(), UserDefinedTacProjectLinkedProject)
        link.LinkedProjectId = 20
        link.LinkTypeString = "RELATED"
        ' Setting the linked id looks up the target project's code.
        Assert.Equal("LINKED", link.LinkedProjectCode)
        Assert.True(Save(projects))
        ' Saving also writes a mirror row from project 20 back to project 10, with the same link
        ' type.
        Assert.Equal("10|20|RELATED;20|10|RELATED", Rows("SELECT PROJECT_ID, LINKED_PROJECT_ID, LINK_TYPE FROM USR_TAC_PROJECT_LINKED_PROJECT ORDER BY 1"))

        ' Retargeting the link to project 30 and changing its type moves the mirror as well, so no
        ' row for project 20 remains.
        link.LinkedProjectId = 30
        link.LinkTypeString = "CHILD"
        Assert.True(Save(projects))
        Assert.Equal("10|30|CHILD|1;30|10|CHILD|2", Rows("SELECT PROJECT_ID, LINKED_PROJECT_ID, LINK_TYPE, CONCURRENCY_ID FROM USR_TAC_PROJECT_LINKED_PROJECT ORDER BY 1"))

        Assert.True(link.CanDelete)
        project.UserDefinedTacProjectLinkedProjects.Remove(link)
        ' Removing the link queues a delete request. The save carries it out for both the link and
        ' its mirror.
        Assert.Single(project.ListOfDeleteRequestForLinkedProjects)
        Assert.True(Save(projects))
        Assert.Equal("", Rows("SELECT * FROM USR_TAC_PROJECT_LINKED_PROJECT"))
        ' A link to the same project can be added again after deletion, and it is mirrored again.
        link = CType(project.UserDefinedTacProjectLinkedProjects.AddNew(), UserDefinedTacProjectLinkedProject)
        link.LinkedProjectId = 30
        link.LinkTypeString = "CHILD"
        Assert.True(link.CanDelete)
        Assert.True(Save(projects))
        Assert.Equal("10|30;30|10", Rows("SELECT PROJECT_ID, LINKED_PROJECT_ID FROM USR_TAC_PROJECT_LINKED_PROJECT ORDER BY 1"))
    End Sub

    <Fact>
    Public Sub ServicesAndActivitiesKeepOnlyActiveCodes()
        Start()
        Dim project = NewProject(Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects"))
        ' Index 1 is TRAIN, the second service CONSULTING brings. Its first activity is CLASS.
        Dim service = CType(project.UserDefinedTacProjectServices(1), UserDefinedTacProjectService)
        Dim activity = CType(service.UserDefinedTacProjectActivities(0), UserDefinedTacProjectActivity)

        Assert.Equal("TRAIN Training", $"{service.ServiceCode} {service.ServiceCodeDesc}")
        ' The activity offers the active codes CLASS and REPORT, in that order.
        Assert.Equal("CLASS,REPORT", String.Join(",", activity.ActivityCodeList.Select(Function(e) e.Code)))
        Assert.Equal("Class", activity.ActivityCodeDesc)
        ' An inactive or unknown code is refused, which clears both the code and its description.
        service.ServiceCode = "OLD"
        Assert.Equal("", service.ServiceCode)
        Assert.Equal("", service.ServiceCodeDesc)
    End Sub

    <Fact>
    Public Sub ANewPriceGetsTheOrganizationsCurrencyTodayAndAQuarterHourRate()
        Start()
        Dim project = NewProject(Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects"))
        ' The new price gets USD and today's date as its begin date without either being set.
        Dim rate = project.UserDefinedTacProjectRateCodes.AddNew()
        rate.ProductId = 50
        rate.RateStructure = "LIST"
        rate.RateCode = "STD"
        Dim price = CType(rate.UserDefinedTacProjectPricingList.AddNew(), UserDefinedTacProjectPricing)
        price.Price = 10.1D

        Assert.Equal($"USD {Date.Today:yyyy-MM-dd}", $"{price.CurrencyCodeString} {price.PriceBeginDate:yyyy-MM-dd}")
        ' The quarter-hour rate is the price over four: 10.1 / 4 = 2.525. It shows as 2.53, not
        ' the to-even 2.52.
        Assert.Equal(2.53D, price.QuarterHourRate)
    End Sub

    <Fact>
    Public Sub PricingValidationClosesEarlierPeriodsAndRefusesBadDates()
        Start()
        Dim projects = Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects")
        Dim rate = NewProject(projects).UserDefinedTacProjectRateCodes.AddNew()
        rate.ProductId = 50
        rate.RateStructure = "LIST"
        rate.RateCode = "STD"
        Dim prices = rate.UserDefinedTacProjectPricingList
        Dim first = prices.AddNew()
        first.PriceBeginDate = #2026-01-01#
        Dim second = prices.AddNew()
        second.PriceBeginDate = #2026-07-01#
        Assert.True(Save(projects))
        ' Saving closes the first period on the day before the second begins and leaves the last
        ' period open.
        Assert.Equal("2026-01-01 00:00:00|2026-06-30 00:00:00;2026-07-01 00:00:00|", Rows("SELECT PRICE_BEGIN_DATE, PRICE_END_DATE FROM USR_TAC_PROJECT_PRICING ORDER BY 1"))

        Dim same = prices.AddNew()
        same.PriceBeginDate = #2026-07-01#
        ' A second price with the same begin date is refused under InvalidDateSetupIssue.
        Assert.False(Save(projects))
        Assert.Equal("InvalidDateSetupIssue:", Issues(projects))
        prices.Remove(same)
        ' An end date before the period's own begin date gives InvalidDateIssue with the Warning1
        ' key.
        second.PriceEndDate = #2026-06-01#
        Assert.False(Save(projects))
        Assert.Contains("InvalidDateIssue:Warning1", Issues(projects))

        ' Adds open-ended prices under two different rate codes of project 1, directly in the
        ' database.
        Sql("INSERT INTO USR_TAC_PROJECT_RATE_CODE (PROJECT_ID, PRODUCT_ID, RATE_STRUCTURE, RATE_CODE) VALUES (1, 50, 'LIST', 'SNR');
INSERT INTO USR_TAC_PROJECT_PRICING (PROJECT_ID, PRODUCT_ID, RATE_STRUCTURE, RATE_CODE, CURRENCY_CODE, PRICE_BEGIN_DATE) VALUES
 (1, 50, 'LIST', 'SNR', 'USD', '2025-06-01 00:00:00'), (1, 50, 'LIST', 'STD', 'USD', '2025-01-01 00:00:00');")
        Dim all = Collection(Of UserDefinedTacProjectPricingList)("UserDefinedTacProjectPricingList")
        all.Filter.Add("ProjectId", 1)
        all.Fill()
        ' The pricing list, loaded on its own outside any project, saves with these rows without
        ' raising a date issue.
        Assert.True(Save(all))
    End Sub

End Class
