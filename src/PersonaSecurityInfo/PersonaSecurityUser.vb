' Extends the base persona security user with staff project role assignment and with review and
' approval of time slips on projects this user owns. Role changes edit
' UserDefinedTacStaffProjectRoles in place, finding entries by role code. Review searches go
' through one cached collection field: FillTACProjectOwnerTimeSlipForReview clears it, rebuilds
' its filters and loads it, ResetTACProjectOwnerTimeSlipForReview empties it, and
' AddTimeSlipReviewValidation copies its validation issues onto this user. Approval works on a
' different collection, the Getter-backed UserDefinedTacProjectOwnerTimeSlips, where
' GetIndexOfTimeSlip locates the slip by key.
#Region " Imports "

Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo

#End Region

Namespace PersonaSecurityInfo

    <Serializable()>
    Public Class PersonaSecurityUser
        Inherits User.PersonaSecurityInfo.PersonaSecurityUser
        Implements IPersonaSecurityUser

        ''' <summary>
        ''' Cached review collection, created on first use by the TACProjectOwnerTimeSlipList getter
        ''' or by FillTACProjectOwnerTimeSlipForReview and then reused; fill and reset clear it in
        ''' place rather than replacing it, so callers holding the property's result keep seeing the
        ''' current search.
        ''' </summary>
        Private _oTACProjOwnerTimeSlipList As User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips = Nothing
        ''' <summary>
        ''' Nothing means the excluded project status list has not been fetched yet; it is fetched
        ''' once per instance on the first fill, and an empty result is also kept, after which no
        ''' status exclusion filter is added.
        ''' </summary>
        Private _strProjectStatusCodeToBeExcluded As String = Nothing

#Region " Construction "

        ''' <summary>
        ''' Constructs user from serialized data.
        ''' </summary>
        ''' <param name="info"></param>
        ''' <param name="context"></param>
        ''' <remarks></remarks> 
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByRef Container As Core.IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByRef Container As Core.IBusinessObjectCollection, ByRef Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByRef Schema As Core.ISchema)
            MyBase.New(Schema)
        End Sub
#End Region

#Region "Public Methods"


        ''' <summary>
        ''' Add a user project role
        ''' </summary>
        ''' <param name="ProjectRoleCode"></param>
        ''' <remarks></remarks>
        Public Overridable Sub AddUserProjectRoles(ByVal ProjectRoleCode As String) Implements IPersonaSecurityUser.AddUserProjectRoles

            ' Takes the first role entry whose RoleCode matches by StringsEqual with the True
            ' flag; FirstOrDefault yields Nothing when no entry matches.
            Dim oProjectRole As User.UserDefinedInfo.IUserDefinedTacStaffProjectRole = (From oAssignedProjectRole As User.UserDefinedInfo.IUserDefinedTacStaffProjectRole In Me.UserDefinedTacStaffProjectRoles
                                                                                        Where TIMSS.Common.Utilities.StringsEqual(oAssignedProjectRole.RoleCode, ProjectRoleCode, True)
                                        ).FirstOrDefault

            ' An existing entry is re-flagged instead of added again, so calling twice with the
            ' same code leaves one entry with AssignedFlag True.
            If Not (oProjectRole Is Nothing) Then
                oProjectRole.AssignedFlag = True
            Else
                'This is a new entry, let's add it
                oProjectRole = Me.UserDefinedTacStaffProjectRoles.AddNew
                ' If AddNew returns Nothing the call ends without adding anything and without an
                ' error.
                If Not (oProjectRole Is Nothing) Then
                    oProjectRole.RoleCode = ProjectRoleCode
                    oProjectRole.AssignedFlag = True
                End If
            End If

        End Sub

        ''' <summary>
        ''' Remove a user project role 
        ''' </summary>
        ''' <param name="ProjectRoleCode"></param>
        ''' <remarks></remarks>
        Public Overridable Sub RemoveUserProjectRoles(ByVal ProjectRoleCode As String) Implements IPersonaSecurityUser.RemoveUserProjectRoles

            ' Same lookup as AddUserProjectRoles; only the first matching entry is removed, and
            ' the entry is dropped from the collection rather than having AssignedFlag cleared. An
            ' unknown code leaves the collection unchanged.
            Dim oProjectRole As User.UserDefinedInfo.IUserDefinedTacStaffProjectRole = (From oAssignedProjectRole As User.UserDefinedInfo.IUserDefinedTacStaffProjectRole In Me.UserDefinedTacStaffProjectRoles
                                                                                        Where TIMSS.Common.Utilities.StringsEqual(oAssignedProjectRole.RoleCode, ProjectRoleCode, True)
                                        ).FirstOrDefault

            If oProjectRole IsNot Nothing Then
                Me.UserDefinedTacStaffProjectRoles.Remove(oProjectRole)
            End If

        End Sub

        ''' <summary>
        ''' Get index of in collection of TACProjectOwnerTimeSlip
        ''' </summary>
        ''' <param name="timeSlipId"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function GetIndexOfTimeSlip(ByVal timeSlipId As Long) As Integer Implements IPersonaSecurityUser.GetIndexOfTimeSlip

            ' -1 means not found and is also returned, without calling IndexOfKey, when the
            ' collection is Nothing or empty; ApproveTimeSlip relies on this value.
            Dim indexOfTimeSlip As Integer = -1

            If Me.UserDefinedTacProjectOwnerTimeSlips IsNot Nothing AndAlso Me.UserDefinedTacProjectOwnerTimeSlips.Count > 0 Then
                ' The time slip id is used as the collection key, and the lookup is in
                ' UserDefinedTacProjectOwnerTimeSlips, not in the review list filled by
                ' FillTACProjectOwnerTimeSlipForReview.
                indexOfTimeSlip = Me.UserDefinedTacProjectOwnerTimeSlips.IndexOfKey((timeSlipId))
            End If

            Return indexOfTimeSlip
        End Function

        ''' <summary>
        ''' Returns True is user has roles assigned
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property IsProjectRolesAssigned() As Boolean Implements IPersonaSecurityUser.IsProjectRolesAssigned
            Get
                ' Counts every entry in the role collection whatever its AssignedFlag, so an entry
                ' whose flag is False still makes this True.
                Return (Me.UserDefinedTacStaffProjectRoles.Count > 0)
            End Get
        End Property

        '''<summary>
        ''' This method will return the objectuniqueid of 
        ''' old timeslip row from the passed collection
        ''' </summary>
        ''' <param name="oldTimeslip">Passed timeslip row object</param>
        ''' <param name="timeSlipCollection">Passed timeslip collection</param>
        ''' <returns>ObjectUniqueId (found or 0)</returns>
        ''' <remarks></remarks>
        Public Function GetObjectUniqueId(ByVal oldTimeslip As IUserDefinedTacProjectTimeSlip, ByVal timeSlipCollection As IUserDefinedTacProjectTimeSlips) As Integer Implements IPersonaSecurityUser.GetObjectUniqueId

            ' Stays 0 when the old slip is Nothing, the collection is Nothing or empty, or no slip
            ' matches, since FirstOrDefault over Integer values also gives 0.
            Dim objectUniqueId As Integer = 0

            If oldTimeslip IsNot Nothing AndAlso Not timeSlipCollection Is Nothing AndAlso timeSlipCollection.Count > 0 Then
                ' Matches on field values rather than on an id: project, staff, member and
                ' subsidiary ids, date, hours, state, role, service, activity and owner must all
                ' be equal. If two slips agree on all of these, the first one's ObjectUniqueId is
                ' returned.
                objectUniqueId = ( _
                    From timeSlip As IUserDefinedTacProjectTimeSlip In timeSlipCollection _
                    Where _
                    (timeSlip.ProjectId = oldTimeslip.ProjectId) AndAlso _
                    (TIMSS.Common.Utilities.StringsEqual(timeSlip.StaffUserId, oldTimeslip.StaffUserId)) AndAlso _
                    (TIMSS.Common.Utilities.StringsEqual(timeSlip.MemberMasterCustomerId, oldTimeslip.MemberMasterCustomerId)) AndAlso _
                    (timeSlip.MemberSubcustomerId = oldTimeslip.MemberSubcustomerId) AndAlso _
                    (TIMSS.Common.Utilities.StringsEqual(timeSlip.SubsidiaryMasterCustomerId, oldTimeslip.SubsidiaryMasterCustomerId)) AndAlso _
                    (timeSlip.SubsidiarySubcustomerId = oldTimeslip.SubsidiarySubcustomerId) AndAlso _
                    (timeSlip.TimeSlipDate = oldTimeslip.TimeSlipDate) AndAlso _
                    (timeSlip.ReportedHours = oldTimeslip.ReportedHours) AndAlso _
                    (timeSlip.BillableHours = oldTimeslip.BillableHours) AndAlso _
                    (TIMSS.Common.Utilities.StringsEqual(timeSlip.StateCodeString, oldTimeslip.StateCodeString)) AndAlso _
                    (TIMSS.Common.Utilities.StringsEqual(timeSlip.StaffRole, oldTimeslip.StaffRole)) AndAlso _
                    (TIMSS.Common.Utilities.StringsEqual(timeSlip.ServiceCode, oldTimeslip.ServiceCode)) AndAlso _
                    (TIMSS.Common.Utilities.StringsEqual(timeSlip.ActivityCode, oldTimeslip.ActivityCode)) AndAlso _
                    (TIMSS.Common.Utilities.StringsEqual(timeSlip.ProjectOwner, oldTimeslip.ProjectOwner)) AndAlso _
                    (TIMSS.Common.Utilities.StringsEqual(timeSlip.RoleCode, oldTimeslip.RoleCode))
                    Select uniqueId = timeSlip.ObjectUniqueId()).FirstOrDefault()
            End If

            Return objectUniqueId
        End Function

        ''' <summary>
        ''' Approve time slip
        ''' </summary>
        ''' <param name="timeSlipId"></param>
        ''' <remarks></remarks>
        Public Sub ApproveTimeSlip(ByVal timeSlipId As Long)
            ' An index of -1 makes the call do nothing, with no error for an unknown id.
            Dim index As Integer = GetIndexOfTimeSlip(timeSlipId)
            If index > -1 Then
                Dim timeSlip As UserDefinedTacProjectTimeSlip = Me.UserDefinedTacProjectOwnerTimeSlips.Item(index)
                timeSlip.ApproveTimeslip()
            End If

        End Sub

        ''' <summary>
        ''' Time slip belongs to project(s) owned by user
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property UserDefinedTacProjectOwnerTimeSlips() As User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips _
            Implements IPersonaSecurityUser.UserDefinedTacProjectOwnerTimeSlips
            Get
                ' Stored through the base Getter and Setter under this property name, separate
                ' from the cached review list in _oTACProjOwnerTimeSlipList.
                Return DirectCast(Getter("UserDefinedTacProjectOwnerTimeSlips"), User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips)
            End Get
            Set(ByVal value As User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips)
                Setter("UserDefinedTacProjectOwnerTimeSlips", value)
            End Set
        End Property

        ''' <summary>
        ''' Time slip belongs to project(s) owned by user collection
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TACProjectOwnerTimeSlipList() As User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips _
            Implements IPersonaSecurityUser.TACProjectOwnerTimeSlipList
            Get
                ' Creates the empty collection on first read so the property never returns
                ' Nothing, even before any fill has run.
                If _oTACProjOwnerTimeSlipList Is Nothing Then
                    _oTACProjOwnerTimeSlipList = TIMSS.Global.GetCollection(BusinessContext.OrgId, _
                                                                            BusinessContext.OrgUnitId, _
                                                                            TIMSS.Enumerations.NamespaceEnum.USR, _
                                                                            "UserDefinedTacProjectTimeSlips")
                End If


                Return _oTACProjOwnerTimeSlipList
            End Get
        End Property


        ''' <summary>
        ''' Fills TimeSlipCollection for review collection.
        ''' </summary>
        ''' <param name="strProjectCode"></param>
        ''' <param name="strProjectType"></param>
        ''' <param name="strMemberId"></param>
        ''' <param name="strMemberName"></param>
        ''' <param name="strStaff"></param>
        ''' <param name="dtFrom"></param>
        ''' <param name="dtTo"></param>
        ''' <param name="strStatus"></param>
        ''' <remarks></remarks>
        Public Sub FillTACProjectOwnerTimeSlipForReview(ByVal strProjectCode As String, _
                                            ByVal strProjectType As String, _
                                            ByVal strMemberId As String, _
                                            ByVal strMemberName As String, _
                                            ByVal strStaff As String, _
                                            ByVal dtFrom As DateTime, ByVal dtTo As DateTime, ByVal strStatus As String) Implements IPersonaSecurityUser.FillTACProjectOwnerTimeSlipForReview

            If _oTACProjOwnerTimeSlipList Is Nothing Then

                ' Same creation as the property getter, so filling works whether or not the
                ' property was read first.
                _oTACProjOwnerTimeSlipList = TIMSS.Global.GetCollection(BusinessContext.OrgId, _
                                                                        BusinessContext.OrgUnitId, _
                                                                        TIMSS.Enumerations.NamespaceEnum.USR, _
                                                                        "UserDefinedTacProjectTimeSlips")
            End If

            ' Reset the collection each time 
            _oTACProjOwnerTimeSlipList.ClearAll()
            ' Clearing rows and filters before adding new criteria keeps searches from stacking;
            ' without it, a second search giving only a staff id would still carry the first
            ' search's project code filter.
            _oTACProjOwnerTimeSlipList.Filter.Reset()


            ' Caps the rows loaded at the application's default maximum query size.
            _oTACProjOwnerTimeSlipList.MaximumRows = TIMSS.Global.App.ApplicationRuntimeParameters.DefaultMaxQuerySize

            ' User is project owner
            If Not String.IsNullOrEmpty(MyBase.UserId) Then
                ' Restricts results to slips whose ProjectOwner equals the base UserId; when
                ' UserId is empty no owner filter is added.
                _oTACProjOwnerTimeSlipList.Filter.Add("ProjectOwner", MyBase.UserId)
            End If

            ' Project Code
            If Not String.IsNullOrEmpty(strProjectCode) Then
                ' StartsWith gives a prefix match, so "AB" matches any project code beginning with
                ' AB; the member id filter below uses Equals and needs an exact value.
                _oTACProjOwnerTimeSlipList.Filter.Add("ProjectCode", TIMSS.Enumerations.QueryOperatorEnum.StartsWith, strProjectCode)
            End If

            ' Project Type
            If Not String.IsNullOrEmpty(strProjectType) Then
                _oTACProjOwnerTimeSlipList.Filter.Add("ProjectType", TIMSS.Enumerations.QueryOperatorEnum.StartsWith, strProjectType)
            End If

            'Member ID
            If Not String.IsNullOrEmpty(strMemberId) Then
                _oTACProjOwnerTimeSlipList.Filter.Add("MemberMasterCustomerId", TIMSS.Enumerations.QueryOperatorEnum.Equals, strMemberId)
            End If

            ' Member Name
            If Not String.IsNullOrEmpty(strMemberName) Then
                _oTACProjOwnerTimeSlipList.Filter.Add("MemberName", TIMSS.Enumerations.QueryOperatorEnum.StartsWith, strMemberName)
            End If

            ' Staff
            If Not String.IsNullOrEmpty(strStaff) Then
                _oTACProjOwnerTimeSlipList.Filter.Add("StaffUserId", TIMSS.Enumerations.QueryOperatorEnum.StartsWith, strStaff)
            End If

            ' From Date
            If dtFrom <> Date.MinValue Then
                ' Date.MinValue stands for no bound. Both bounds are inclusive and both are
                ' filters on TimeSlipDate, so giving both dates adds two filters on that field.
                _oTACProjOwnerTimeSlipList.Filter.Add("TimeSlipDate", TIMSS.Enumerations.QueryOperatorEnum.GreaterThanOrEquals, dtFrom)
            End If

            ' To Date
            If dtTo <> Date.MinValue Then
                _oTACProjOwnerTimeSlipList.Filter.Add("TimeSlipDate", TIMSS.Enumerations.QueryOperatorEnum.SmallerThanOrEquals, dtTo)
            End If

            ' Status
            If Not String.IsNullOrEmpty(strStatus) Then
                ' An explicit status is matched exactly; with no status, the InString filter takes
                ' the default review statuses from GetDefalutTimeSlipStatusForReview.
                _oTACProjOwnerTimeSlipList.Filter.Add("Status", TIMSS.Enumerations.QueryOperatorEnum.Equals, strStatus)
            Else

                ' Display the default statuses for review
                _oTACProjOwnerTimeSlipList.Filter.Add("Status", TIMSS.Enumerations.QueryOperatorEnum.InString, TIMSS.OBNORACommon.GetDefalutTimeSlipStatusForReview())

            End If

            ' Exclude project statuses
            If _strProjectStatusCodeToBeExcluded Is Nothing Then
                _strProjectStatusCodeToBeExcluded = TIMSS.OBNORACommon.GetProjectStatusCodeToBeExcluded()
            End If
            If (Not String.IsNullOrEmpty(_strProjectStatusCodeToBeExcluded)) Then
                ' Built as a raw filter on the PROJECT_STATUS column name rather than a property
                ' name; the fetched string is placed verbatim between the parentheses, so it must
                ' already be in list form.
                Dim projStatusFilter As New TIMSS.API.Core.FilterItem(String.Format("PROJECT_STATUS NOT IN ({0})", _strProjectStatusCodeToBeExcluded))
                _oTACProjOwnerTimeSlipList.Filter.Add(projStatusFilter)
            End If

            ' Results come back ordered by time slip date; Fill runs the query with all the
            ' filters added above.
            _oTACProjOwnerTimeSlipList.SortProperties.Add("TimeSlipDate")
            _oTACProjOwnerTimeSlipList.Fill()

        End Sub


        ''' <summary>
        ''' Clear resources.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ResetTACProjectOwnerTimeSlipForReview() Implements IPersonaSecurityUser.ResetTACProjectOwnerTimeSlipForReview
            ' Does nothing when no collection has been created yet.
            If _oTACProjOwnerTimeSlipList IsNot Nothing Then
                ' Reset the collection each time 
                _oTACProjOwnerTimeSlipList.ClearAll()
                _oTACProjOwnerTimeSlipList.Filter.Reset()
            End If
        End Sub

        ''' <summary>
        ''' Roll up the validation of the [UserDefinedTacProjectTimeSlip] table. 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub AddTimeSlipReviewValidation() Implements IPersonaSecurityUser.AddTimeSlipReviewValidation
            ' Reads TACProjectOwnerTimeSlipList, which creates an empty collection if none exists
            ' yet. Its issues are copied onto this user before the base Validate runs.
            For Each vIssue In Me.TACProjectOwnerTimeSlipList.ValidationIssues
                Me.ValidationIssues.Add(vIssue)
            Next
            MyBase.Validate()
        End Sub

#End Region

    End Class

End Namespace
