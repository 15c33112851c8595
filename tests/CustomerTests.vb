Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.CustomerInfo
Imports TIMSS.API.UserMSECPERSONIFY.OrderInfo
Imports TIMSS.API.UserMSECPERSONIFY.ProductInfo
Imports TIMSS.API.UserMSECPERSONIFY.TranscriptInfo
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo
Imports TIMSS.API.UserMSECPERSONIFY.WebInfo

''' <summary>
''' Each test calls Start with its own SQL added to the seed, then loads business objects through
''' the cache loader. Most tests check the database after Save rather than the in-memory objects.
''' </summary>
Public Class CustomerTests

    ''' <summary>
    ''' Loads customers filtered by master id through the cache loader, passing the framework
    ''' interface type, and returns them as the user-level Customers collection the tests cast items
    ''' from.
    ''' </summary>
    Private Shared Function Customers(master As String) As TIMSS.API.User.CustomerInfo.Customers
        Return Cached(Of TIMSS.API.User.CustomerInfo.Customers)(GetType(TIMSS.API.CustomerInfo.ICustomers), "MasterCustomerId", master)
    End Function

    ''' <summary>C200 and C201 are employees of the company C100.</summary>
    Private Const Employees As String = "INSERT INTO CUSTOMER (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, LABEL_NAME, RECORD_TYPE, USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG) VALUES ('C201', 0, 'Jim Poe', 'I', 'N');
