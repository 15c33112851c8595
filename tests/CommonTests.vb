Imports TIMSS
Imports TIMSS.SqlObjects

''' <summary>
''' Each test below calls Start first where it reads the database, because Start builds a fresh
''' seeded database. Only the date-overlap test skips it, since it needs no data.
''' </summary>
Public Class CommonTests

    ''' <summary>
    ''' Turns a code list into one string by writing each entry as "Code:Description" and joining
    ''' them with commas, so one Assert.Equal checks both the order and the content, e.g. "A:A,B:B".
    ''' </summary>
    Private Shared Function Codes(list As TIMSS.API.Core.ICodeList) As String
        Return String.Join(",", list.Select(Function(e) e.Code & ":" & e.Description))
    End Function

    <Fact>
    Public Sub StoredProceduresReturnTheirDataOrTheirError()
        ' The seed already has an active CORPORATE link where C100 is PARENT of C300; this adds an
        ' inactive one ('N') from C200 to C201, so the later lookups can tell active links from
        ' inactive ones.
        Start("INSERT INTO CUS_RELATIONSHIP (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, RELATED_MASTER_CUSTOMER_ID, RELATED_SUB_CUSTOMER_ID, RELATIONSHIP_TYPE, RELATIONSHIP_CODE, RECIPROCAL_CODE, ACTIVE_FLAG)
 VALUES ('C200', 0, 'C201', 0, 'CORPORATE', 'PARENT', 'SUBSIDIARY', 'N');")
        Dim errorMessage = ""
        Dim solicitation As New StoredProcedureParameterItems From {New StoredProcedureParameterItem("IP_MASTER_CUSTOMER_ID", "C100"), New StoredProcedureParameterItem("IP_SUB_CUSTOMER_ID", 0),
            New StoredProcedureParameterItem("IP_ALLOW_EMPLOYEE_SOLICITATION_FLAG", "N"), New StoredProcedureParameterItem("IP_USER_ID", "ADMIN")}
        ' The procedure fills errorMessage by reference: a known procedure gives back a data set
        ' with no tables and leaves the message empty.
        Assert.Empty(OBNORACommon.ExecuteStoredProcedure("USR_UPDATE_ALLOW_EMPLOYEE_SOLICITATION_SP", solicitation, errorMessage).Tables)
        Assert.Equal("", errorMessage)
        ' An unknown procedure name gives Nothing instead of a data set and writes some error text
        ' into the same variable.
        Assert.Null(OBNORACommon.ExecuteStoredProcedure("USR_NO_SUCH_SP", New StoredProcedureParameterItems(), errorMessage))
        Assert.NotEqual("", errorMessage)

        ' From the seed's active link, C300 resolves to its parent C100 as the member and to
        ' itself as the subsidiary.
        Dim subsidiary = OBNORACommon.GetMemberAndSubsidiaryInfo("C300", 0)
        Assert.Equal("C100 0 C300 0", $"{subsidiary.MemberMasterCustomerId} {subsidiary.MemberSubCustomerId} {subsidiary.SubsidiaryMasterCustomerId} {subsidiary.SubsidiarySubCustomerId}")
        ' C201 is only in the inactive link, so it is its own member and the subsidiary id is
        ' blank; interpolating that blank id gives the two spaces in "C201 0  0".
        Dim member = OBNORACommon.GetMemberAndSubsidiaryInfo("C201", 0)
        Assert.Equal("C201 0  0", $"{member.MemberMasterCustomerId} {member.MemberSubCustomerId} {member.SubsidiaryMasterCustomerId} {member.SubsidiarySubCustomerId}")
        ' A sub customer id of Integer.MinValue yields Nothing rather than an info object.
        Assert.Null(OBNORACommon.GetMemberAndSubsidiaryInfo("C100", Integer.MinValue))
    End Sub

    <Fact>
    Public Sub TheDefaultProjectIsTheMembersOpenOneWithTheLowestId()
        ' For C100/0, project 5 is CLOSED, 4 is not flagged default and 3 belongs to sub customer
        ' 1, so of the ACTIVE default projects 6 and 7 the lower id, 6, is expected.
        Start("INSERT INTO USR_TAC_PROJECT (PROJECT_ID, MAIN_MASTER_CUSTOMER_ID, MAIN_SUB_CUSTOMER_ID, DEFAULT_PROJECT_FLAG, PROJECT_STATUS) VALUES
 (7, 'C100', 0, 'Y', 'ACTIVE'), (5, 'C100', 0, 'Y', 'CLOSED'), (6, 'C100', 0, 'Y', 'ACTIVE'), (4, 'C100', 0, 'N', 'ACTIVE'), (3, 'C100', 1, 'Y', 'ACTIVE');")
        Assert.Equal(6L, OBNORACommon.GetDefaultProject(Org, Unit, "C100", 0).ProjectId)
        ' A customer with no projects, and an empty customer id, both give Nothing.
        Assert.Null(OBNORACommon.GetDefaultProject(Org, Unit, "C200", 0))
        Assert.Null(OBNORACommon.GetDefaultProject(Org, Unit, "", 0))
    End Sub

    <Fact>
    Public Sub CustomerLabelNames()
        Start()
        ' C100/1 does not exist, so its label interpolates as empty, which leaves nothing after
        ' the bar in "Acme Corp|".
        Assert.Equal("Acme Corp|", $"{OBNORACommon.GetCustomerLabelName("C100", 0)}|{OBNORACommon.GetCustomerLabelName("C100", 1)}")
    End Sub

    <Fact>
    Public Sub DateRangesOverlapWhenTheyShareADay()
        ' End dates count as inclusive: ranges that both contain Jan 31 overlap, while one that
        ' ends Jan 30 does not touch one that starts Jan 31.
        Assert.True(OBNORACommon.IsDateOverlap(#2026-01-01#, #2026-01-31#, #2026-01-31#, #2026-02-28#))
        Assert.False(OBNORACommon.IsDateOverlap(#2026-01-01#, #2026-01-30#, #2026-01-31#, #2026-02-28#))
        Assert.True(OBNORACommon.IsDateOverlap(#2026-01-10#, #2026-01-20#, #2026-01-01#, #2026-01-31#))
        ' Date.MinValue as an end date stands for no end: a range open from 2026-01-01 reaches
        ' January 2030, but one starting 2030-02-01 lies wholly after 2030-01-31.
        Assert.True(OBNORACommon.IsDateOverlap(#2026-01-01#, Date.MinValue, #2030-01-01#, #2030-01-31#))
        Assert.False(OBNORACommon.IsDateOverlap(#2030-02-01#, Date.MinValue, #2030-01-01#, #2030-01-31#))
    End Sub

    <Fact>
    Public Sub ProjectTypesOfAUsersSlipsLeaveOutExcludedProjects()
        ' JDOE owns active types B and A and a CLOSED type C; other owners own D and E. The
        ' expected "A:A,B:B" therefore drops the closed type and other owners' types, and lists
        ' each code once in code order.
        Start("INSERT INTO USR_TAC_PROJECT_TIME_SLIP (TIME_SLIP_ID, PROJECT_OWNER, PROJECT_TYPE, PROJECT_STATUS) VALUES
 (1, 'JDOE', 'B', 'ACTIVE'), (2, 'JDOE', 'A', 'ACTIVE'), (3, 'jdoe', 'A', 'ACTIVE'), (4, 'JDOE', 'C', 'CLOSED'), (5, 'ASMITH', 'D', 'ACTIVE'), (6, 'O''NEIL', 'E', 'ACTIVE');")
        Assert.Equal("A:A,B:B", Codes(OBNORACommon.GetProjectTypeCode("JDOE")))
        ' An owner name holding a single quote must still find its own slip.
        Assert.Equal("E:E", Codes(OBNORACommon.GetProjectTypeCode("O'NEIL")))
    End Sub

    <Fact>
    Public Sub ASubsidiaryIsJoinedByAnActiveCorporateParentRelationship()
        Start()
        ' The seed link only counts in its own direction: C100 is the parent and C300 the
        ' subsidiary, never the reverse.
        Assert.True(OBNORACommon.IsSubsidiaryMasterCustomerIdExists("C100", 0, "C300", 0))
        Assert.False(OBNORACommon.IsSubsidiaryMasterCustomerIdExists("C300", 0, "C100", 0))
        ' Once every relationship is made inactive, the same pair no longer counts as parent and
        ' subsidiary.
        Sql("UPDATE CUS_RELATIONSHIP SET ACTIVE_FLAG = 'N'")
        Assert.False(OBNORACommon.IsSubsidiaryMasterCustomerIdExists("C100", 0, "C300", 0))
    End Sub

    <Fact>
    Public Sub ActiveCodesAsATable()
        Start()
        Dim table = OBNORACommon.GetActiveAppCodeListAsTable("USR", "TIME_SLIP_STATUS")
        Assert.Equal("Code,Description", String.Join(",", table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
        ' The seed has TIME_SLIP_STATUS codes PENDING, APPROVED and BILLED active, and OLD
        ' inactive, so OLD is left out and the rest come back sorted by code.
        Assert.Equal("APPROVED=Approved,BILLED=Billed,PENDING=Pending", String.Join(",", table.Rows.Cast(Of DataRow)().Select(Function(r) $"{r(0)}={r(1)}")))
        ' GetChanges returns Nothing when the table holds no added, changed or deleted rows, so
        ' the rows must be loaded in an accepted state.
        Assert.Null(table.GetChanges())
    End Sub

End Class
