' Shared helper functions for time-slip and project work. They read code lists and application
' parameters from the framework cache, run stored procedures and select requests through
' App.Execute, and return the results as ICodeList, DataTable, string or Boolean values.
' GetActivityCodeCount is built on GetActivityCodes, and GetMemberAndSubsidiaryInfo is built on
' ExecuteStoredProcedure; the other methods stand alone. Two shared string fields hold quoted
' status-code lists that are built on first use and reused by later calls.
' GetMemberAndSubsidiaryInfo, GetDefaultProject and GetCustomerLabelName treat an empty master id
' or an Integer.MinValue sub id as no customer and return without querying.
Imports TIMSS.API.UserMSECPERSONIFY
Imports System.Text
Imports TIMSS
Imports TIMSS.API.UserMSECPERSONIFY.Helper
Namespace Global.TIMSS
<Serializable()> _
Public Class OBNORACommon


    ''' <summary>
    ''' Billing-type codes that callers compare against. The constant names match their string
    ''' values, so a value can be recognised from either.
    ''' </summary>
    Public Const ProjectBillingType_FIXED As String = "FIXED"
    Public Const ProjectBillingType_HOURLYCAP As String = "HOURLYCAP"
    Public Const ProjectBillingType_HOURLYFLOOR As String = "HOURLYFLOOR"
    Public Const ProjectBillingType_HOURLY As String = "HOURLY"
    Public Const ProjectBillingType_NOBILLING As String = "NOBILLING"


    Public Const ProjectBillingType_HOURLYFIXED = "HOURLYFIXED" 'Project Billing Type from Personify
    ''' <summary>
    ''' Relationship and reciprocal codes. RelationshipCode_MBR_CONTENT_ACCESS holds "WEB_ACCESS",
    ''' so comparisons must use the value rather than the constant's name.
    ''' </summary>
    Public Const RelationshipType_EMPLOYMENT As String = "EMPLOYMENT"
    Public Const RelationshipType_Contact As String = "Contact" 'Relationship type
    Public Const RelationshipCode_Employee As String = "Employee"
    Public Const RelationshipCode_MBR_CONTENT_ACCESS As String = "WEB_ACCESS"
    Public Const ReciprocalCode_EMPLOYER As String = "EMPLOYER"

    ''' <summary>
    ''' GetProjectTypeCode declares a local with this same name, so that method never assigns this
    ''' shared field.
    ''' </summary>
    Private Shared oProjectTypeList As API.Core.ICodeList = Nothing

    ''' <summary>
    ''' Holds the quoted, comma-separated list built by GetProjectStatusCodeToBeExcluded. While it
    ''' stays empty, every call rebuilds it.
    ''' </summary>
    Private Shared strProjectStatus As String = String.Empty
    ''' <summary>
    ''' Holds the quoted list built by GetDefalutTimeSlipStatusForReview. A blank value makes the
    ''' next call rebuild it.
    ''' </summary>
    Private Shared strDefaultTimeSlipStatusForReview As String = String.Empty

    ''' <summary>
    ''' Looks up one application parameter by subsystem and name in the cache. It returns the first
    ''' match's ParameterValue, or an empty string when nothing matches.
    ''' </summary>
    Public Shared Function GetAppParameterValue(ByVal SubSystem As String, ByVal AppParameter As String) As String

        Dim strReturnValue As String = String.Empty
        Dim oAppParams As API.ApplicationInfo.IApplicationParameters = Nothing
        ' The array size (1) gives two slots: one for the subsystem filter and one for the
        ' parameter-name filter.
        Dim MyFilterCollection(1) As CacheFilterItem
        MyFilterCollection(0) = New CacheFilterItem("Subsystem", SubSystem)
        MyFilterCollection(1) = New CacheFilterItem("ParameterName", AppParameter)
        oAppParams = CacheLoader.LoadBOCFromCache(GetType(API.ApplicationInfo.IApplicationParameters), MyFilterCollection)
        If (oAppParams.Count > 0) Then
            strReturnValue = oAppParams(0).ParameterValue
        End If

        Return strReturnValue

    End Function
    ''' <summary>
    ''' Runs a named stored procedure and returns its DataSet. It returns Nothing when the call
    ''' fails or cannot run. ErrorMessage is written only when the result carries a validation
    ''' message.
    ''' </summary>
    Public Shared Function ExecuteStoredProcedure(ByVal StoredProcName As String, ByVal StoredProcParameters As SQLObjects.StoredProcedureParameterItems, ByRef ErrorMessage As String) As DataSet
        Dim oRet As DataSet = Nothing
        Dim oStoredProcRequest As SQLObjects.IStoredProcedureRequest = Nothing

        ' With an empty name or a Nothing parameter collection, nothing is executed: the result is
        ' Nothing and ErrorMessage keeps the caller's value.
        If ((Not String.IsNullOrEmpty(StoredProcName)) AndAlso (StoredProcParameters IsNot Nothing)) Then

            oStoredProcRequest = New SqlObjects.StoredProcedureRequest(StoredProcName)
            ' Parameters are copied in collection order, including output parameters such as the
            ' error number and error message slots.
            For Each currParameter As SqlObjects.StoredProcedureParameterItem In StoredProcParameters
                oStoredProcRequest.InvocationParameters.Add(currParameter)
            Next
            Dim oQueryRes As SQLObjects.IQueryResult = App.Execute(New SqlObjects.QueryRequest(oStoredProcRequest, Nothing))
            ' On a failed or table-less result that carries a message, the first message goes to
            ' ErrorMessage and Nothing is returned. A failed result without one also returns Nothing.
            If (oQueryRes.Success = False OrElse oQueryRes.DataSet.Tables.Count = 0) AndAlso oQueryRes.ValidationMessages IsNot Nothing AndAlso oQueryRes.ValidationMessages.Count > 0 Then
                ErrorMessage = oQueryRes.ValidationMessages(0)
            ElseIf oQueryRes.Success Then
                oRet = oQueryRes.DataSet
            End If
        End If
        Return oRet
    End Function

    ''' <summary>
    ''' Builds a code list of active service codes, using the service code as the key and its
    ''' description as the value. When the cache has none, the list is empty.
    ''' </summary>
    Public Shared Function GetServiceCodes() As API.Core.ICodeList

        Dim oCodeList As API.Core.ICodeList = New API.Core.CodeList

        Dim MyFilterCollection(0) As CacheFilterItem
        MyFilterCollection(0) = New CacheFilterItem("ActiveFlag", "Y")

        Dim oUserDefinedCodes As API.User.UserDefinedInfo.IUserDefinedTacServiceCodes = Nothing
        oUserDefinedCodes = CacheLoader.LoadBOCFromCache(GetType(API.User.UserDefinedInfo.IUserDefinedTacServiceCodes), MyFilterCollection)
        If (oUserDefinedCodes IsNot Nothing) AndAlso (oUserDefinedCodes.Count > 0) Then
            For Each oUserDefinedCode As API.User.UserDefinedInfo.IUserDefinedTacServiceCode In oUserDefinedCodes
                oCodeList.Add(oUserDefinedCode.ServiceCode, oUserDefinedCode.Description)
            Next
        End If
        Return oCodeList

    End Function

    ''' <summary>
    ''' Builds a list of active activity codes, optionally narrowed to one service code. The second
    ''' filter slot must always be filled, so the no-service case puts a placeholder filter item
    ''' there.
    ''' </summary>
    Public Shared Function GetActivityCodes(Optional ServiceCode As String = Nothing) As API.Core.ICodeList
        Dim oCodeList As API.Core.ICodeList = New API.Core.CodeList

        Dim MyFilterCollection(1) As CacheFilterItem
        MyFilterCollection(0) = New CacheFilterItem("ActiveFlag", "Y")

        If Not String.IsNullOrEmpty(ServiceCode) Then
            MyFilterCollection(1) = New CacheFilterItem("ServiceCode", ServiceCode)
        Else
            MyFilterCollection(1) = New CacheFilterItem("1", "1")
        End If

        Dim oUserDefinedCodes As API.User.UserDefinedInfo.IUserDefinedTacActivityCodes = Nothing
        oUserDefinedCodes = CacheLoader.LoadBOCFromCache(GetType(API.User.UserDefinedInfo.IUserDefinedTacActivityCodes), MyFilterCollection)
        If (oUserDefinedCodes IsNot Nothing) AndAlso (oUserDefinedCodes.Count > 0) Then
            For Each oUserDefinedCode As API.User.UserDefinedInfo.IUserDefinedTacActivityCode In oUserDefinedCodes
                ' When a service code is omitted, an activity code can occur more than once. An
                ' entry is added only when the list has no code for it yet, so the first
                ' description found wins.
                If String.IsNullOrEmpty(oCodeList(oUserDefinedCode.ActivityCode).Code) Then
                    oCodeList.Add(oUserDefinedCode.ActivityCode, oUserDefinedCode.Description)
                End If
            Next
        End If
        Return oCodeList
    End Function

    ''' <summary>
    ''' Counts distinct activity codes for the service code. An empty service code counts all active
    ''' activity codes.
    ''' </summary>
    Public Shared Function GetActivityCodeCount(ByVal ServiceCode As String) As Integer
        Dim oCodeList As API.Core.ICodeList = GetActivityCodes(ServiceCode)
        Dim iReturnCount As Integer = 0
        If oCodeList IsNot Nothing Then
            iReturnCount = oCodeList.Count
        End If

        Return iReturnCount
    End Function

    ''' <summary>
    ''' Lists every project type from the cache without a filter. The type code is used as both the
    ''' key and the description.
    ''' </summary>
    Public Shared Function GetProjectTypes() As API.Core.ICodeList
        Dim oUserDefinedProjectTypeCodes As API.User.UserDefinedInfo.IUserDefinedTacProjectTypes = Nothing
        Dim oCodeList As API.Core.ICodeList = New API.Core.CodeList

        oUserDefinedProjectTypeCodes = CacheLoader.LoadBOCFromCache(GetType(API.User.UserDefinedInfo.IUserDefinedTacProjectTypes), Nothing)
        If (oUserDefinedProjectTypeCodes IsNot Nothing) AndAlso (oUserDefinedProjectTypeCodes.Count > 0) Then
            For Each oUserDefinedProjectType As API.User.UserDefinedInfo.IUserDefinedTacProjectType In oUserDefinedProjectTypeCodes
                oCodeList.Add(oUserDefinedProjectType.ProjectTypeCode, oUserDefinedProjectType.ProjectTypeCode)
            Next
        End If
        Return oCodeList
    End Function

    ''' <summary>
    ''' Fixed list of four minute values stepping by 25, each used as both its own code and its
    ''' description.
    ''' </summary>
    Public Shared Function GetMinutesList() As API.Core.ICodeList
        Dim oCodeList As API.Core.ICodeList = New API.Core.CodeList
        oCodeList.Add("00", "00")
        oCodeList.Add("25", "25")
        oCodeList.Add("50", "50")
        oCodeList.Add("75", "75")

        Return oCodeList
    End Function

    ''' <summary>
    ''' Calls USR_USP_GetMemberInfo for one customer and wraps the resulting DataSet in a
    ''' TimeSlipMember. It returns Nothing when the master id is empty or the sub id is
    ''' Integer.MinValue.
    ''' </summary>
    Public Shared Function GetMemberAndSubsidiaryInfo(ByVal strMasterCustomerId As String, ByVal iSubcustomerId As Integer) As TimeSlipMember
        Dim oDataset As DataSet = Nothing
        Dim oTimeSlipMember As TimeSlipMember = Nothing
        Dim strErrorMessage As String = String.Empty

        Dim oStoredProcParameters As TIMSS.SqlObjects.StoredProcedureParameterItems = New TIMSS.SqlObjects.StoredProcedureParameterItems

        If Not String.IsNullOrEmpty(strMasterCustomerId) AndAlso iSubcustomerId <> Integer.MinValue Then
            oStoredProcParameters.Add(New SqlObjects.StoredProcedureParameterItem("IP_MASTER_CUSTOMER_ID", strMasterCustomerId, ParameterDirection.Input))
            oStoredProcParameters.Add(New SqlObjects.StoredProcedureParameterItem("IP_SUB_CUSTOMER_ID", iSubcustomerId, ParameterDirection.Input))
            ' The output parameters OP_ERROR_NO and OP_ERROR_MESSAGE are seeded with 0 and an
            ' empty string so the procedure has slots to write into.
            oStoredProcParameters.Add(New SqlObjects.StoredProcedureParameterItem("OP_ERROR_NO", 0, ParameterDirection.Output))
            oStoredProcParameters.Add(New SqlObjects.StoredProcedureParameterItem("OP_ERROR_MESSAGE", "", ParameterDirection.Output))

            oDataset = ExecuteStoredProcedure("USR_USP_GetMemberInfo", oStoredProcParameters, strErrorMessage)
            ' The DataSet passed here is Nothing whenever ExecuteStoredProcedure failed.
            ' strErrorMessage is filled but not returned to the caller.
            oTimeSlipMember = TimeSlipMember.NewTimeSlipMember(oDataset)
        End If

        Return oTimeSlipMember

    End Function

    ''' <summary>
    ''' Returns active PSM_USER users that appear in USR_TAC_STAFF_PROJECT_ROLE, joined on USER_ID.
    ''' The list is keyed by user id and holds the user name as the description.
    ''' </summary>
    Public Shared Function GetPersonaSecurityUserList() As API.Core.ICodeList

        Dim oCodeList As API.Core.ICodeList = New API.Core.CodeList

        Dim oSelectProjectRoleUsers As New SqlObjects.SelectRequest("oSelectRequest")
        oSelectProjectRoleUsers.Tables.Add("USR_TAC_STAFF_PROJECT_ROLE", "USR_TAC_STAFF_PROJECT_ROLE")
        oSelectProjectRoleUsers.Tables.Add("PSM_USER", "PSM_USER")
        oSelectProjectRoleUsers.TableJoins.Add("USR_TAC_STAFF_PROJECT_ROLE_PSM_USER", "USR_TAC_STAFF_PROJECT_ROLE", "PSM_USER")
        oSelectProjectRoleUsers.TableJoins("USR_TAC_STAFF_PROJECT_ROLE_PSM_USER").ColumnJoins.Add("USER_ID", "USER_ID")

        oSelectProjectRoleUsers.Tables("PSM_USER").ResultColumns.Add("USER_ID")
        oSelectProjectRoleUsers.Tables("PSM_USER").ResultColumns.Add("USER_NAME")
        ' Distinct collapses the repeated rows a user produces when holding several project roles,
        ' so each user id is added once.
        oSelectProjectRoleUsers.Distinct = True
        oSelectProjectRoleUsers.QueryParameters.Add("PSM_USER", "ACTIVE_FLAG", "ACTIVE_FLAG", "Y")

        Dim oQueryResult As SqlObjects.IQueryResult = App.Execute(oSelectProjectRoleUsers)
        If oQueryResult.Success AndAlso oQueryResult.DataSet IsNot Nothing AndAlso oQueryResult.DataSet.Tables(0) IsNot Nothing AndAlso oQueryResult.DataSet.Tables(0).Rows.Count > 0 Then
            For Each oRow As DataRow In oQueryResult.DataSet.Tables(0).Rows
                oCodeList.Add(oRow("USER_ID"), oRow("USER_NAME"))
            Next
        End If

        Return oCodeList

    End Function

    ''' <summary>
    ''' Finds the default project for a customer. It returns the open project with
    ''' DefaultProjectFlag Y and the lowest PROJECT_ID, or Nothing when there is none or the
    ''' customer key is missing.
    ''' </summary>
    Public Shared Function GetDefaultProject(ByVal orgId As String, ByVal orgUnitId As String, ByVal mastercustomerId As String, ByVal subCustomerId As Integer) As API.User.UserDefinedInfo.IUserDefinedTacProject

        If Not String.IsNullOrEmpty(mastercustomerId) AndAlso subCustomerId <> Integer.MinValue Then
            Dim oUserDefinedProjectList As API.User.UserDefinedInfo.IUserDefinedTacProjects = CType([Global].GetCollectionReadOnly(orgId, orgUnitId, TIMSS.Enumerations.NamespaceEnum.USR, "UserDefinedTacProjects"), API.User.UserDefinedInfo.IUserDefinedTacProjects)
            With oUserDefinedProjectList
                .Filter.Add("MainMasterCustomerId", mastercustomerId)
                .Filter.Add("MainSubcustomerId", subCustomerId)
                .Filter.Add("DefaultProjectFlag", "Y")
                ' Excludes only the literal status CLOSED. Other statuses pass this filter.
                .Filter.Add("ProjectStatus", TIMSS.Enumerations.QueryOperatorEnum.Not, "CLOSED")
                ' The ascending sort makes item 0 the lowest PROJECT_ID when several default
                ' projects match.
                .SortProperties.Add("PROJECT_ID", TIMSS.Enumerations.SortDirection.Ascending)
            End With
            oUserDefinedProjectList.Fill()

            If oUserDefinedProjectList IsNot Nothing AndAlso oUserDefinedProjectList.Count > 0 Then
                Return oUserDefinedProjectList(0)
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Reads LABEL_NAME from CUSTOMER for a master and sub id pair. It returns an empty string when
    ''' the key is missing, the query fails or no row matches.
    ''' </summary>
    Public Shared Function GetCustomerLabelName(ByVal mastercustomerId As String, ByVal subCustomerId As Integer) As String

        Dim strTableName As String = "CUSTOMER"
        Dim strLabelName As String = String.Empty
        Dim oSelectCustomerLabelName As SqlObjects.SelectRequest
        Dim oQueryResult As SqlObjects.IQueryResult = Nothing

        If Not String.IsNullOrEmpty(mastercustomerId) AndAlso subCustomerId <> Integer.MinValue Then
            oSelectCustomerLabelName = New SqlObjects.SelectRequest(strTableName)
            oSelectCustomerLabelName.Tables.Add(strTableName)
            oSelectCustomerLabelName.Tables(0).ResultColumns.Add("LABEL_NAME")
            oSelectCustomerLabelName.QueryParameters.Add(strTableName, "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", mastercustomerId)
            oSelectCustomerLabelName.QueryParameters.Add(strTableName, "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", subCustomerId)

            oQueryResult = App.Execute(oSelectCustomerLabelName)
            If oQueryResult.Success AndAlso oQueryResult.DataSet IsNot Nothing AndAlso oQueryResult.DataSet.Tables IsNot Nothing Then
                If oQueryResult.DataSet.Tables(0).Rows.Count > 0 Then
                    strLabelName = oQueryResult.DataSet.Tables(0).Rows(0)("LABEL_NAME")
                End If

            End If
        End If

        Return strLabelName
    End Function

    ''' <summary>
    ''' Inclusive overlap test. An end date equal to Date.MinValue means open-ended and is replaced
    ''' by Date.MaxValue. For example, 1–10 Jan and 10–20 Jan overlap because they share 10 Jan.
    ''' </summary>
    Public Shared Function IsDateOverlap(ByVal startDate1 As DateTime, ByVal endDate1 As DateTime, ByVal startDate2 As DateTime, ByVal endDate2 As DateTime) As Boolean

        Dim overlap = False
        If endDate1 = Date.MinValue Then
            endDate1 = Date.MaxValue
        End If

        If endDate2 = Date.MinValue Then
            endDate2 = Date.MaxValue
        End If


        ' The first two clauses catch an endpoint of range 1 falling inside range 2. The last two
        ' catch range 2 lying inside range 1. For example, range 1 of 1–31 Jan and range 2 of 5–6
        ' Jan are caught only by the third clause.
        If (startDate1 >= startDate2 AndAlso startDate1 <= endDate2) OrElse (endDate1 >= startDate2 AndAlso endDate1 <= endDate2) OrElse (startDate2 >= startDate1 AndAlso startDate2 <= endDate1) OrElse (endDate2 >= startDate1 AndAlso endDate2 <= endDate1) Then
            overlap = True
        End If


        Return overlap
    End Function


    ''' <summary>
    ''' Returns the description of the first entry whose code matches through
    ''' TIMSS.Common.Utilities.StringsEqual. It returns an empty string when the code or the list is
    ''' empty, and Nothing from FirstOrDefault when the list has no match.
    ''' </summary>
    Public Shared Function GetActivityCodeDesc(ByVal strActivityCode As String, codeList As API.Core.ICodeList) As String
        Dim strDescription As String = String.Empty
        If Not String.IsNullOrEmpty(strActivityCode) AndAlso codeList IsNot Nothing AndAlso codeList.Count > 0 Then
            strDescription = (From oCodeEntry As API.Core.ICodeEntry In codeList
                              Where TIMSS.Common.Utilities.StringsEqual(oCodeEntry.Code, strActivityCode)
                              Select oCodeEntry.Description).FirstOrDefault()

        End If
        Return strDescription
    End Function

    ''' <summary>
    ''' Get project status codes that are to be excluded
    ''' </summary>
    Public Shared Function GetProjectStatusCodeToBeExcluded() As String
        Dim oSB As New StringBuilder()
        Dim oStatusCodes As IEnumerable(Of API.User.ApplicationInfo.ApplicationCode) = Nothing
        ' Built once from cached PROJECT_STATUS codes that are active with Option3 Y, then served
        ' from strProjectStatus. Codes X and Y would give the string 'X','Y'.
        If String.IsNullOrEmpty(strProjectStatus) Then
            oStatusCodes = (From oCode As API.User.ApplicationInfo.ApplicationCode In API.CachedApplicationData.ApplicationDataCache.ApplicationCodes("USR", "PROJECT_STATUS")
                                  Where oCode.ActiveFlag = True AndAlso TIMSS.Common.Utilities.StringsEqual(oCode.Option3, "Y", True)
                                  Select oCode)
            For Each oCode In oStatusCodes
                oSB.Append("'" & oCode.Code & "',")
            Next
            If oSB.Length > 0 Then
                ' Drops the trailing comma left by the last Append. The length check keeps an
                ' empty builder from going negative.
                oSB.Length -= 1
            End If
            strProjectStatus = oSB.ToString()
        End If

        Return strProjectStatus
    End Function


    ''' <summary>
    ''' Same scheme as GetProjectStatusCodeToBeExcluded, but it selects active TIME_SLIP_STATUS
    ''' codes flagged Y in Option2 and caches them in strDefaultTimeSlipStatusForReview.
    ''' </summary>
    Public Shared Function GetDefalutTimeSlipStatusForReview() As String
        Dim oSB As New StringBuilder()
        Dim oTimeslipStatusForReview As IEnumerable(Of API.User.ApplicationInfo.ApplicationCode) = Nothing

        If String.IsNullOrWhiteSpace(strDefaultTimeSlipStatusForReview) Then
            oTimeslipStatusForReview = (From oCode As API.User.ApplicationInfo.ApplicationCode In API.CachedApplicationData.ApplicationDataCache.ApplicationCodes("USR", "TIME_SLIP_STATUS")
                                        Where oCode.ActiveFlag = True AndAlso TIMSS.Common.Utilities.StringsEqual(oCode.Option2, "Y", True)
                                        Select oCode)

            For Each oCode In oTimeslipStatusForReview
                oSB.Append("'" & oCode.Code & "',")
            Next
            If oSB.Length > 0 Then
                oSB.Length -= 1
            End If
            strDefaultTimeSlipStatusForReview = oSB.ToString

        End If

        Return strDefaultTimeSlipStatusForReview
    End Function

    ''' <summary>
    ''' Returns the distinct project types on time slips owned by UserId, in ascending order.
    ''' Projects whose status is an active PROJECT_STATUS code with OPTION_3 Y are left out, which
    ''' is the same rule GetProjectStatusCodeToBeExcluded applies from the cache.
    ''' </summary>
    Public Shared Function GetProjectTypeCode(UserId As String) As API.Core.ICodeList
        Dim oSB As New StringBuilder()
        Dim ds As DataSet
        Dim oRequest As DataAccess.SimpleRequest = Nothing
        ' Each call fills a list of its own. Lists returned by earlier calls are not changed by
        ' later ones.
        Dim oProjectTypeList As API.Core.ICodeList = New API.Core.CodeList()

        ' The user id is inlined into the SQL text. A Nothing value becomes an empty string, and
        ' each single quote is doubled so O'Neil becomes O''Neil inside the literal.
        oSB.AppendFormat(" SELECT DISTINCT UTPTS.PROJECT_TYPE FROM USR_TAC_PROJECT_TIME_SLIP UTPTS WITH (NOLOCK) WHERE UTPTS.PROJECT_OWNER = '{0}' ", If(UserId, String.Empty).Replace("'", "''"))
        oSB.Append(" AND NOT EXISTS (SELECT 1 FROM APP_CODE WITH (NOLOCK) WHERE TYPE='PROJECT_STATUS' AND SUBSYSTEM='USR' AND ACTIVE_FLAG = 'Y'  AND OPTION_3 = 'Y' AND CODE = UTPTS.PROJECT_STATUS ) ")
        oSB.Append(" ORDER BY PROJECT_TYPE ASC ")

        oRequest = New DataAccess.SimpleRequest("ProjectTypes", oSB.ToString(), Nothing)

        ' The query selects one column, so oRow(0) below is PROJECT_TYPE, used as both the code
        ' and the description.
        ds = App.GetData(oRequest).Unpack()

        For Each oRow As DataRow In ds.Tables(0).Rows
            oProjectTypeList.Add(oRow(0).ToString(), oRow(0).ToString())
        Next
        Return oProjectTypeList
    End Function

    ''' <summary>
    ''' Returns the Code of every active application code for the subsystem and type, read from the
    ''' cache. The result is an empty list when none exist.
    ''' </summary>
    Public Shared Function GetCurrentSecurityCodeList(ByVal SubSystem As String, ByVal [Type] As String) As List(Of String)
        Dim oReturnList As New List(Of String)
        Dim oApplicationCodes As API.ApplicationInfo.IApplicationCodes = Nothing
        Dim MyFilterCollection(1) As CacheFilterItem
        MyFilterCollection(0) = New CacheFilterItem("Subsystem", SubSystem)
        MyFilterCollection(1) = New CacheFilterItem("Type", [Type])

        oApplicationCodes = CacheLoader.LoadBOCFromCache(GetType(API.ApplicationInfo.IApplicationCodes), MyFilterCollection)
        If (oApplicationCodes IsNot Nothing) AndAlso (oApplicationCodes.Count > 0) Then
            For Each oApplicationCode As API.ApplicationInfo.IApplicationCode In oApplicationCodes
                If (oApplicationCode.ActiveFlag) Then oReturnList.Add(oApplicationCode.Code)
            Next
        End If
        Return oReturnList
    End Function

    ''' <summary>
    ''' True when an active CORPORATE relationship row exists in which the member is PARENT and the
    ''' related customer is SUBSIDIARY, matching all eight column values. No Catch exists, so
    ''' exceptions from App.Execute reach the caller after the Finally runs.
    ''' </summary>
    Public Shared Function IsSubsidiaryMasterCustomerIdExists(ByVal MemberMasterCustomerId As String, ByVal MembersubCustomerId As Integer, ByVal RelatedMemberMasterCustomerId As String, ByVal RelatedMembersubCustomerId As Integer) As Boolean
        Dim ExistsRequest As SqlObjects.ISelectRequest = Nothing
        Dim oQueryResult As SqlObjects.IQueryResult = Nothing
        Try
            ExistsRequest = New SqlObjects.ExistsRequest("CustomerRelationship")

            With ExistsRequest
                .Tables.Add("CUS_RELATIONSHIP")
                .Parameters.Add(New SqlObjects.ParameterItem("CUS_RELATIONSHIP", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", MemberMasterCustomerId))
                .Parameters.Add(New SqlObjects.ParameterItem("CUS_RELATIONSHIP", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", MembersubCustomerId))
                .Parameters.Add(New SqlObjects.ParameterItem("CUS_RELATIONSHIP", "ACTIVE_FLAG", "ACTIVE_FLAG", "Y"))
                .Parameters.Add(New SqlObjects.ParameterItem("CUS_RELATIONSHIP", "RELATED_MASTER_CUSTOMER_ID", "RELATED_MASTER_CUSTOMER_ID", RelatedMemberMasterCustomerId))
                .Parameters.Add(New SqlObjects.ParameterItem("CUS_RELATIONSHIP", "RELATED_SUB_CUSTOMER_ID", "RELATED_SUB_CUSTOMER_ID", RelatedMembersubCustomerId))
                .Parameters.Add(New SqlObjects.ParameterItem("CUS_RELATIONSHIP", "RELATIONSHIP_TYPE", "RELATIONSHIP_TYPE", "CORPORATE"))
                .Parameters.Add(New SqlObjects.ParameterItem("CUS_RELATIONSHIP", "RELATIONSHIP_CODE", "RELATIONSHIP_CODE", "PARENT"))
                .Parameters.Add(New SqlObjects.ParameterItem("CUS_RELATIONSHIP", "RECIPROCAL_CODE", "RECIPROCAL_CODE", "SUBSIDIARY"))
            End With

            oQueryResult = App.Execute(ExistsRequest)
            ' A successful query with no rows, or with no tables, falls through to the False
            ' return below.
            If (oQueryResult.Success AndAlso oQueryResult.DataSet IsNot Nothing AndAlso oQueryResult.DataSet.Tables.Count > 0 AndAlso oQueryResult.DataSet.Tables(0).Rows.Count > 0) Then
                Return True
            End If

        Finally
            oQueryResult = Nothing
            ExistsRequest = Nothing
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Copies active cached application codes into a two-column Code/Description table. Inactive
    ''' codes are skipped, and cache order is kept.
    ''' </summary>
    Public Shared Function GetActiveAppCodeListAsTable(ByVal Subsystem As String, ByVal Type As String) As DataTable
        Dim tblAppCodes As New DataTable
        Dim rowCode As DataRow

        Dim objAppCodes As API.ApplicationInfo.IApplicationCodes = API.CachedApplicationData.ApplicationDataCache.ApplicationCodes(Subsystem, Type)

        tblAppCodes.Columns.Add(New DataColumn("Code", GetType(String)))
        tblAppCodes.Columns.Add(New DataColumn("Description", GetType(String)))

        For Each oCode As API.ApplicationInfo.IApplicationCode In objAppCodes
            If oCode.ActiveFlag Then
                rowCode = tblAppCodes.NewRow
                rowCode(0) = oCode.Code.ToString
                rowCode(1) = oCode.Description.ToString
                tblAppCodes.Rows.Add(rowCode)
            End If
        Next

        ' AcceptChanges marks the rows Unchanged instead of Added, so a later GetChanges or
        ' adapter update does not treat them as new rows.
        tblAppCodes.AcceptChanges()

        Return tblAppCodes

    End Function


End Class
End Namespace