INSERT INTO CUS_RELATIONSHIP (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, RELATED_MASTER_CUSTOMER_ID, RELATED_SUB_CUSTOMER_ID, RELATIONSHIP_TYPE, RELATIONSHIP_CODE, RECIPROCAL_CODE, PRIMARY_EMPLOYER_FLAG, BEGIN_DATE) VALUES
 ('C200', 0, 'C100', 0, 'EMPLOYMENT', 'Employee', 'EMPLOYER', 'Y', '2020-01-01 00:00:00'), ('C201', 0, 'C100', 0, 'EMPLOYMENT', 'Employee', 'EMPLOYER', 'Y', '2020-01-01 00:00:00'),
 ('C100', 0, 'C200', 0, 'EMPLOYMENT', 'Employer', 'EMPLOYEE', 'N', '2020-01-01 00:00:00');"

    <Fact>
    Public Sub SolicitationMessagesFollowRecordTypeAndFlag()
        ' In this data C100 is a company, C200 is an individual whose flag is not set, and C201 is
        ' an individual whose flag is 'N'.
        Start(Employees)
        Dim company = CType(Customers("C100")(0), Customer)
        Dim allowed = CType(Customers("C200")(0), Customer)
        Dim blocked = CType(Customers("C201")(0), Customer)
        ' The expected pattern is "False True" for the company and for C200, but "True False" for
        ' C201: the blocked message shows, and the control is withheld, only for the individual
        ' whose flag is 'N'.
        Assert.Equal("False True|False True|True False", $"{company.CanShowSolicitationBlockedMessage} {company.AllowSolicitationControlToEmployee}|{allowed.CanShowSolicitationBlockedMessage} {allowed.AllowSolicitationControlToEmployee}|{blocked.CanShowSolicitationBlockedMessage} {blocked.AllowSolicitationControlToEmployee}")
    End Sub

    <Fact>
    Public Sub TimeSlipPagesShowTheMembersSlipsOfTheLastYearNewestFirst()
        ' Builds 13 slips for C100: slip i is dated i*30 days ago, with staff Si and i hours. S1
        ' is therefore the newest (30 days) and S13 the oldest (390 days).
        Dim slips = String.Join(",", Enumerable.Range(1, 13).Select(Function(i) $"('C100', 0, '{Date.Today.AddDays(-i * 30):yyyy-MM-dd} 00:00:00', 'S{i}', {i})"))
        ' The extra slip for C200 is dated today; it would come first if the member filter let it
        ' through.
        Start($"INSERT INTO USR_TAC_PROJECT_TIME_SLIP (MEMBER_MASTER_CUSTOMER_ID, MEMBER_SUB_CUSTOMER_ID, TIME_SLIP_DATE, STAFF_USER_ID, REPORTED_HOURS) VALUES {slips}, ('C200', 0, '{Date.Today:yyyy-MM-dd} 00:00:00', 'X', 1);")
        Dim customer = CType(Customers("C100")(0), Customer)
        ' With no parameter set, the main page expects the ten newest slips, S1 to S10.
        Assert.Equal("S1,S2,S3,S4,S5,S6,S7,S8,S9,S10", String.Join(",", customer.TimeSlipsForMainPage.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) r("STAFF_USER_ID"))))
        ' The detail page keeps S12 at 360 days old but drops S13 at 390 days.
        Assert.Equal("S1,S2,S3,S4,S5,S6,S7,S8,S9,S10,S11,S12", String.Join(",", customer.TimeSlipsForDetailPage.Select(Function(s) s.StaffUserId)))

        ' Setting DEFAULT_NO_OF_TIME_SLIP_ON_CRM360 to 3 is checked on a freshly loaded customer,
        ' which then shows three rows.
        Sql("INSERT INTO APP_PARAMETER (SUBSYSTEM, PARAMETER_NAME, PARAMETER_VALUE) VALUES ('USR', 'DEFAULT_NO_OF_TIME_SLIP_ON_CRM360', '3')")
        Assert.Equal(3, CType(Customers("C100")(0), Customer).TimeSlipsForMainPage.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub ACompanysChangedFlagGoesToItsEmployees()
        Start(Employees)
        Dim companies = Customers("C100")
        Dim company = CType(companies(0), Customer)
        ' Turning the company flag off and saving is expected to write 'N' to both employees. C300
        ' keeps 'Y' because it is linked to C100 only as a subsidiary, not through EMPLOYMENT.
        company.UserDefinedAllowEmployeeSolicitationFlag = False
        Assert.True(Save(companies))
        Assert.Equal("C100|N;C200|N;C201|N;C300|Y", Rows("SELECT MASTER_CUSTOMER_ID, USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG FROM CUSTOMER ORDER BY 1"))

        ' Turning the flag back on writes 'Y' to C201 as well, even though C201 started as 'N'.
        company.UserDefinedAllowEmployeeSolicitationFlag = True
        company.LabelName = "Acme Inc"
        Assert.True(Save(companies))
        Assert.Equal("C100|Y;C200|Y;C201|Y;C300|Y", Rows("SELECT MASTER_CUSTOMER_ID, USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG FROM CUSTOMER ORDER BY 1"))
        company.LabelName = "Acme Ltd"
        ' C201 is set back to 'N' behind the collection's back. The save below only changes the
        ' label, and C201 must stay 'N', so employees are only overwritten when the company's flag
        ' itself changes.
        Sql("UPDATE CUSTOMER SET USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG = 'N' WHERE MASTER_CUSTOMER_ID = 'C201'")
        Assert.True(Save(companies))
        Assert.Equal("N", Text("SELECT USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG FROM CUSTOMER WHERE MASTER_CUSTOMER_ID = 'C201'"))
    End Sub

    <Fact>
    Public Sub ANewEmploymentTurnsOnTheOBNORAOptInsAndSetsTheSolicitationFlags()
        ' The setup gives C100 flag 'N' and one NEWS interest area with three subcodes. WEEKLY's
        ' OPTION_2 list is "ABC,OBNORA", DAILY's is "OBNORA2" and MONTHLY's is "OBNORA". C200
        ' already has opt-in row 5 for MONTHLY, opted out.
        Start("UPDATE CUSTOMER SET USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG = 'N' WHERE MASTER_CUSTOMER_ID = 'C100';
INSERT INTO APP_CODE (SUBSYSTEM, TYPE, CODE, DESCR) VALUES ('CUS', 'OPT_IN_INTEREST_AREA', 'NEWS', 'News');
INSERT INTO APP_SUBCODE (SUBSYSTEM, TYPE, CODE, SUBCODE, DESCR, OPTION_2) VALUES ('CUS', 'OPT_IN_INTEREST_AREA', 'NEWS', 'WEEKLY', 'Weekly', 'ABC,OBNORA'),
 ('CUS', 'OPT_IN_INTEREST_AREA', 'NEWS', 'DAILY', 'Daily', 'OBNORA2'), ('CUS', 'OPT_IN_INTEREST_AREA', 'NEWS', 'MONTHLY', 'Monthly', 'OBNORA');
INSERT INTO CUS_OPT_IN (CUS_OPT_IN_ID, MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, OPTION_SHORT_NAME, OPTION_SHORT_SUBNAME, OPTED_IN_FLAG, OPTED_OUT_DATE) VALUES (5, 'C200', 0, 'NEWS', 'MONTHLY', 'N', '2025-01-01 00:00:00');")
        Dim people = Customers("C200")
        Dim person = CType(people(0), Customer)
        ' A new primary EMPLOYMENT link to C100 is what the save reacts to.
        Dim employment = person.Relationships.AddNew()
        employment.RelatedMasterCustomerId = "C100"
        employment.RelationshipTypeString = "EMPLOYMENT"
        employment.RelationshipCodeString = "EMPLOYEE"
        employment.ReciprocalCodeString = "EMPLOYER"
        employment.PrimaryEmployerFlag = True
        employment.BeginDate = #2024-01-01#

        Assert.True(Save(people))
        ' Row 5 is reused and turned back to 'Y' with today's date, its opt-out date cleared. Row
        ' 6 is added for WEEKLY, whose list holds "OBNORA" as one item. DAILY gets no row, since
        ' "OBNORA2" is not an exact match.
        Assert.Equal($"5|NEWS|MONTHLY|Y|{Date.Today:yyyy-MM-dd} 00:00:00|;6|NEWS|WEEKLY|Y|{Date.Today:yyyy-MM-dd} 00:00:00|", Rows("SELECT CUS_OPT_IN_ID, OPTION_SHORT_NAME, OPTION_SHORT_SUBNAME, OPTED_IN_FLAG, OPTED_IN_DATE, OPTED_OUT_DATE FROM CUS_OPT_IN ORDER BY 1"))
        ' The person takes the employer's 'N' into the employee flag, and solicitation, e-mail and
        ' the removal date (today) are set with it.
        Assert.Equal($"N|N|N|{Date.Today:yyyy-MM-dd}", Text("SELECT USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG || '|' || ALLOW_SOLICITATION_FLAG || '|' || ALLOW_EMAIL_FLAG || '|' || substr(SOLICITATION_REMOVAL_DATE, 1, 10) FROM CUSTOMER WHERE MASTER_CUSTOMER_ID = 'C200'"))

        ' Reloads the person so the second change starts from the saved state.
        people = Customers("C200")
        person = CType(people(0), Customer)
        Dim contact = person.Relationships.AddNew()
        contact.RelatedMasterCustomerId = "C100"
        contact.RelationshipTypeString = "CONTACT"
        contact.RelationshipCodeString = "WEB_ACCESS"
        contact.ReciprocalCodeString = "EMPLOYER"
        contact.BeginDate = #2024-01-01#
        Assert.True(Save(people))
        ' A CONTACT link to the same company is expected to leave the employee flag 'Y' and
        ' solicitation 'N', and to add no opt-in rows, so the count stays 2.
        Assert.Equal("Y|N|2", Text("SELECT USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG || '|' || ALLOW_SOLICITATION_FLAG || '|' || (SELECT COUNT(*) FROM CUS_OPT_IN) FROM CUSTOMER WHERE MASTER_CUSTOMER_ID = 'C200'"))
    End Sub

    <Fact>
    Public Sub PurchaseOrderNumbersRefuseOverlapsAndEndsBeforeBegins()
        ' The existing TAC number PO-1 runs from Jan 1 to Jun 30, 2026.
        Start("INSERT INTO USR_PURCHASE_ORDER_NO (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, PO_NUMBER, PO_TYPE, BEGIN_DATE, END_DATE) VALUES ('C200', 0, 'PO-1', 'TAC', '2026-01-01 00:00:00', '2026-06-30 00:00:00');")
        Dim people = Customers("C200")
        Dim numbers = CType(people(0), Customer).UserDefinedPurchaseOrderNumbers
        Dim number = CType(numbers.AddNew(), UserDefinedPurchaseOrderNumber)
        number.PONumber = "PO-1"
        ' The number is blanked after being set, and the overlap issues are still expected, so the
        ' date check does not depend on the number's text.
        number.PONumber = " "
        number.POTypeString = "TAC"
        ' A begin date of Jun 30 shares the existing period's last day, which counts as an
        ' overlap; two issues of that class are expected, each with an empty issue type.
        number.BeginDate = #2026-06-30#
        Assert.False(Save(people))
        Assert.Equal("PONumberDateOverlappingValidationIssues:,PONumberDateOverlappingValidationIssues:", Issues(people))

        number.BeginDate = #2026-07-01#
        number.EndDate = #2026-06-30#
        Assert.False(Save(people))
        ' Contains rather than Equal, because an end before the begin may come with other issues
        ' on the same save.
        Assert.Contains("PONumberValidationIssues:", Issues(people))
        ' Date.MinValue clears the end date, which removes the date issue. The 31-character number
        ' then leaves only the length issue.
        number.EndDate = Date.MinValue
        number.PONumber = New String("1"c, 31)
        Assert.False(Save(people))
        Assert.Equal("PropertyIssue:PONumberMaxLength", Issues(people))
        number.PONumber = "PO-1"
        Assert.True(Save(people))
        ' The new row gets id 2, and its missing end date is stored as null, which Rows renders as
        ' the empty text after the last bar.
        Assert.Equal("PO-1|2026-07-01 00:00:00|", Rows("SELECT PO_NUMBER, BEGIN_DATE, END_DATE FROM USR_PURCHASE_ORDER_NO WHERE PURCHASE_ORDER_NO_ID = 2"))
    End Sub

    ''' <summary>C200 has the current TAC purchase order PO-1, an ended one and one of another type.</summary>
    Private Const PurchaseOrders As String = "INSERT INTO USR_PURCHASE_ORDER_NO (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, PO_NUMBER, PO_TYPE, BEGIN_DATE, END_DATE) VALUES
 ('C200', 0, 'PO-1', 'TAC', '2026-01-01 00:00:00', NULL), ('C200', 0, 'PO-OLD', 'TAC', '2025-01-01 00:00:00', '2025-12-31 00:00:00'), ('C200', 0, 'PO-X', 'OTHER', '2026-01-01 00:00:00', NULL);"

    ''' <summary>
    ''' Adds an order billed to C200, the customer that owns the purchase orders of this setup.
    ''' </summary>
    Private Shared Function NewOrder(orders As OrderMasters) As OrderMaster
        Dim order = CType(orders.AddNew(), OrderMaster)
        order.BillMasterCustomerId = "C200"
        Return order
    End Function

    Private Shared Function Orders() As OrderMasters
        ' No filters, so the cache loader is given an empty filter array.
        Return Cached(Of OrderMasters)(GetType(TIMSS.API.OrderInfo.IOrderMasters))
    End Function

    <Fact>
    Public Sub TheFirstProductSuggestsTheCustomersSingleCurrentPurchaseOrder()
        Start(PurchaseOrders)
        Dim order = NewOrder(Orders())
        ' Product 50 is of class SERVICES, whose OPTION_3 in the seed is 'TAC'. Of C200's numbers,
        ' PO-OLD has ended and PO-X is of type OTHER, so PO-1 is the only one to suggest.
        order.AddProduct(50)
        Assert.Equal("PO-1", order.PONumber)
        order.PONumber = "MINE"
        ' A number the user typed is kept when a further product is added.
        order.AddProduct(50)
        Assert.Equal("MINE", order.PONumber)

        ' A second open TAC number leaves no single number to suggest. The first product is then
        ' expected to clear even the number the user set before it, giving "".
        Sql("INSERT INTO USR_PURCHASE_ORDER_NO (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, PO_NUMBER, PO_TYPE, BEGIN_DATE) VALUES ('C200', 0, 'PO-2', 'TAC', '2026-02-01 00:00:00')")
        Dim second = NewOrder(Orders())
        second.PONumber = "MINE"
        second.AddProduct(50)
        Assert.Equal("", second.PONumber)
    End Sub

    <Fact>
    Public Sub SavingAnOrderRecordsANewPurchaseOrderNumber()
        Start(PurchaseOrders & $"INSERT INTO USR_PURCHASE_ORDER_NO (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, PO_NUMBER, PO_TYPE, BEGIN_DATE) VALUES ('C200', 0, 'PO-NEXT', 'TAC', '{Date.Today.AddDays(10):yyyy-MM-dd} 00:00:00');")
        Dim orders = CustomerTests.Orders()
        ' Four TAC orders use, in turn, a current number (PO-1), an unknown one (PO-NEW), one not
        ' yet begun (PO-NEXT) and an ended one (PO-OLD). The fifth order carries the book product
        ' 60 and gets "BOOKS".
        For Each po In {"PO-1", "PO-NEW", "PO-NEXT", "PO-OLD"}
            Dim order = NewOrder(orders)
            order.AddProduct(50)
            order.PONumber = po
        Next
        NewOrder(orders).AddProduct(60)
        orders(4).PONumber = "BOOKS"

        Assert.True(Save(orders))
        ' Only rows written by the save have ADDOPER set. PO-1 is not recorded again and BOOKS, on
        ' a non-TAC order, not at all. PO-NEXT gets a row that begins today and ends 9 days ahead,
        ' the day before its own planned begin.
        Assert.Equal($"PO-NEW|TAC|{Date.Today:yyyy-MM-dd} 00:00:00||ADMIN;PO-NEXT|TAC|{Date.Today:yyyy-MM-dd} 00:00:00|{Date.Today.AddDays(9):yyyy-MM-dd} 00:00:00|ADMIN;PO-OLD|TAC|{Date.Today:yyyy-MM-dd} 00:00:00||ADMIN",
                     Rows("SELECT PO_NUMBER, PO_TYPE, BEGIN_DATE, END_DATE, ADDOPER FROM USR_PURCHASE_ORDER_NO WHERE ADDOPER IS NOT NULL ORDER BY 1"))
    End Sub

    <Fact>
    Public Sub TheAttentionCustomerFollowsTheBillToCustomer()
        Start()
        Dim orders = CustomerTests.Orders()
        Dim order = NewOrder(orders)
        ' Filling from the bill-to customer C200 sets the attention customer, address 7 and
        ' e-mail, and loads its info objects.
        Assert.True(order.SetCustomerInfo(True))
        Assert.Equal("C200|7|jane@acme.test|Jane Roe|7", $"{order.UserDefinedAttentionMasterCustomerId}|{order.UserDefinedAttentionAddressId}|{order.UserDefinedAttentionEmailAddress}|{order.AttentionCustomerInfo.LabelName}|{order.AttentionAddressDetailInfo.CustomerAddressId}")

        order.BillMasterCustomerId = "C100"
        order.BillAddressId = 8
        ' Without a responder the attention customer stays C200 after the bill-to changes to C100.
        order.SetCustomerInfo(True)
        Assert.Equal("C200", order.UserDefinedAttentionMasterCustomerId)
        ' With a responder, IssuesCollection.Add answers each issue that requires a response and
        ' offers responses with its default one. Asked again, the attention customer then follows
        ' to C100 and address 8, and no issue is left on the collection.
        TIMSS.Global.IssueResponder = Function(issue) issue.Responses.DefaultResponse
        order.SetCustomerInfo(True)
        Assert.Equal("C100|8|office@acme.test|Acme Corp", $"{order.UserDefinedAttentionMasterCustomerId}|{order.UserDefinedAttentionAddressId}|{order.UserDefinedAttentionEmailAddress}|{order.AttentionCustomerInfo.LabelName}")
        Assert.Equal(0, orders.ValidationIssues.Count)

        order.PONumber = "PO-9"
        ' The credit check passes before validation, fails once on the first call after Validate,
        ' and passes again on the next call.
        Assert.True(order.IsCustomerCreditValid())
        order.Validate()
        Assert.False(order.IsCustomerCreditValid())
        Assert.True(order.IsCustomerCreditValid())
    End Sub

    <Fact>
    Public Sub CopyProductCopiesEducationAndTACRateRoles()
        ' Product 50 gets an education row, two CE credits and two TAC rate roles, all of which
        ' the copy must carry over.
        Start("INSERT INTO PRODUCT_EDUCATION (PRODUCT_ID, PROGRAM_ID, COURSE_CODE, SPONSOR_MASTER_CUSTOMER, SPONSOR_SUB_CUSTOMER, GENERATE_EXAM_ID_FLAG) VALUES (50, 'PRG', 'TAC-SVC', 'C100', 0, 'Y');
INSERT INTO PRODUCT_EDUCATION_CE (PRODUCT_ID, CE_CREDIT_TYPE_CODE, CE_CREDITS) VALUES (50, 'CPE', 2.5), (50, 'CLE', 1);
INSERT INTO USR_TAC_PRODUCT_RATE_ROLE (PRODUCT_ID, RATE_STRUCTURE, RATE_CODE, ROLE_CODE_ID, ROLE_CODE, ACTIVITY_CODE) VALUES (50, 'LIST', 'STD', 3, 'CONSULTANT', 'FIELD'), (50, 'LIST', 'SNR', 4, 'MANAGER', 'REPORT');")
        Dim products = Cached(Of Products)(GetType(TIMSS.API.ProductInfo.IProducts), "ProductId", "50")
        products.CopyEducationInfo = True
        ' CopyProduct is expected to return the new product id, 61 in this database, and with
        ' CopyRate the TAC rate roles are copied along with the rates.
        Dim id = products.CopyProduct(products(0), "", "TAC-SVC2", "TAC services 2", "", Date.Today, Date.MinValue, "", Date.Today, CopyRate:=True)

        Assert.Equal(61, id)
        Assert.True(Save(products))
        Assert.Equal("61|PRG|C100|Y", Rows("SELECT PRODUCT_ID, PROGRAM_ID, SPONSOR_MASTER_CUSTOMER, GENERATE_EXAM_ID_FLAG FROM PRODUCT_EDUCATION WHERE PRODUCT_ID = 61"))
        Assert.Equal("CLE|1;CPE|2.5", Rows("SELECT CE_CREDIT_TYPE_CODE, CE_CREDITS FROM PRODUCT_EDUCATION_CE WHERE PRODUCT_ID = 61 ORDER BY 1"))
        Assert.Equal("SNR|MANAGER|REPORT|4;STD|CONSULTANT|FIELD|3", Rows("SELECT RATE_CODE, ROLE_CODE, ACTIVITY_CODE, ROLE_CODE_ID FROM USR_TAC_PRODUCT_RATE_ROLE WHERE PRODUCT_ID = 61 ORDER BY 1"))

        Dim source = CType(products(0), TIMSS.API.User.ProductInfo.Product)
        Dim target = CType(products(1), TIMSS.API.User.ProductInfo.Product)
        ' The copy's CE credits are replaced by one of type "OWN"; copying education again returns
        ' True but must leave that list untouched.
        target.Education.EducationCEs.RemoveAll()
        target.Education.EducationCEs.AddNew().CECreditTypeCode = "OWN"
        Assert.True(products.CopyEducationInfoToTargetProduct(source, target))
        Assert.Equal("OWN", String.Join(",", target.Education.EducationCEs.Cast(Of TIMSS.API.ProductInfo.IProductEducationCE)().Select(Function(c) c.CECreditTypeCode)))
        ' A target of Nothing makes the rate-role copy return False.
        Assert.False(products.CopyTACRateCodeExtension(source, Nothing))
    End Sub

    <Fact>
    Public Sub ACoursesWebTextIsCreatedForItsLinkedProduct()
        ' Only TAC-SVC matches a product code (product 50); NOPRODUCT has no linked product.
        Start("INSERT INTO TRANSCRIPT_COURSE (ORG_ID, ORG_UNIT_ID, COURSE_CODE, DESCRIPTION) VALUES ('ORG1', 'UNIT1', 'TAC-SVC', 'Time and accounting'), ('ORG1', 'UNIT1', 'NOPRODUCT', 'None');")
        Dim courses = Cached(Of TIMSS.API.User.TranscriptInfo.TranscriptCourses)(GetType(TIMSS.API.TranscriptInfo.ITranscriptCourses))
        ' The method returns True for the linked course and False for the one without a product.
        Assert.Equal("True|False", String.Join("|", courses.Cast(Of TranscriptCourse)().Select(Function(c) c.UpdateLinkedProductWebText("DESCR"))))
        Sql("UPDATE TRANSCRIPT_COURSE SET DESCRIPTION = 'Changed' WHERE COURSE_CODE = 'TAC-SVC'")
        Assert.True(CType(courses(0), TranscriptCourse).UpdateLinkedProductWebText("DESCR"))
        ' Rows would join a second row with ";". The single row therefore shows the second call
        ' updated the text instead of adding a row, with ADMIN, the user from Start, as both
        ' adding and changing operator.
        Assert.Equal("50|DESCR|Changed|ADMIN|ADMIN", Rows("SELECT PRODUCT_ID, TEXT_TYPE_CODE, WEB_TEXT, ADDOPER, MODOPER FROM PRODUCT_WEB_TEXT"))
        Sql("DROP TABLE PRODUCT_WEB_TEXT")
        ' With the table gone, the method is expected to return False rather than let the error
        ' escape.
        Assert.False(CType(courses(0), TranscriptCourse).UpdateLinkedProductWebText("DESCR"))
    End Sub

    <Fact>
    Public Sub TheRosterReadsEachEmployeesContactRelationships()
        ' C200 is the CFO with CENSUS_PRIMARY and WEB_ACCESS contacts to C100. C201 has
        ' OBNORA_SERVICES and OBNORA_SURVEY_INFO contacts to C100, but its WEB_ACCESS contact is
        ' to C300.
        Start(Employees & "UPDATE CUSTOMER SET JOB_FUNCTION_CODE = 'CFO' WHERE MASTER_CUSTOMER_ID = 'C200';
INSERT INTO APP_CODE (SUBSYSTEM, TYPE, CODE, DESCR) VALUES ('CUS', 'RELATIONSHIP_CODE', 'CENSUS_PRIMARY', 'Primary census contact');
INSERT INTO CUS_RELATIONSHIP (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, RELATED_MASTER_CUSTOMER_ID, RELATED_SUB_CUSTOMER_ID, RELATIONSHIP_TYPE, RELATIONSHIP_CODE) VALUES
 ('C200', 0, 'C100', 0, 'Contact', 'CENSUS_PRIMARY'), ('C200', 0, 'C100', 0, 'Contact', 'WEB_ACCESS'), ('C201', 0, 'C100', 0, 'Contact', 'OBNORA_SERVICES'),
 ('C201', 0, 'C100', 0, 'Contact', 'OBNORA_SURVEY_INFO'), ('C201', 0, 'C300', 0, 'Contact', 'WEB_ACCESS');")
        Dim roster = Cached(Of WebCustomerSegmentEmployeeRosterViewList)(GetType(TIMSS.API.Base.WebInfo.WebCustomerSegmentEmployeeRosterViewList), "SegmentMasterCustomerId", "C100")
        ' C201 has no census contact, so three empty fields give the run of spaces. Its web access
        ' is False because only links to the segment customer C100 count.
        Assert.Equal("C200 CENSUS_PRIMARY Primary census contact CFO False False True|C201    True True False",
                     String.Join("|", roster.Cast(Of WebCustomerSegmentEmployeeRosterView)().Select(Function(r) $"{r.MasterCustomerId} {r.CensusContactRelationshipCode} {r.CensusContactRelationshipCodeString} {r.JobFunctionCodeString} {r.HasOBNORAServicesRelationship} {r.HasOBNORASurveyInfoRelationship} {r.HasOBNORAWebAccessRelationship}")))
    End Sub

End Class
