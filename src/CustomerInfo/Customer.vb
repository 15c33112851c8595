' Extends the customer business object with employee-solicitation rules, two views of the
' customer's time slips from the last year, and a save hook. The time-slip properties load lazily
' and cache their results in private fields, and both share one cutoff date fixed when the object
' is built. On save, GetCommands takes the base request set and, when the employee-solicitation
' flag has changed on a "C" record that has relationships, SynchronizeEmployeeSolicitation appends
' a stored-procedure call to that set.
Imports System.Text
Imports TIMSS.API.Interfaces
Imports TIMSS.API.Core
Imports TIMSS.Interfaces
Imports TIMSS.Common
Imports TIMSS.[Global]
Imports System.Runtime.Serialization
Imports TIMSS.OBNORACommon
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo

Namespace CustomerInfo
    <Serializable()>
    Public Class Customer
        Inherits API.User.CustomerInfo.Customer
        Implements ICustomer

        Private Const COMMA As String = ", "

        Private _timeSlipsForMainPage As System.Data.DataSet = Nothing
        Private _timeSlipsForDetailPage As List(Of UserDefinedTacProjectTimeSlip) = Nothing
        ''' <summary>
        ''' Zero means the row limit has not been read yet, so the main-page property looks it up
        ''' again.
        ''' </summary>
        Private _timeSlipCount As Integer = 0
        ''' <summary>
        ''' Computed once per instance from the server date, so a long-lived object keeps the same
        ''' cutoff. Both time-slip properties filter on this value.
        ''' </summary>
        Private _dateOneYearBack As Date = App.ServerDateTime.Date.AddYears(-1)

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByRef Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByRef Container As IBusinessObjectCollection, ByRef Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByRef Schema As ISchema)
            MyBase.New(Schema)
        End Sub
        'usr_COMMUNICATION_DATE - need to be used with Solicitation's block status- usr_solicitor_blocked
        'And also used in CRM 360 page for candiadate.
        Public ReadOnly Property CanShowSolicitationBlockedMessage As Boolean Implements ICustomer.CanShowSolicitationBlockedMessage
            Get
                ' True only for an "I" record (case-insensitive) whose allow-employee-solicitation
                ' flag is off.
                Return Utilities.StringsEqual(Me.RecordType, "I", True) AndAlso Not UserDefinedAllowEmployeeSolicitationFlag
            End Get
        End Property
        Public ReadOnly Property AllowSolicitationControlToEmployee As Boolean Implements ICustomer.AllowSolicitationControlToEmployee
            Get
                ' Works out to the logical negation of CanShowSolicitationBlockedMessage. It is
                ' true for any record type other than "I", and for "I" only when the flag is on.
                Return Not Utilities.StringsEqual(Me.RecordType, "I", True) OrElse
                (Utilities.StringsEqual(Me.RecordType, "I", True) AndAlso UserDefinedAllowEmployeeSolicitationFlag)
            End Get
        End Property

        'Returns a dataset into the tab TimeSlips() on the customers 360 page
        Public ReadOnly Property TimeSlipsForMainPage() As System.Data.DataSet Implements ICustomer.TimeSlipsForMainPage
            Get
                ' The limit comes from the USR application parameter. A value that is not an
                ' integer falls back to 10.
                If _timeSlipCount = 0 Then
                    If Integer.TryParse(GetAppParameterValue("USR", "DEFAULT_NO_OF_TIME_SLIP_ON_CRM360"), _timeSlipCount) = False Then
                        _timeSlipCount = 10
                    End If
                End If

                ' The result is cached after the first successful query. If the query fails, the
                ' field stays Nothing, so this returns Nothing and the next call retries.
                If _timeSlipsForMainPage Is Nothing Then
                    Dim strTableName As String = "USR_TAC_PROJECT_TIME_SLIP"
                    Dim req As SqlObjects.SelectRequest = New SqlObjects.SelectRequest(strTableName)
                    req.Tables.Add(strTableName)
                    req.Tables(strTableName).ResultColumns.Add("STAFF_USER_ID")
                    req.Tables(strTableName).ResultColumns.Add("TIME_SLIP_DATE")
                    req.Tables(strTableName).ResultColumns.Add("PROJECT_TYPE")
                    req.Tables(strTableName).ResultColumns.Add("SERVICE_CODE")
                    req.Tables(strTableName).ResultColumns.Add("ACTIVITY_CODE")
                    req.Tables(strTableName).ResultColumns.Add("REPORTED_HOURS")

                    req.QueryParameters.Add(strTableName, "MEMBER_MASTER_CUSTOMER_ID", "MEMBER_MASTER_CUSTOMER_ID", MasterCustomerId)
                    req.QueryParameters.Add(strTableName, "MEMBER_SUB_CUSTOMER_ID", "MEMBER_SUB_CUSTOMER_ID", SubCustomerId)
                    ' The cutoff is inclusive here (GreaterThanEquals), so slips dated exactly one
                    ' year back are returned.
                    req.QueryParameters.Add(strTableName, "TIME_SLIP_DATE", "TIME_SLIP_DATE", _dateOneYearBack, ParameterDirection.Input, SqlObjects.QueryOperatorType.GreaterThanEquals)
                    ' The row cap combined with the descending date order yields the most recent N
                    ' slips. For example, with the default of 10, this returns the ten latest
                    ' slips inside the year.
                    req.MaxRows = _timeSlipCount
                    req.OrderByColumns.Add(strTableName, "TIME_SLIP_DATE", False)

                    Dim oQueryResult As SqlObjects.IQueryResult = App.Execute(req)
                    If oQueryResult.Success AndAlso oQueryResult.DataSet IsNot Nothing Then
                        _timeSlipsForMainPage = oQueryResult.DataSet
                    End If
                End If
                Return _timeSlipsForMainPage
            End Get
        End Property

        ' Bug 39538 - Create a new tab called "Time Slips" to display all of the resource’s reported time slips.
        Public ReadOnly Property TimeSlipsForDetailPage() As List(Of UserDefinedTacProjectTimeSlip) Implements ICustomer.TimeSlipsForDetailPage
            Get
                ' An empty cached list counts as not loaded, so a customer with no recent slips
                ' re-runs the query on every access.
                If _timeSlipsForDetailPage Is Nothing OrElse _timeSlipsForDetailPage.Count = 0 Then
                    ' Filters the related slip collection in memory rather than querying. The
                    ' strict ">" leaves out slips dated exactly on the cutoff, unlike the
                    ' main-page query.
                    _timeSlipsForDetailPage = (From timeSlip As UserDefinedTacProjectTimeSlip In UserDefinedTacProjectTimeSlips
                                               Where timeSlip.TimeSlipDate > _dateOneYearBack
                                               Order By timeSlip.TimeSlipDate Descending
                                               Select timeSlip).ToList()
                End If

                Return _timeSlipsForDetailPage
            End Get
        End Property

        Public Overrides Function GetCommands() As IRequestSet
            Dim requestSet As IRequestSet = MyBase.GetCommands()
            Dim originalAllowEmployeeSolicitationFlag As Boolean = False
            ' The original value is read back as text and counts as on only when it equals "Y",
            ' ignoring case. Any other value, including an empty one, counts as off.
            If Utilities.StringsEqual(CStr(MyBase.GetOriginalPropertyValue("UserDefinedAllowEmployeeSolicitationFlag")), "Y", True) Then
                originalAllowEmployeeSolicitationFlag = True
            End If
            ' Synchronization is added only when the flag has changed since load, the record type
            ' is "C", and at least one relationship exists.
            If originalAllowEmployeeSolicitationFlag <> Me.UserDefinedAllowEmployeeSolicitationFlag AndAlso
                Utilities.StringsEqual(Me.RecordType, "C", True) AndAlso
                 Me.Relationships IsNot Nothing AndAlso Me.Relationships.Count > 0 Then
                SynchronizeEmployeeSolicitation(requestSet, Me.UserDefinedAllowEmployeeSolicitationFlag)
            End If

            Return requestSet
        End Function

        ''' <summary>
        ''' Builds the procedure call as literal SQL text. The arguments are the quoted master id,
        ''' the unquoted sub id, a quoted 'Y' or 'N', the quoted current user id, and then 0 and an
        ''' empty string.
        ''' </summary>
        Private Sub SynchronizeEmployeeSolicitation(ByRef oRequestSet As IRequestSet, usrAllowEmployeeSolicitationFlag As Boolean)
            Dim oDatabaseRequest As DataAccess.SimpleRequest = Nothing
            Dim oSql As New StringBuilder
            With oSql
                .Append("USR_UPDATE_ALLOW_EMPLOYEE_SOLICITATION_SP ")
                .Append(Functions.QuoteString(MasterCustomerId))
                .Append(COMMA)
                .Append(SubCustomerId.ToString)
                .Append(COMMA)
                If usrAllowEmployeeSolicitationFlag Then
                    .Append(Functions.QuoteString("Y"))
                Else
                    .Append(Functions.QuoteString("N"))
                End If
                .Append(COMMA)
                .Append(Functions.QuoteString(App.Context.UserId))
                .Append(", 0, '' ")
            End With

            ' The values are embedded in the command text, so no parameter collection is supplied.
            oDatabaseRequest = New DataAccess.SimpleRequest("USR_UPDATE_ALLOW_EMPLOYEE_SOLICITATION_SP", oSql.ToString, Nothing)

            ' Appended to the same set that GetCommands returns, after the base class's own
            ' requests.
            oRequestSet.Add(oDatabaseRequest)
        End Sub
    End Class

End Namespace
