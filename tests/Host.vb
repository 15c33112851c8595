Imports TIMSS.API.Core

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Does the host's part for a test: a fresh database with a seed, and the collections the host hands out.</summary>
Friend Module Host

    ''' <summary>
    ''' The organization and unit every test runs under: Initialize, GetCollection and the tests'
    ''' own calls all use these same two values.
    ''' </summary>
    Friend Const Org As String = "ORG1"
    Friend Const Unit As String = "UNIT1"

    ''' <summary>The codes, users, customers, products and project types every test starts from.</summary>
    Private Const Seed As String = "
INSERT INTO APP_CODE (SUBSYSTEM, TYPE, CODE, DESCR, OPTION_2, OPTION_3, ACTIVE_FLAG) VALUES
 ('USR', 'PROJECT_STATUS', 'PENDING_APPROVAL', 'Pending approval', NULL, 'N', 'Y'), ('USR', 'PROJECT_STATUS', 'ACTIVE', 'Active', NULL, 'N', 'Y'),
 ('USR', 'PROJECT_STATUS', 'CLOSED', 'Closed', NULL, 'Y', 'Y'), ('USR', 'PROJECT_STATUS', 'ONHOLD', 'On hold', NULL, 'Y', 'Y'), ('USR', 'PROJECT_STATUS', 'ARCHIVED', 'Archived', NULL, 'Y', 'N'),
 ('USR', 'TIME_SLIP_STATUS', 'PENDING', 'Pending', 'Y', NULL, 'Y'), ('USR', 'TIME_SLIP_STATUS', 'APPROVED', 'Approved', 'Y', NULL, 'Y'),
 ('USR', 'TIME_SLIP_STATUS', 'BILLED', 'Billed', 'N', NULL, 'Y'), ('USR', 'TIME_SLIP_STATUS', 'OLD', 'Old', 'Y', NULL, 'N'),
 ('USR', 'PROJECT_BILLING_TYPE', 'FIXED', 'Fixed', NULL, NULL, 'Y'), ('USR', 'PROJECT_BILLING_TYPE', 'HOURLY', 'Hourly', NULL, NULL, 'Y'),
 ('USR', 'PROJECT_BILLING_TYPE', 'NOBILLING', 'No billing', NULL, NULL, 'Y'), ('USR', 'PROJECT_ROLES', 'CONSULTANT', 'Consultant', NULL, NULL, 'Y'),
 ('USR', 'PROJECT_ROLES', 'MANAGER', 'Manager', NULL, NULL, 'Y'), ('USR', 'PROJECT_LINK_TYPE', 'RELATED', 'Related', NULL, NULL, 'Y'),
 ('USR', 'PROJECT_LINK_TYPE', 'CHILD', 'Child', NULL, NULL, 'Y'), ('USR', 'TIME_ACCTG_SECURITY', 'TACADMIN', 'Time admins', NULL, NULL, 'Y'),
 ('USR', 'TIME_ACCTG_SECURITY', 'GONE', 'Gone', NULL, NULL, 'N'), ('USR', 'PURCHASE_ORDER_TYPE', 'TAC', 'TAC orders', NULL, NULL, 'Y'),
 ('MISC', 'PRODUCT_CLASS', 'SERVICES', 'Services', NULL, 'TAC', 'Y'), ('MISC', 'PRODUCT_CLASS', 'BOOKS', 'Books', NULL, NULL, 'Y');
INSERT INTO APP_PARAMETER (SUBSYSTEM, PARAMETER_NAME, PARAMETER_VALUE) VALUES ('USR', 'USR_DEFAULT_PROJECT_TYPE', 'MEMBERSHIP'),
 ('USR', 'DEFAULT_TIME_SLIP_CONTACT', 'Front desk'), ('USR', 'DEFAULT_TIME_SLIP_DESCRIPTION', 'Transferred');
INSERT INTO ORGANIZATION (ORG_ID, CURRENCY_CODE) VALUES ('ORG1', 'USD');
INSERT INTO CURRENCY (CURRENCY_CODE, DECIMAL_PLACES) VALUES ('USD', 2);
INSERT INTO USR_TAC_SERVICE_CODE (ORG_ID, SERVICE_CODE, DESCRIPTION, ACTIVE_FLAG) VALUES ('ORG1', 'AUDIT', 'Audit', 'Y'), ('ORG1', 'TRAIN', 'Training', 'Y'), ('ORG1', 'OLD', 'Old', 'N');
INSERT INTO USR_TAC_ACTIVITY_CODE (SERVICE_CODE, ACTIVITY_CODE, DESCRIPTION, ACTIVE_FLAG) VALUES ('AUDIT', 'FIELD', 'Field work', 'Y'),
 ('AUDIT', 'REPORT', 'Report', 'Y'), ('TRAIN', 'CLASS', 'Class', 'Y'), ('TRAIN', 'REPORT', 'Training report', 'Y'), ('TRAIN', 'GONE', 'Gone', 'N');
INSERT INTO USR_TAC_PROJECT_TYPE (PROJECT_TYPE_ID, PROJECT_TYPE_CODE) VALUES (1, 'CONSULTING'), (2, 'MEMBERSHIP');
INSERT INTO USR_TAC_PROJECT_TYPE_SERVICE (PROJECT_TYPE_ID, SERVICE_CODE) VALUES (1, 'AUDIT'), (1, 'TRAIN'), (2, 'TRAIN');
INSERT INTO USR_TAC_PROJECT_TYPE_ACTIVITY (PROJECT_TYPE_ID, SERVICE_CODE, ACTIVITY_CODE) VALUES (1, 'AUDIT', 'FIELD'), (1, 'AUDIT', 'REPORT'), (1, 'TRAIN', 'CLASS');
INSERT INTO USR_TAC_PROJECT_TYPE_ROLE (PROJECT_TYPE_ID, ROLE_CODE) VALUES (1, 'CONSULTANT'), (1, 'MANAGER');
INSERT INTO PSM_USER (USER_ID, USER_NAME, ACTIVE_FLAG) VALUES ('ADMIN', 'Administrator', 'Y'), ('JDOE', 'John Doe', 'Y'), ('ASMITH', 'Ann Smith', 'Y'), ('GONE', 'Gone', 'N');
INSERT INTO USR_TAC_STAFF_PROJECT_ROLE (USER_ID, ROLE_CODE) VALUES ('JDOE', 'CONSULTANT'), ('JDOE', 'MANAGER'), ('ASMITH', 'CONSULTANT'), ('GONE', 'CONSULTANT');
INSERT INTO CUSTOMER (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, LABEL_NAME, RECORD_TYPE, PRIMARY_EMAIL_ADDRESS) VALUES ('C100', 0, 'Acme Corp', 'C', 'office@acme.test'),
 ('C200', 0, 'Jane Roe', 'I', 'jane@acme.test'), ('C300', 0, 'Acme East', 'C', NULL);
INSERT INTO CUS_ADDRESS_DETAIL (CUSTOMER_ADDRESS_ID, MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID) VALUES (7, 'C200', 0), (8, 'C100', 0);
INSERT INTO CUS_RELATIONSHIP (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, RELATED_MASTER_CUSTOMER_ID, RELATED_SUB_CUSTOMER_ID, RELATIONSHIP_TYPE, RELATIONSHIP_CODE, RECIPROCAL_CODE)
 VALUES ('C100', 0, 'C300', 0, 'CORPORATE', 'PARENT', 'SUBSIDIARY');
INSERT INTO PRODUCT (PRODUCT_ID, PRODUCT_CODE, SHORT_NAME, SUBSYSTEM, PRODUCT_CLASS_CODE) VALUES (50, 'TAC-SVC', 'TAC services', 'MISC', 'SERVICES'), (60, 'BOOK', 'A book', 'MISC', 'BOOKS');
INSERT INTO PRODUCT_RATE_CODE (PRODUCT_ID, RATE_STRUCTURE, RATE_CODE, DESCRIPTION) VALUES (50, 'LIST', 'STD', 'Standard'), (50, 'LIST', 'SNR', 'Senior'), (60, 'LIST', 'STD', 'Standard');
INSERT INTO PRODUCT_PRICING (PRODUCT_ID, RATE_STRUCTURE, RATE_CODE, CURRENCY_CODE, PRICE_BEGIN_DATE, PRICE) VALUES (50, 'LIST', 'STD', 'USD', '2026-01-01 00:00:00', 90),
 (50, 'LIST', 'SNR', 'USD', '2026-01-01 00:00:00', 150), (60, 'LIST', 'STD', 'USD', '2026-01-01 00:00:00', 20);
"

    ''' <summary>Initializes the stand-in on a new database file as user ADMIN, with the seed and the test's own SQL.</summary>
    Friend Sub Start(Optional extra As String = Nothing)
        ' Each Start gets its own uniquely named temp database, so no test sees another's rows.
        ' Tests still run one at a time because they share the state held in TIMSS.Global.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), $"timss-test-{Guid.NewGuid():N}.db")
        ' Initialize must come before any Sql call, since Sql goes through Global.App.
        TIMSS.Global.Initialize(file, "ADMIN", Org, Unit, "TIMSS.API.UserMSECPERSONIFY")
        ' The seed runs before the test's SQL, so that SQL can update seed rows, such as C100's
        ' flag, as well as add new ones.
        Sql(Seed)
        If extra IsNot Nothing Then Sql(extra)
    End Sub

    ''' <summary>Runs SQL as the host's database would, returning the rows of its first statement.</summary>
    Friend Function Sql(text As String) As DataTable
        ' The text goes through the application's data request named "Sql", and the first table of
        ' the unpacked data set is returned; callers that run INSERT or UPDATE ignore the result.
        Return TIMSS.Global.App.GetData(New TIMSS.DataAccess.SimpleRequest("Sql", text, Nothing)).Unpack().Tables(0)
    End Function

    ''' <summary>The first value of a query as text, Nothing without a row.</summary>
    Friend Function Text(query As String) As String
        Dim t = Sql(query)
        ' Convert.ToString turns a database null into "", so a null value gives "" while a query
        ' without rows gives Nothing.
        Return If(t.Rows.Count = 0, Nothing, Convert.ToString(t.Rows(0)(0)))
    End Function

    ''' <summary>The rows of a query, each as its values joined by "|", rows joined by ";".</summary>
    Friend Function Rows(query As String) As String
        ' Because Convert.ToString renders nulls as "", a null last column leaves a trailing bar,
        ' as in "PO-1|2026-07-01 00:00:00|".
        Return String.Join(";", Sql(query).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Convert.ToString(v)))))
    End Function

    ''' <summary>A collection as the host hands it out by name (NamespaceEnum.USR).</summary>
    Friend Function Collection(Of T)(name As String) As T
        ' The result is cast through Object so any T can be asked for; a wrong T fails at run time
        ' with InvalidCastException.
        Return CType(CObj(TIMSS.Global.GetCollection(Org, Unit, TIMSS.Enumerations.NamespaceEnum.USR, name)), T)
    End Function

    ''' <summary>A collection as the host's cache hands it out for a framework type, filled by property = value pairs.</summary>
    Friend Function Cached(Of T)(type As Type, ParamArray filters() As String) As T
        ' Filters come in name/value pairs: ("ProductId", "50") becomes one CacheFilterItem, and
        ' no filters give an empty array. With integer division, an odd last element is dropped.
        Dim items = Enumerable.Range(0, filters.Length \ 2).Select(Function(i) New TIMSS.CacheFilterItem(filters(2 * i), filters(2 * i + 1))).ToArray()
        Return CType(CObj(TIMSS.CacheLoader.LoadBOCFromCache(type, items)), T)
    End Function

    Friend Function Save(list As Object) As Boolean
        ' Gives the collection's own Save result; the tests assert True or False on it to see
        ' whether validation let the save through.
        Return CType(list, BusinessObjectCollection).Save()
    End Function

    ''' <summary>The issue types on a collection, as "ClassName:IssueType" sorted.</summary>
    Friend Function Issues(list As Object) As String
        ' Keys have the form "{Guid}:{type}:{issueType}", so the text after the last colon is the
        ' issue type. An issue without one yields a name followed by a bare colon, e.g.
        ' "PONumberDateOverlappingValidationIssues:".
        Return String.Join(",", CType(list, IBusinessObjectCollection).ValidationIssues.Select(Function(i) i.GetType().Name & ":" & i.Key.Split(":"c).Last()).OrderBy(Function(s) s))
    End Function

End Module
