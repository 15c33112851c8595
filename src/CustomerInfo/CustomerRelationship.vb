' Extends the base customer relationship so that saving it also queues extra database requests.
' GetCommands starts from the base request set and, for a new employment relationship with the
' employee code, adds opt-in inserts or updates for each interest-area subcode that GetOptInCodes
' selects. When the customer record type is "I" and the relationship is employment or contact, it
' also queues a CUSTOMER update of solicitation flags. The first UpdateEmployeeSolicitation
' overload picks the flag value by testing existing relationships through
' IsRelationExistsWithCustomer. The second overload builds the update, and every request goes into
' the one set returned to the caller.
Imports TIMSS.API.CustomerInfo
Imports TIMSS.API.ApplicationInfo
Imports TIMSS.Interfaces
Imports TIMSS.DataAccess
Imports TIMSS.Common

Namespace CustomerInfo

    <Serializable()> _
    Public Class CustomerRelationship
        Inherits TIMSS.API.User.CustomerInfo.CustomerRelationship
        Implements ICustomerRelationship

        ''' <summary>
        ''' Deserialization constructor that goes with the Serializable attribute; it passes the
        ''' serialized state straight to the base class.
        ''' </summary>
        Public Sub New( _
            ByVal info As Runtime.Serialization.SerializationInfo, _
            ByVal context As Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' These constructors only forward to the matching base constructors. The class declares no
        ''' fields, so all initialization lives in the base class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As TIMSS.API.Core.IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New( _
            ByVal Container As TIMSS.API.Core.IBusinessObjectCollection, ByVal Row As System.Data.DataRow)

            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As TIMSS.API.Core.ISchema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Fill Optin flag based on Master Optin
        ''' </summary>
        Public Overrides Function GetCommands() As Interfaces.IRequestSet
            ' Starting from the base request set keeps the relationship's own save commands, and
            ' everything below is appended after them.
            Dim requests As DataAccess.RequestSet = MyBase.GetCommands()

            ' Opt-ins are handled only for a relationship that is still new and whose type and
            ' code match the employment and employee constants, ignoring case. Saving an existing
            ' relationship queues no opt-in requests.
            If Me.IsNewObjectFlag AndAlso TIMSS.Common.Utilities.StringsEqual(Me.RelationshipTypeString, OBNORACommon.RelationshipType_EMPLOYMENT, True) AndAlso TIMSS.Common.Utilities.StringsEqual(Me.RelationshipCodeString, OBNORACommon.RelationshipCode_Employee, True) Then
                Dim oInterestCodeList As List(Of IApplicationSubcode) = GetOptInCodes()
                ' GetOptInCodes returns an empty list when nothing is tagged, and then no opt-in
                ' rows are touched.
                If oInterestCodeList IsNot Nothing AndAlso oInterestCodeList.Count > 0 Then
                    ' Existing opt-ins and the org and org unit IDs come from the customer on this
                    ' relationship, so new rows carry that customer's organization.
                    Dim oOptIns As ICustomerOptIns = Me.Customer.CustomerOptIns
                    Dim sOrgId As String = Me.Customer.OrganizationId
                    Dim sOrgUnitId As String = Me.Customer.OrganizationUnitId
                    For Each Subcode As IApplicationSubcode In oInterestCodeList
                        ' An opt-in matches a subcode when its short name equals the subcode's
                        ' Code and its short subname equals its Subcode, ignoring case. If several
                        ' rows match, only the first is used.
                        Dim oOptIn As ICustomerOptIn = (From item As ICustomerOptIn In oOptIns _
                               Where TIMSS.Common.Utilities.StringsEqual(item.OptionShortNameString, Subcode.Code, True) _
                                  AndAlso TIMSS.Common.Utilities.StringsEqual(item.OptionShortSubNameString, Subcode.Subcode, True) _
                               Select item).FirstOrDefault()
                        ' There are three outcomes. With no row, an opted-in row is inserted. With
                        ' an opted-out row, that row is flipped to opted in. With a row already
                        ' opted in, nothing is queued, so repeated saves add no duplicates.
                        If oOptIn Is Nothing Then
                            requests.Add(GetCustomerOptInInsertRequest(sOrgId, sOrgUnitId, Subcode.Type, Subcode.Code, Subcode.Subcode, Subcode.Description))
                        ElseIf oOptIn.OptedInFlag = False Then
                            requests.Add(GetCustomerOptInUpdateRequest(oOptIn.CustomerOptInId))
                        End If
                    Next
                End If
            End If

            ' This check is separate from the opt-in block and runs for new and existing
            ' relationships alike. The record type is compared without the ignore-case argument,
            ' while the two relationship types are compared ignoring case.
            If TIMSS.Common.Utilities.StringsEqual(Me.CustomerRecordType, "I") AndAlso (TIMSS.Common.Utilities.StringsEqual(Me.RelationshipTypeString, OBNORACommon.RelationshipType_EMPLOYMENT, True) OrElse TIMSS.Common.Utilities.StringsEqual(Me.RelationshipTypeString, OBNORACommon.RelationshipType_Contact, True)) Then
                UpdateEmployeeSolicitation(requests)
            End If


            Return requests
        End Function

        ''' <summary>
        ''' Builds an insert for a new CUS_OPT_IN row that starts opted in. The ID comes from
        ''' TIMSS.Global.NextNumber for that table and column. Both date columns use the server date
        ''' with the time dropped, in invariant format.
        ''' </summary>
        Private Function GetCustomerOptInInsertRequest(ByVal OrgId As String, ByVal OrgUnitId As String, ByVal Type As String, ByVal Code As String, ByVal SubCode As String, ByVal Description As String) As DataAccess.InsertRequest
            Dim requestInsert As New DataAccess.InsertRequest()
            requestInsert.TableName = "CUS_OPT_IN"
            requestInsert.AddColumn("CUS_OPT_IN_ID", TIMSS.Global.NextNumber("CUS_OPT_IN", "CUS_OPT_IN_ID"))
            requestInsert.AddColumn("ORG_ID", OrgId, True)
            requestInsert.AddColumn("ORG_UNIT_ID", OrgUnitId, True)
            ' The customer keys come from this relationship, while the org IDs passed in come from
            ' Me.Customer.
            requestInsert.AddColumn("MASTER_CUSTOMER_ID", Me.MasterCustomerId, True)
            requestInsert.AddColumn("SUB_CUSTOMER_ID", Me.SubCustomerId)
            requestInsert.AddColumn("OPTION_TYPE_CODE", Type, True)
            requestInsert.AddColumn("OPTION_SHORT_NAME", Code, True)
            requestInsert.AddColumn("OPTION_SHORT_SUBNAME", SubCode, True)
            requestInsert.AddColumn("OPTION_DESCR", Description, True)
            requestInsert.AddColumn("OPTED_IN_FLAG", "Y", True)
            requestInsert.AddColumn("OPTED_IN_DATE", Functions.InvariantDateFormat(TIMSS.Global.ServerDateTime().Date()), True)
            requestInsert.AddColumn("ADDOPER", Me.AddedBy, True)
            requestInsert.AddColumn("ADDDATE", Functions.InvariantDateFormat(TIMSS.Global.ServerDateTime().Date()), True)
            Return requestInsert
        End Function

        ''' <summary>
        ''' Re-opts an existing CUS_OPT_IN row. It stamps the opt-in and modification dates with the
        ''' server date and writes DBNull.Value.ToString() into the opted-out date.
        ''' </summary>
        Private Function GetCustomerOptInUpdateRequest(ByVal CusOptInID As String) As DataAccess.UpdateRequest
            Dim requestUpdate As New DataAccess.UpdateRequest()
            requestUpdate.TableName = "CUS_OPT_IN"
            requestUpdate.AddColumn("OPTED_IN_FLAG", "Y", True)
            requestUpdate.AddColumn("OPTED_IN_DATE", Functions.InvariantDateFormat(TIMSS.Global.ServerDateTime().Date()), True)
            requestUpdate.AddColumn("OPTED_OUT_DATE", DBNull.Value.ToString(), True)
            requestUpdate.AddColumn("MODOPER", Me.AddedBy, True)
            requestUpdate.AddColumn("MODDATE", Functions.InvariantDateFormat(TIMSS.Global.ServerDateTime().Date), True)
            ' The value is the SQL expression "CONCURRENCY_ID + 1", so the stored counter is
            ' incremented rather than set to a literal.
            requestUpdate.AddColumn("CONCURRENCY_ID", "CONCURRENCY_ID + 1", False)
            ' The row is chosen only by its ID, which is placed inside quotes in the condition
            ' text.
            requestUpdate.AddCondition(String.Format("CUS_OPT_IN_ID = '{0}'", CusOptInID))
            Return requestUpdate
        End Function

        ''' <summary>
        ''' Collects subcodes from every CUS/OPT_IN_INTEREST_AREA code whose Option2 list holds the
        ''' exact entry "OBNORA". For example, "ABC,OBNORA" matches, but "ABC, OBNORA" (with a
        ''' leading space) or "OBNORA2" does not. Returns an empty list, never Nothing.
        ''' </summary>
        Private Function GetOptInCodes() As List(Of IApplicationSubcode)
            ' Codes come from the cached application data under CUS / OPT_IN_INTEREST_AREA. The
            ' subcodes for each code are then fetched from the same cache one code at a time.
            Dim oApplicationCodes As IApplicationCodes = TIMSS.API.CachedApplicationData.ApplicationDataCache.ApplicationCodes("CUS", "OPT_IN_INTEREST_AREA")
            Dim lstOptInCodes As New List(Of IApplicationSubcode)
            Dim lstOptInSubCodes As List(Of IApplicationSubcode) = Nothing
            Dim oSubcodes As IApplicationSubcodes
            For Each oApplicationCode As IApplicationCode In oApplicationCodes
                oSubcodes = TIMSS.API.CachedApplicationData.ApplicationDataCache.ApplicationSubCodes("CUS", "OPT_IN_INTEREST_AREA", oApplicationCode.Code)
                lstOptInSubCodes = (From item As IApplicationSubcode In oSubcodes _
                         Where item.Option2.Split(","c).Contains("OBNORA") _
                         Select item).ToList
                ' Matches from all codes are merged in cache order. Whole subcode objects are kept
                ' so GetCommands can read Type, Code, Subcode and Description.
                If lstOptInSubCodes IsNot Nothing AndAlso lstOptInSubCodes.Count > 0 Then
                    lstOptInCodes.AddRange(lstOptInSubCodes)
                End If
            Next
            Return lstOptInCodes
        End Function

        ''' <summary>
        ''' Works out the target value for the employee solicitation flag. With no active primary
        ''' employment/employee/employer link to the related customer, the flag is True. With such a
        ''' link but no contact/content-access/employer link, it copies the related customer's flag.
        ''' With both links, it is True and only the employee flag is written.
        ''' </summary>
        Private Overloads Sub UpdateEmployeeSolicitation(ByVal oRequestSet As IRequestSet)
            Dim oCustomer As Customer = Me.Customer
            Dim oRelatedCustomer As Customer = Me.RelatedCustomer
            Dim boolAllowEmployeeSolicitation As Boolean = True
            Dim boolUpdateEmployeeSolicitationOnly As Boolean = False

            If IsRelationExistsWithCustomer(oCustomer, oRelatedCustomer, OBNORACommon.RelationshipType_EMPLOYMENT, OBNORACommon.RelationshipCode_Employee, OBNORACommon.ReciprocalCode_EMPLOYER) = False Then
                boolAllowEmployeeSolicitation = True
            Else
                If IsRelationExistsWithCustomer(oCustomer, oRelatedCustomer, OBNORACommon.RelationshipType_Contact, OBNORACommon.RelationshipCode_MBR_CONTENT_ACCESS, OBNORACommon.ReciprocalCode_EMPLOYER) = False Then
                    ' Example: if the related customer's flag is False, the target is False, and
                    ' the later update sets every general allow flag to "N" as well.
                    boolAllowEmployeeSolicitation = oRelatedCustomer.UserDefinedAllowEmployeeSolicitationFlag
                Else
                    boolAllowEmployeeSolicitation = True
                    boolUpdateEmployeeSolicitationOnly = True
                End If
            End If

            ' When the customer's current flag already equals the target, no request is queued.
            If oCustomer.UserDefinedAllowEmployeeSolicitationFlag = boolAllowEmployeeSolicitation Then Exit Sub

            UpdateEmployeeSolicitation(oRequestSet, oCustomer, boolAllowEmployeeSolicitation, boolUpdateEmployeeSolicitationOnly)
        End Sub

        Private Overloads Sub UpdateEmployeeSolicitation(ByVal oRequestSet As IRequestSet, ByVal oCustomer As TIMSS.API.CustomerInfo.Customer, ByVal boolAllowEmployeeSolicitation As Boolean, ByVal boolUpdateEmployeeSolicitationOnly As Boolean)
            ' Defaults to "N" and becomes "Y" only when solicitation is allowed.
            Dim strAllowSolicitation As String = "N"

            Dim updateRequest As DataAccess.UpdateRequest = Nothing
            updateRequest = New UpdateRequest("CUSTOMER")

            If boolAllowEmployeeSolicitation = True Then
                strAllowSolicitation = "Y"
            End If

            If updateRequest IsNot Nothing Then
                With updateRequest
                    .AddColumn("USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG", strAllowSolicitation.QuoteString)

                    ' When only the employee flag is updated, the general allow flags and the
                    ' removal date stay untouched.
                    If boolUpdateEmployeeSolicitationOnly = False Then
                        .AddColumn("ALLOW_SOLICITATION_FLAG", strAllowSolicitation.QuoteString)
                        .AddColumn("ALLOW_PHONE_FLAG", strAllowSolicitation.QuoteString)
                        .AddColumn("ALLOW_FAX_FLAG", strAllowSolicitation.QuoteString)
                        .AddColumn("ALLOW_EMAIL_FLAG", strAllowSolicitation.QuoteString)
                        .AddColumn("ALLOW_LABEL_SALES_FLAG", strAllowSolicitation.QuoteString)
                        .AddColumn("ALLOW_INTERNAL_MAIL_FLAG", strAllowSolicitation.QuoteString)

                        ' Allowing clears SOLICITATION_REMOVAL_DATE, and disallowing stamps it
                        ' with the full server date-time. The opt-in dates, by contrast, drop the
                        ' time.
                        If TIMSS.Common.Utilities.StringsEqual(strAllowSolicitation, "Y", True) = True Then
                            .AddColumn("SOLICITATION_REMOVAL_DATE", Nothing, True)
                        Else
                            .AddColumn("SOLICITATION_REMOVAL_DATE", Functions.InvariantDateFormat(TIMSS.Global.App.ServerDateTime).QuoteString)
                        End If
                    End If
                    .AddColumn("MODOPER", Me.AddModOperatorAlias.QuoteString)
                    .AddColumn("MODDATE", Functions.InvariantDateFormat(TIMSS.Global.App.ServerDateTime).QuoteString)
                    ' The new concurrency value is computed from the customer as loaded in memory;
                    ' for example, a ConcurrencyId of 4 writes "5".
                    .AddColumn("CONCURRENCY_ID", CStr(oCustomer.ConcurrencyId + 1))

                    'Add Condition
                    .AddCondition("MASTER_CUSTOMER_ID = " & oCustomer.MasterCustomerId.QuoteString)
                    ' The master ID is quoted as text, while the sub ID is written as a bare
                    ' number.
                    .AddCondition("SUB_CUSTOMER_ID = " & oCustomer.SubCustomerId.ToString)
                End With
            End If
            ' The update is appended to the same request set that GetCommands returns.
            oRequestSet.Add(updateRequest)
        End Sub

        ''' <summary>
        ''' A relationship counts only if it points to the same related master/sub customer and
        ''' matches type, code and reciprocal code, case-insensitively. For EMPLOYMENT it must also
        ''' be the primary employer. It must have begun by today and have no end date, or one of
        ''' today or later.
        ''' </summary>
        Private Function IsRelationExistsWithCustomer(ByVal oCustomer As Customer, ByVal oRelatedCustomer As Customer, ByVal strRelationshipType As String, ByVal strRelationshipcode As String, ByVal strReciprocalCode As String) As Boolean
            ' Returns False when the customer is Nothing or has no relationships.
            Dim boolIsRelationExists As Boolean = False
            If oCustomer IsNot Nothing AndAlso oCustomer.Relationships IsNot Nothing AndAlso oCustomer.Relationships.Count > 0 Then
                ' The master ID is compared without the ignore-case argument, and the sub ID with
                ' plain numeric equality. An EndDate equal to Nothing (the default DateTime) means
                ' open-ended. Example: begun yesterday with no end date counts, while one that
                ' ended yesterday does not.
                boolIsRelationExists = (From oRelationship As User.CustomerInfo.CustomerRelationship In oCustomer.Relationships Where TIMSS.Common.Utilities.StringsEqual(oRelationship.RelatedMasterCustomerId, oRelatedCustomer.MasterCustomerId) _
                                                                                            AndAlso oRelationship.RelatedSubCustomerId = oRelatedCustomer.SubCustomerId _
                                                                                            AndAlso TIMSS.Common.Utilities.StringsEqual(oRelationship.RelationshipTypeString, strRelationshipType, True) _
                                                                                            AndAlso TIMSS.Common.Utilities.StringsEqual(oRelationship.RelationshipCodeString, strRelationshipcode, True) _
                                                                                            AndAlso TIMSS.Common.Utilities.StringsEqual(oRelationship.ReciprocalCodeString, strReciprocalCode, True) _
                                    AndAlso ((TIMSS.Common.Utilities.StringsEqual(strRelationshipType, OBNORACommon.RelationshipType_EMPLOYMENT)) AndAlso oRelationship.PrimaryEmployerFlag OrElse Not TIMSS.Common.Utilities.StringsEqual(strRelationshipType, OBNORACommon.RelationshipType_EMPLOYMENT)) _
                                                                                            AndAlso oRelationship.BeginDate <= TIMSS.Global.App.ServerDateTime().Date() _
                                                                                            AndAlso (oRelationship.EndDate <> Nothing AndAlso oRelationship.EndDate >= TIMSS.Global.App.ServerDateTime().Date OrElse oRelationship.EndDate = Nothing) _
                                                                                            Select oRelationship).Any
            End If
            Return boolIsRelationExists
        End Function

    End Class

End Namespace
