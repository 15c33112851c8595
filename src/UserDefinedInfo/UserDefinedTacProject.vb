' Adds input trimming, lookups and business rules to the generated TAC project object, and keeps
' the project's child rows in step with its type and product. Setting ProjectType clears the
' cached staff list. On a new project, it also rebuilds services and activities from the cached
' project-type template. Setting ProductId on a new project rebuilds rate codes and their pricing
' from the product. The billing type decides whether FixedCapFloorAmount is required, read-only or
' zeroed, both when it is set and after a fill. Validate checks date order and runs a database
' query for overlapping default projects, and GetCommands appends queued linked-project deletes
' and timeslip updates for owner and status changes.
Imports TIMSS.Common
Imports TIMSS.Common.Utilities
Imports TIMSS.API.Core
Imports TIMSS.API.Base
Imports TIMSS.API.Interfaces
Imports TIMSS.API.ProductInfo
Imports TIMSS.API.CustomerInfo
Imports TIMSS.DataAccess
Imports TIMSS.Interfaces
Imports TIMSS.SqlObjects
Imports System.Runtime.Serialization

Namespace UserDefinedInfo

    <Serializable()> _
    Public Class UserDefinedTacProject
        Inherits User.UserDefinedInfo.UserDefinedTacProject
        Implements IUserDefinedTacProject

#Region " Private Variables "

        ''' <summary>
        ''' Loaded on the first read of ProjectTypeList and kept for the object's life. The
        ''' ProjectType setter indexes it by code to decide whether a value is known.
        ''' </summary>
        Private _ProjectTypeList As ICodeList
        ''' <summary>
        ''' Cached result of the staff query for the current ProjectType. Nothing means it is not
        ''' loaded yet, the type was empty or the last query failed. The ProjectType setter resets
        ''' it so the next read queries again for the new type.
        ''' </summary>
        Private _StaffUserList As DataTable = Nothing
        ''' <summary>
        ''' Delete requests that callers queue for linked projects. The list is created on first
        ''' access and is emptied by GetCommands once its requests are handed to the request set.
        ''' </summary>
        Private _listOfDeleteRequestForLinkedProjects As List(Of DeleteRequest) = Nothing
        ''' <summary>
        ''' Cached application parameter value. The getter tests for null or empty, so if the
        ''' parameter itself is empty it is read again on every access.
        ''' </summary>
        Private _membershipServiceAppParamValue As String = String.Empty

#End Region

#Region " Value Object Business Properties "

#Region " Overridden Properties "

        Public Overrides Property ProjectCode() As String
            Get
                Return MyBase.ProjectCode
            End Get
            Set(ByVal value As String)
                ' Stored trimmed, so "  P01 " is kept as "P01". Trim on a Nothing value throws.
                MyBase.ProjectCode = value.Trim()
            End Set
        End Property

        Public Overrides Property ProjectType() As String
            Get
                Return MyBase.ProjectType
            End Get
            Set(ByVal value As String)
                ' Cleared before the lookup, so any assignment, known type or not, makes the next
                ' StaffUserList read query again.
                _StaffUserList = Nothing
                ' When the looked-up entry has an empty Code, or the value is Nothing, the type is
                ' stored as Nothing instead of the text.
                If String.IsNullOrEmpty(ProjectTypeList(Trim(value)).Code) Then
                    MyBase.ProjectType = Nothing
                Else
                    MyBase.ProjectType = value.Trim()
                    ' Passes the trimmed value just stored. Because the cache was cleared above,
                    ' this always runs the staff query when the type is not empty.
                    Call PopulateStaffUserList(ProjectType)
                    ' Only a new project has its services and activities replaced from the type
                    ' template. A saved project keeps its rows; SyncServiceCode merges the
                    ' template into them instead.
                    If IsNewObjectFlag Then
                        Call PopulateServiceAndActivities(ProjectType)
                    End If
                End If
            End Set
        End Property

        Public Overrides Property ProjectBillingType() As ICode
            Get
                Return MyBase.ProjectBillingType
            End Get
            Set(ByVal value As ICode)
                MyBase.ProjectBillingType = value
                ' Recomputes the FixedCapFloorAmount state after each billing-type change.
                ' OnFillComplete makes the same call so loaded projects get the same state.
                Call CheckStateChange()
            End Set
        End Property

        Public Overrides Property ProjectDescription() As String
            Get
                Return MyBase.ProjectDescription
            End Get
            Set(ByVal value As String)
                ' Stored trimmed; a Nothing value throws on Trim.
                MyBase.ProjectDescription = value.Trim()
            End Set
        End Property

        Public Overrides Property ProductId() As Long
            Get
                Return MyBase.ProductId
            End Get
            Set(ByVal value As Long)
                ' Compared before assigning, so setting the same id again (for example 42 to 42)
                ' leaves rate codes untouched.
                Dim bIsProductChanged As Boolean = Not (MyBase.ProductId = value)
                MyBase.ProductId = value
                ' Rate codes are rebuilt only for a new project whose product actually changed. A
                ' saved project keeps its existing rate code rows.
                If bIsProductChanged AndAlso IsNewObjectFlag Then
                    If Me.UserDefinedTacProjectRateCodes IsNot Nothing AndAlso Me.UserDefinedTacProjectRateCodes.Count > 0 Then
                        ' Old rows are removed so the project ends up holding only the new
                        ' product's rate codes, which SyncRatecode then copies along with their
                        ' pricing.
                        Me.UserDefinedTacProjectRateCodes.Clear()
                    End If
                    Call SyncRatecode()
                End If
            End Set
        End Property

#End Region

#Region " Readonly Properties "

        ''' <summary>
        ''' These related objects are fetched by name through the base Getter and cast. DirectCast
        ''' passes Nothing through and throws if Getter returns an object of an incompatible type.
        ''' </summary>
        Public Overridable ReadOnly Property ProjectProductInfo() As IProduct Implements IUserDefinedTacProject.ProjectProductInfo
            Get
                Return DirectCast(Getter("ProjectProductInfo"), IProduct)
            End Get
        End Property

        Public Overridable ReadOnly Property ProjectAttentionAddressInfo() As ICustomerAddressDetail Implements IUserDefinedTacProject.ProjectAttentionAddressInfo
            Get
                Return DirectCast(Getter("ProjectAttentionAddressInfo"), ICustomerAddressDetail)
            End Get
        End Property

        Public ReadOnly Property MainCustomerInfo() As ICustomer Implements IUserDefinedTacProject.MainCustomerInfo
            Get
                Return DirectCast(Getter("MainCustomerInfo"), ICustomer)
            End Get
        End Property

        Public ReadOnly Property ProjectAttentionCustomerInfo() As ICustomer Implements IUserDefinedTacProject.ProjectAttentionCustomerInfo
            Get
                Return DirectCast(Getter("ProjectAttentionCustomerInfo"), ICustomer)
            End Get
        End Property

        Public ReadOnly Property ProjectBillToInfo() As ICustomer Implements IUserDefinedTacProject.ProjectBillToInfo
            Get
                Return DirectCast(Getter("ProjectBillToInfo"), ICustomer)
            End Get
        End Property

        Public ReadOnly Property ProjectEntityInfo() As ICustomer Implements IUserDefinedTacProject.ProjectEntityInfo
            Get
                Return DirectCast(Getter("ProjectEntityInfo"), ICustomer)
            End Get
        End Property

#End Region

#Region " Virtual Properties "

        Public Overridable ReadOnly Property ProjectTypeList() As ICodeList Implements IUserDefinedTacProject.ProjectTypeList
            Get
                If _ProjectTypeList Is Nothing Then
                    ' The first read loads the project type code list, and later reads reuse it
                    ' without reloading.
                    _ProjectTypeList = OBNORACommon.GetProjectTypes()
                End If
                Return _ProjectTypeList
            End Get
        End Property

        Public Overridable ReadOnly Property StaffUserList() As DataTable Implements IUserDefinedTacProject.StaffUserList
            Get
                ' Reading this can run a database query. The query runs when the cache is empty
                ' and ProjectType is set. The result is Nothing when the type is empty or the
                ' query did not succeed.
                Call PopulateStaffUserList(ProjectType)
                Return _StaffUserList
            End Get
        End Property

#End Region

#Region " Readonly Properties "

        Public ReadOnly Property ProductLabel() As String Implements IUserDefinedTacProject.ProductLabel
            Get
                If ProjectProductInfo IsNot Nothing Then
                    ' For example, product code "ABC" with short name "Widget" gives "ABC -
                    ' Widget". Without a product the label is empty.
                    Return String.Format("{0} - {1}", ProjectProductInfo.ProductCode, ProjectProductInfo.ShortName)
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property ListOfDeleteRequestForLinkedProjects() As List(Of DeleteRequest) Implements IUserDefinedTacProject.ListOfDeleteRequestForLinkedProjects
            Get
                If (_listOfDeleteRequestForLinkedProjects Is Nothing) Then
                    ' Created on demand, so the getter never returns Nothing and callers can add
                    ' to it directly.
                    _listOfDeleteRequestForLinkedProjects = New List(Of DeleteRequest)
                End If
                Return _listOfDeleteRequestForLinkedProjects
            End Get
        End Property

        Public ReadOnly Property IsRMAVisible() As Boolean Implements IUserDefinedTacProject.IsRMAVisible
            Get
                ' RMA is shown only when the project's type equals the configured default project
                ' type parameter.
                Return IsMembershipTypeProject
            End Get
        End Property

#End Region

#End Region

#Region " Private properties "

        Private ReadOnly Property MembershipServiceAppParamValue() As String
            Get
                If (String.IsNullOrEmpty(_membershipServiceAppParamValue)) Then
                    ' Read from the USR subsystem's application parameters and kept until the
                    ' object is discarded.
                    _membershipServiceAppParamValue = OBNORACommon.GetAppParameterValue("USR", "USR_DEFAULT_PROJECT_TYPE")
                End If
                Return _membershipServiceAppParamValue
            End Get
        End Property

        Private ReadOnly Property IsMembershipTypeProject() As Boolean
            Get
                ' Compares the current type with the configured parameter. Before a type is set,
                ' the result depends on how StringsEqual treats Nothing.
                Return Utilities.StringsEqual(Me.ProjectType, Me.MembershipServiceAppParamValue, True)
            End Get
        End Property

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Every constructor only delegates to the base, so the private caches above start empty
        ''' and fill lazily on first use.
        ''' </summary>
        Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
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

#Region " Validation Methods "

        Public Overrides Sub Validate()
            ' Base rules run first, then this class's date-order and default-project checks add
            ' their own issues.
            MyBase.Validate()

            ' Check the start and end date for project is entered then end date is greater than start date for the project or null
            ProjectBeginEndDateValidationIssues.Assert(ProjectStartDate <> Nothing AndAlso ProjectEndDate <> Nothing AndAlso ProjectStartDate > ProjectEndDate, Me)
            ' Can hit the database when DefaultProjectFlag is set, so Validate is not purely
            ' in-memory.
            ValidateDefaultProject()
        End Sub

#End Region

#Region " Fill Methods "

        Public Overrides Sub OnFillComplete()
            MyBase.OnFillComplete()

            ' Applies the billing-type rules to the loaded values, so a loaded project has the
            ' same required and read-only state as one whose ProjectBillingType was set directly.
            Call CheckStateChange()
        End Sub

#End Region

#Region " Commands "

        Public Overrides Function GetCommands() As IRequestSet
            ' The extra requests built below are appended after whatever the base produced.
            Dim oRequestSet As IRequestSet = MyBase.GetCommands

            If ListOfDeleteRequestForLinkedProjects IsNot Nothing AndAlso ListOfDeleteRequestForLinkedProjects.Count > 0 Then
                For Each oDeleteRequest As DeleteRequest In ListOfDeleteRequestForLinkedProjects
                    ' Each queued delete is added to this save's request set.
                    oRequestSet.Add(oDeleteRequest)
                Next
                ' Handed on once, so a later save does not run them again.
                ListOfDeleteRequestForLinkedProjects.Clear()
            End If

            ' Only a saved project whose owner changed copies the new owner onto all of its
            ' timeslip rows.
            If (Not IsNewObjectFlag) AndAlso IsPropertyValueChanged("ProjectOwner") Then
                oRequestSet.Add(GetProjectOwnerUpdateRequest)
            End If

            ' Likewise, a status change on a saved project is copied onto all of its timeslip
            ' rows.
            If (Not IsNewObjectFlag) AndAlso IsPropertyValueChanged("ProjectStatus") Then
                oRequestSet.Add(GetProjectStatusUpdateRequest)
            End If

            Return oRequestSet
        End Function

#End Region

#Region " BuildRow "

        Protected Overrides Sub BuildRow()
            MyBase.BuildRow()

            ' Each newly built row starts with the status string PENDING_APPROVAL, set after the
            ' base defaults.
            ProjectStatusString = "PENDING_APPROVAL"
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Sync the project services and activities with those of the project type
        ''' </summary>
        Public Overridable Sub SyncServiceCode() Implements IUserDefinedTacProject.SyncServiceCode
            ' Merges the type template without removing anything. Services are matched by service
            ' code, activities by activity code within their service, and only missing ones are
            ' added. Example: the template has service A with activities X and Y, plus service B
            ' with Z, and the project has A with X. After the call, A holds X and Y, and B is
            ' added with Z.
            Dim oUserDefinedTacProjectTypes As User.UserDefinedInfo.UserDefinedTacProjectTypes = Nothing
            Dim oProjectType As User.UserDefinedInfo.UserDefinedTacProjectType = Nothing
            Dim oProjectService As User.UserDefinedInfo.UserDefinedTacProjectService = Nothing
            Dim oProjectActivity As User.UserDefinedInfo.UserDefinedTacProjectActivity = Nothing
            Dim oArrFilterItems(0) As CacheFilterItem

            ' With no type there is no template, and the method changes nothing.
            If Not String.IsNullOrEmpty(Me.ProjectType) Then
                oArrFilterItems(0) = New CacheFilterItem("ProjectTypeCode", Me.ProjectType)
                ' The template comes from the business-object cache filtered by type code, and
                ' only the first match is used.
                oUserDefinedTacProjectTypes = CType(CacheLoader.LoadBOCFromCache(GetType(User.UserDefinedInfo.UserDefinedTacProjectTypes), oArrFilterItems), User.UserDefinedInfo.UserDefinedTacProjectTypes)


                If oUserDefinedTacProjectTypes IsNot Nothing AndAlso oUserDefinedTacProjectTypes.Count > 0 Then
                    oProjectType = CType(oUserDefinedTacProjectTypes(0), User.UserDefinedInfo.UserDefinedTacProjectType)
                    If oProjectType IsNot Nothing Then

                        If oProjectType.UserDefinedTacProjectTypeServices IsNot Nothing AndAlso oProjectType.UserDefinedTacProjectTypeServices.Count > 0 Then
                            If Me.UserDefinedTacProjectServices IsNot Nothing Then

                                For Each oProjectTypeService As User.UserDefinedInfo.UserDefinedTacProjectTypeService In oProjectType.UserDefinedTacProjectTypeServices
                                    ' Reuses the project's existing service with this code, or
                                    ' adds a new one below when none exists.
                                    oProjectService = GetServiceCode(oProjectTypeService.ServiceCode)

                                    If oProjectService Is Nothing Then
                                        oProjectService = CType(Me.UserDefinedTacProjectServices.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectService)
                                        With oProjectService
                                            .ServiceCode = oProjectTypeService.ServiceCode
                                        End With
                                    End If

                                    If oProjectTypeService.UserDefinedTacProjectTypeActivities IsNot Nothing AndAlso oProjectTypeService.UserDefinedTacProjectTypeActivities.Count > 0 Then
                                        If Not oProjectService.UserDefinedTacProjectActivities Is Nothing Then

                                            For Each oProjectTypeActivity As User.UserDefinedInfo.UserDefinedTacProjectTypeActivity In oProjectTypeService.UserDefinedTacProjectTypeActivities
                                                ' Checked per activity, so running SyncServiceCode
                                                ' twice adds nothing the second time.
                                                If Not IsActivityExists(oProjectService, oProjectTypeActivity.ActivityCode) Then
                                                    oProjectActivity = CType(oProjectService.UserDefinedTacProjectActivities.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectActivity)
                                                    If oProjectActivity IsNot Nothing Then
                                                        With oProjectActivity
                                                            .ServiceCode = oProjectTypeActivity.ServiceCode
                                                            .ActivityCode = oProjectTypeActivity.ActivityCode
                                                        End With
                                                    End If
                                                End If

                                            Next

                                        End If
                                    End If
                                Next

                            End If
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Sync the table record between USR_TAC_PRODUCT_RATE_CODE and USR_TAC_PROJECT_RATE_CODE
        ''' </summary>
        Public Overridable Sub SyncRatecode() Implements IUserDefinedTacProject.SyncRatecode
            ' Adds each rate code of ProjectProductInfo that the project lacks, matched on product
            ' id, rate structure and rate code. A rate code already present is left as it is,
            ' pricing included. A newly added rate code gets a copy of every pricing row of the
            ' product rate code, stamped with this project's id.
            Dim oUserDefinedTacProjectRateCode As User.UserDefinedInfo.UserDefinedTacProjectRateCode
            Dim oPricing As User.UserDefinedInfo.UserDefinedTacProjectPricing


            ' Without a product, or with no product rate codes, nothing is added.
            If Not ProjectProductInfo Is Nothing Then
                If ProjectProductInfo.RateCodes IsNot Nothing AndAlso ProjectProductInfo.RateCodes.Count > 0 Then
                    If Not Me.UserDefinedTacProjectRateCodes Is Nothing Then

                        For Each oRateCode As IProductRateCode In ProjectProductInfo.RateCodes
                            ' For example, product 42 with structure LIST and code STD is skipped
                            ' if the project already holds that exact triple.
                            If GetProjectRateCode(oRateCode.ProductId, oRateCode.RateStructureString, oRateCode.RateCodeString) Is Nothing Then
                                oUserDefinedTacProjectRateCode = CType(Me.UserDefinedTacProjectRateCodes.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectRateCode)
                                If oUserDefinedTacProjectRateCode IsNot Nothing Then
                                    With oUserDefinedTacProjectRateCode
                                        .ProjectId = Me.ProjectId
                                        .ProductId = oRateCode.ProductId
                                        .RateStructure = oRateCode.RateStructureString
                                        .RateCode = oRateCode.RateCodeString
                                        .Description = oRateCode.Description
                                    End With

                                    If oRateCode.PricingList IsNot Nothing AndAlso oRateCode.PricingList.Count > 0 Then
                                        If Not oUserDefinedTacProjectRateCode.UserDefinedTacProjectPricingList Is Nothing Then

                                            ' Pricing is copied field by field for each currency
                                            ' and date range, with no duplicate check, because the
                                            ' rate code was just created.
                                            For Each oProductPricing As IProductPricing In oRateCode.PricingList
                                                oPricing = CType(oUserDefinedTacProjectRateCode.UserDefinedTacProjectPricingList.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectPricing)
                                                If oPricing IsNot Nothing Then
                                                    With oPricing
                                                        .ProjectId = Me.ProjectId
                                                        .ProductId = oProductPricing.ProductId
                                                        .RateStructure = oProductPricing.RateStructureString
                                                        .RateCode = oProductPricing.RateCodeString
                                                        .CurrencyCodeString = oProductPricing.CurrencyCodeString
                                                        .PriceBeginDate = oProductPricing.PriceBeginDate
                                                        .PriceEndDate = oProductPricing.PriceEndDate
                                                        .Price = oProductPricing.Price
                                                    End With
                                                End If
                                            Next

                                        End If
                                    End If


                                End If
                            End If
                        Next

                    End If

                End If
            End If
        End Sub

        ''' <summary>
        ''' Update the timeslips if the project is linked
        ''' </summary>
        Public Overridable Sub UpdateTimeslips(ByVal memberMasterCustomerId As String, ByVal memberSubCustomerId As Integer, ByVal projectId As Int64, ByVal projectCode As String, ByVal subsidiaryMasterCustomerId As String, ByVal subsidiarySubCustomerId As Integer, ByVal serviceCode As String, ByVal activitycode As String)
            ' Only timeslips flagged IsTransfered are changed. Each group of fields is written
            ' only when its input is given; an empty member customer id, for example, leaves both
            ' member ids alone. The contact and description defaults are read once before the
            ' loop.
            Dim sDefaultTimeSlipContact As String = OBNORACommon.GetAppParameterValue("USR", "DEFAULT_TIME_SLIP_CONTACT")
            Dim sDefaultTimeSlipDescription As String = OBNORACommon.GetAppParameterValue("USR", "DEFAULT_TIME_SLIP_DESCRIPTION")

            For Each oProjectTimeSlip As IUserDefinedTacProjectTimeSlip In Me.UserDefinedTacProjectTimeSlips
                With oProjectTimeSlip
                    If .IsTransfered Then
                        If Not Utilities.StringsEqual(memberMasterCustomerId, String.Empty) Then
                            .MemberMasterCustomerId = memberMasterCustomerId
                            .MemberSubcustomerId = memberSubCustomerId
                        End If

                        ' Project info is set only when a positive id and a non-empty code are
                        ' both passed. Only the id is handed to SetProjectInfo; projectCode just
                        ' acts as a guard.
                        If projectId > 0 AndAlso Not Utilities.StringsEqual(projectCode, String.Empty) Then
                            .SetProjectInfo(projectId)
                            ' The defaults fill a blank contact or description only when Contact
                            ' is required after SetProjectInfo. Whitespace-only values count as
                            ' blank.
                            If .Required("Contact") Then
                                If String.IsNullOrWhiteSpace(.Contact) Then
                                    .Contact = sDefaultTimeSlipContact
                                End If
                                If String.IsNullOrWhiteSpace(.Description) Then
                                    .Description = sDefaultTimeSlipDescription
                                End If
                            End If

                        End If

                        ' The subsidiary master id and sub id are written as a pair, and only when
                        ' the master id is given.
                        If Not Utilities.StringsEqual(subsidiaryMasterCustomerId, String.Empty) Then
                            .SubsidiaryMasterCustomerId = subsidiaryMasterCustomerId
                            .SubsidiarySubcustomerId = subsidiarySubCustomerId
                        End If

                        If Not Utilities.StringsEqual(serviceCode, String.Empty) Then
                            .ServiceCode = serviceCode
                        End If

                        ' Unlike the other inputs, activitycode is tested with IsNullOrWhiteSpace,
                        ' so "  " leaves ActivityCode unchanged.
                        If (Not String.IsNullOrWhiteSpace(activitycode)) Then
                            .ActivityCode = activitycode
                        End If
                    End If
                End With
            Next

        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Retrieve the service code
        ''' </summary>
        Private Function GetServiceCode(ByVal serviceCode As String) As User.UserDefinedInfo.UserDefinedTacProjectService
            Dim oUserDefinedTacProjectService As User.UserDefinedInfo.UserDefinedTacProjectService = Nothing

            ' Linear search that returns the first service whose code matches, or Nothing.
            ' SyncServiceCode treats Nothing as a signal to add the service.
            oUserDefinedTacProjectService = Enumerable.Cast(Of User.UserDefinedInfo.UserDefinedTacProjectService)(Me.UserDefinedTacProjectServices). _
                                            Where(Function(oProjectService As User.UserDefinedInfo.UserDefinedTacProjectService) StringsEqual(oProjectService.ServiceCode, serviceCode)). _
                                            FirstOrDefault()
            Return oUserDefinedTacProjectService
        End Function

        ''' <summary>
        ''' Check for the given Activity is already exists in the given service
        ''' </summary>
        Private Function IsActivityExists(ByVal serviceCode As User.UserDefinedInfo.UserDefinedTacProjectService, ByVal activityCode As String) As Boolean
            Dim bIsActivityExists As Boolean = False

            ' True when the given service already holds an activity with that code.
            bIsActivityExists = Enumerable.Cast(Of User.UserDefinedInfo.UserDefinedTacProjectActivity)(serviceCode.UserDefinedTacProjectActivities). _
                                Where(Function(oActivity As User.UserDefinedInfo.UserDefinedTacProjectActivity) StringsEqual(oActivity.ActivityCode, activityCode)). _
                                Any()

            Return bIsActivityExists
        End Function

        ''' <summary>
        ''' Get the ratecode infor for a particular project
        ''' </summary>
        Private Function GetProjectRateCode(ByVal productId As Long, ByVal rateStructure As String, ByVal rateCode As String) As User.UserDefinedInfo.UserDefinedTacProjectRateCode
            Dim oUserDefinedTacProjectRateCode As User.UserDefinedInfo.UserDefinedTacProjectRateCode = Nothing

            ' All three keys must match. Nothing means the project lacks this rate code, and
            ' SyncRatecode then adds it.
            oUserDefinedTacProjectRateCode = Enumerable.Cast(Of User.UserDefinedInfo.UserDefinedTacProjectRateCode)(Me.UserDefinedTacProjectRateCodes). _
                                             Where(Function(oRateCode As User.UserDefinedInfo.UserDefinedTacProjectRateCode) oRateCode.ProductId = productId AndAlso StringsEqual(oRateCode.RateStructure, rateStructure) AndAlso StringsEqual(oRateCode.RateCode, rateCode)). _
                                             FirstOrDefault()

            Return oUserDefinedTacProjectRateCode
        End Function

        ''' <summary>
        ''' Check the pricing is already in USR_TAC_PROJECT_PRICING
        ''' </summary>
        Private Function IsPricingExists(ByVal projectRateCode As User.UserDefinedInfo.UserDefinedTacProjectRateCode, ByVal currencyCode As String, ByVal priceBeginDate As Date) As Boolean
            Dim bIsPricingExists As Boolean = False

            bIsPricingExists = Enumerable.Cast(Of User.UserDefinedInfo.UserDefinedTacProjectPricing)(projectRateCode.UserDefinedTacProjectPricingList). _
                               Where(Function(oProjectPricing As User.UserDefinedInfo.UserDefinedTacProjectPricing) StringsEqual(oProjectPricing.CurrencyCodeString, currencyCode) AndAlso oProjectPricing.PriceBeginDate = priceBeginDate). _
                               Any()

            Return bIsPricingExists
        End Function

        ''' <summary>
        ''' Populate Service and Activity Data to USR_TAC_PROJECT_SERVICE and USR_TAC_PROJECT_ACTIVITY table
        ''' </summary>
        Private Sub PopulateServiceAndActivities(ByVal projectType As String)
            ' Replaces rather than merges. All existing services are removed first, then one
            ' service per template service and one activity per template activity are added, with
            ' no duplicate checks because the collection was just emptied.
            Dim oUserDefinedTacProjectTypes As User.UserDefinedInfo.UserDefinedTacProjectTypes = Nothing
            Dim oProjectType As User.UserDefinedInfo.UserDefinedTacProjectType = Nothing
            Dim oProjectService As User.UserDefinedInfo.UserDefinedTacProjectService = Nothing
            Dim oProjectActivity As User.UserDefinedInfo.UserDefinedTacProjectActivity = Nothing
            Dim oArrFilterItems(0) As CacheFilterItem

            ' Runs before the cache lookup, so a type with no cached template leaves the project
            ' with no services.
            UserDefinedTacProjectServices.RemoveAll()

            oArrFilterItems(0) = New CacheFilterItem("ProjectTypeCode", projectType)
            oUserDefinedTacProjectTypes = CType(CacheLoader.LoadBOCFromCache(GetType(User.UserDefinedInfo.UserDefinedTacProjectTypes), oArrFilterItems), User.UserDefinedInfo.UserDefinedTacProjectTypes)

            If oUserDefinedTacProjectTypes IsNot Nothing AndAlso oUserDefinedTacProjectTypes.Count > 0 Then
                ' Only the first cached type matching the code is used.
                oProjectType = CType(oUserDefinedTacProjectTypes(0), User.UserDefinedInfo.UserDefinedTacProjectType)
                If oProjectType IsNot Nothing Then
                    If oProjectType.UserDefinedTacProjectTypeServices IsNot Nothing AndAlso oProjectType.UserDefinedTacProjectTypeServices.Count > 0 Then
                        If UserDefinedTacProjectServices IsNot Nothing Then
                            For Each oProjectTypeService As User.UserDefinedInfo.UserDefinedTacProjectTypeService In oProjectType.UserDefinedTacProjectTypeServices
                                oProjectService = CType(UserDefinedTacProjectServices.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectService)

                                If oProjectService IsNot Nothing Then
                                    With oProjectService
                                        .ServiceCode = oProjectTypeService.ServiceCode
                                    End With

                                    If oProjectTypeService.UserDefinedTacProjectTypeActivities IsNot Nothing AndAlso oProjectTypeService.UserDefinedTacProjectTypeActivities.Count > 0 Then
                                        If Not oProjectService.UserDefinedTacProjectActivities Is Nothing Then
                                            For Each oProjectTypeActivity As User.UserDefinedInfo.UserDefinedTacProjectTypeActivity In oProjectTypeService.UserDefinedTacProjectTypeActivities
                                                oProjectActivity = CType(oProjectService.UserDefinedTacProjectActivities.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectActivity)

                                                If oProjectActivity IsNot Nothing Then
                                                    With oProjectActivity
                                                        .ServiceCode = oProjectTypeActivity.ServiceCode
                                                        .ActivityCode = oProjectTypeActivity.ActivityCode
                                                    End With
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Retrieve the staff user list for the given project type
        ''' </summary>
        Private Sub PopulateStaffUserList(ByVal projectType As String)
            ' Queries only when nothing is cached and a type is given. A failed query leaves the
            ' cache Nothing, so the next read tries again.
            If _StaffUserList Is Nothing AndAlso Not String.IsNullOrEmpty(projectType) Then
                Dim oSelectRequest As New SelectRequest("oSelectRequest")
                oSelectRequest.Tables.Add("USR_TAC_PROJECT_TYPE", "USR_TAC_PROJECT_TYPE")
                oSelectRequest.Tables.Add("USR_TAC_PROJECT_TYPE_ROLE", "USR_TAC_PROJECT_TYPE_ROLE")
                oSelectRequest.Tables.Add("USR_TAC_STAFF_PROJECT_ROLE", "USR_TAC_STAFF_PROJECT_ROLE")
                oSelectRequest.Tables.Add("PSM_USER", "PSM_USER")
                oSelectRequest.Tables.Add("APP_CODE", "APP_CODE")

                ' The join chain runs type, type roles (on PROJECT_TYPE_ID), staff roles (on
                ' ROLE_CODE), then users (on USER_ID) and role codes.
                oSelectRequest.TableJoins.Add("PROJECT_TYPE_PROJECT_TYPE_ROLE", "USR_TAC_PROJECT_TYPE", "USR_TAC_PROJECT_TYPE_ROLE")
                oSelectRequest.TableJoins.Add("PROJECT_TYPE_ROLE_STAFF_PROJECT_ROLE", "USR_TAC_PROJECT_TYPE_ROLE", "USR_TAC_STAFF_PROJECT_ROLE")
                oSelectRequest.TableJoins.Add("STAFF_PROJECT_ROLE_PSM_USER", "USR_TAC_STAFF_PROJECT_ROLE", "PSM_USER")
                oSelectRequest.TableJoins.Add("STAFF_PROJECT_ROLE_APP_CODE", "USR_TAC_STAFF_PROJECT_ROLE", "APP_CODE")

                oSelectRequest.TableJoins("PROJECT_TYPE_PROJECT_TYPE_ROLE").ColumnJoins.Add("PROJECT_TYPE_ID", "PROJECT_TYPE_ID")
                oSelectRequest.TableJoins("PROJECT_TYPE_ROLE_STAFF_PROJECT_ROLE").ColumnJoins.Add("ROLE_CODE", "ROLE_CODE")
                oSelectRequest.TableJoins("STAFF_PROJECT_ROLE_PSM_USER").ColumnJoins.Add("USER_ID", "USER_ID")
                ' The role description comes from the APP_CODE row whose CODE equals the staff
                ' role code. The parameters below limit those rows to active USR PROJECT_ROLES
                ' codes.
                oSelectRequest.TableJoins("STAFF_PROJECT_ROLE_APP_CODE").ColumnJoins.Add("ROLE_CODE", "CODE")

                oSelectRequest.Tables("PSM_USER").ResultColumns.Add("USER_ID", "User ID")
                oSelectRequest.Tables("PSM_USER").ResultColumns.Add("USER_NAME", "User Name")
                oSelectRequest.Tables("APP_CODE").ResultColumns.Add("DESCR", "Role")

                ' Distinct drops repeated user, name and role rows that the joins can produce.
                oSelectRequest.Distinct = True

                oSelectRequest.QueryParameters.Add("USR_TAC_PROJECT_TYPE", "PROJECT_TYPE_CODE", "PROJECT_TYPE_CODE", projectType)
                oSelectRequest.QueryParameters.Add("APP_CODE", "SUBSYSTEM", "SUBSYSTEM", "USR")
                oSelectRequest.QueryParameters.Add("APP_CODE", "TYPE", "TYPE", "PROJECT_ROLES")
                oSelectRequest.QueryParameters.Add("APP_CODE", "ACTIVE_FLAG", "ACTIVE_FLAG", "Y")

                Dim returnResult As IQueryResult = App.Execute(oSelectRequest)
                ' Only the first result table is kept, with columns User ID, User Name and Role.
                ' When the query fails, the cache stays Nothing.
                If returnResult.Success AndAlso returnResult.DataSet IsNot Nothing AndAlso returnResult.DataSet.Tables(0) IsNot Nothing Then
                    Me._StaffUserList = returnResult.DataSet.Tables(0)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Check the state of Fixed Cap and Floor amount
        ''' </summary>
        Private Sub CheckStateChange()
            ' Both flags are reset first, so switching billing type never leaves an old required
            ' or read-only state behind.
            Me.Required("FixedCapFloorAmount") = False
            Me.ReadOnly("FixedCapFloorAmount") = False

            Dim validFixedCapFlrAmtType() As String = {OBNORACommon.ProjectBillingType_FIXED, OBNORACommon.ProjectBillingType_HOURLYCAP, OBNORACommon.ProjectBillingType_HOURLYFLOOR, OBNORACommon.ProjectBillingType_HOURLYFIXED}
            ' The billing type is upper-cased before the lookup. The fixed and the three
            ' capped/floored/fixed hourly types make the amount required, hourly makes it
            ' read-only, and no billing zeroes it. Any other or empty type leaves it editable and
            ' optional.
            If Not String.IsNullOrWhiteSpace(ProjectBillingTypeString) AndAlso StringInArr(ProjectBillingTypeString.ToUpper(), validFixedCapFlrAmtType) Then
                Me.Required("FixedCapFloorAmount") = True
            ElseIf StringsEqual(ProjectBillingTypeString, OBNORACommon.ProjectBillingType_HOURLY) Then
                Me.ReadOnly("FixedCapFloorAmount") = True
            ElseIf StringsEqual(ProjectBillingTypeString, OBNORACommon.ProjectBillingType_NOBILLING) Then
                ' No billing sets the amount to zero but does not lock it.
                FixedCapFloorAmount = Decimal.Zero
            End If
        End Sub

        ''' <summary>
        ''' Check the default project is already exists for the current owner
        ''' </summary>
        Private Sub ValidateDefaultProject()
            ' Looks for another default project of the same main customer, matched on both ids,
            ' whose period covers this project's start date. Its start must be on or before that
            ' date, and its end on or after it or empty. The project's own id is excluded so it
            ' never matches itself.
            Dim bIsDefaultproject As Boolean = False
            If Me.DefaultProjectFlag AndAlso Not String.IsNullOrEmpty(Me.MainMasterCustomerId) Then
                Dim oExistsRequest As New ExistsRequest("oExistsRequest")
                With oExistsRequest
                    .Tables.Add("USR_TAC_PROJECT", "USR_TAC_PROJECT")

                    .QueryParameters.Add("USR_TAC_PROJECT", "MAIN_MASTER_CUSTOMER_ID", "MAIN_MASTER_CUSTOMER_ID", Me.MainMasterCustomerId)
                    .QueryParameters.Add("USR_TAC_PROJECT", "MAIN_SUB_CUSTOMER_ID", "MAIN_SUB_CUSTOMER_ID", Me.MainSubcustomerId)
                    .QueryParameters.Add("USR_TAC_PROJECT", "DEFAULT_PROJECT_FLAG", "DEFAULT_PROJECT_FLAG", "Y")
                    .QueryParameters.Add("USR_TAC_PROJECT", "PROJECT_ID", "PROJECT_ID", Me.ProjectId, ParameterDirection.Input, QueryOperatorType.NotEqual)
                    .QueryParameters.Add("USR_TAC_PROJECT", "PROJECT_START_DATE", "PROJECT_START_DATE", Me.ProjectStartDate, ParameterDirection.Input, QueryOperatorType.LessThanOrEqual)
                    ' The two end-date parameters are wrapped in parentheses and the second is
                    ' joined with Or, which gives (end >= start OR end IS NULL) inside the other
                    ' conditions.
                    .QueryParameters.Add("USR_TAC_PROJECT", "PROJECT_END_DATE", "PROJECT_END_DATE1", Functions.InvariantDateFormat(Me.ProjectStartDate), ParameterDirection.Input, QueryOperatorType.GreaterThanOrEqual)
                    .QueryParameters.Add("USR_TAC_PROJECT", "PROJECT_END_DATE", "PROJECT_END_DATE2", Functions.InvariantDateFormat(Me.ProjectStartDate), ParameterDirection.Input, QueryOperatorType.IsNull)
                    .QueryParameters("PROJECT_END_DATE1").ParentheseOpen = True
                    .QueryParameters("PROJECT_END_DATE2").ConjunctionType = ConjunctionType.Or
                    .QueryParameters("PROJECT_END_DATE2").ParentheseClose = True
                End With
                Dim retResult As IQueryResult = App.Execute(oExistsRequest)
                bIsDefaultproject = (retResult.Success AndAlso retResult.DataSet IsNot Nothing AndAlso retResult.DataSet.Tables(0) IsNot Nothing AndAlso retResult.DataSet.Tables(0).Rows.Count > 0)
            End If
            ' Raises the default-flag issue when such a project exists. It is called with False
            ' when the flag is off or no main customer id is set.
            ProjectDefaultFlagValidationIssues.Assert(bIsDefaultproject, Me)
        End Sub

        ''' <summary>
        ''' Fetch RMA Value in the customer demographics
        ''' </summary>
        Public Sub GetRMAValue() Implements IUserDefinedTacProject.GetRMAValue
            ' Sets RMAHours from the main customer's RMA/RMA demographic that is in effect on the
            ' server date: it starts (UserD1) on or before that date and ends (UserD2) on or after
            ' it, or has no end. The first match supplies UserN1, and no match gives 0. Without a
            ' main customer or demographics, RMAHours is left unchanged.
            Dim oCustomerDemographic As ICustomerDemographic = Nothing

            If Not MainCustomerInfo Is Nothing AndAlso Not MainCustomerInfo.Demographics Is Nothing AndAlso MainCustomerInfo.Demographics.Count > 0 Then
                oCustomerDemographic = Enumerable.Cast(Of ICustomerDemographic)(MainCustomerInfo.Demographics). _
                                       Where(Function(cusDemo As ICustomerDemographic) StringsEqual(cusDemo.DemographicCodeString, "RMA", True) AndAlso StringsEqual(cusDemo.DemographicSubcodeString, "RMA", True) AndAlso cusDemo.UserD1 <= ServerDateTime.Date AndAlso (cusDemo.UserD2 = Nothing OrElse cusDemo.UserD2 >= ServerDateTime.Date)). _
                                       FirstOrDefault()
                If oCustomerDemographic IsNot Nothing Then
                    Me.RMAHours = oCustomerDemographic.UserN1
                Else
                    Me.RMAHours = 0
                End If
            End If
        End Sub

#End Region

#Region " Commands "

        Private Function GetProjectOwnerUpdateRequest() As UpdateRequest
            ' Updates every timeslip row of this project with the new owner, stamping the operator
            ' and server time. The expression CONCURRENCY_ID + 1 bumps each touched row's
            ' concurrency counter.
            Dim oUpdateRequest As New UpdateRequest
            oUpdateRequest.TableName = "USR_TAC_PROJECT_TIME_SLIP"
            oUpdateRequest.AddColumn("PROJECT_OWNER", Me.ProjectOwner, True)
            oUpdateRequest.AddColumn("MODOPER", Me.AddModOperatorAlias, True)
            oUpdateRequest.AddColumn("MODDATE", Functions.InvariantDateFormat(ServerDateTime), True)
            oUpdateRequest.AddColumn("CONCURRENCY_ID", "CONCURRENCY_ID + 1", False)
            oUpdateRequest.AddCondition(String.Format("PROJECT_ID = '{0}'", Me.ProjectId))

            Return oUpdateRequest
        End Function

        Private Function GetProjectStatusUpdateRequest() As UpdateRequest
            ' Same shape as the owner update, but copies ProjectStatusString onto every timeslip
            ' row of this project.
            Dim oUpdateRequest As New UpdateRequest
            oUpdateRequest.TableName = "USR_TAC_PROJECT_TIME_SLIP"
            oUpdateRequest.AddColumn("PROJECT_STATUS", Me.ProjectStatusString, True)
            oUpdateRequest.AddColumn("MODOPER", Me.AddModOperatorAlias, True)
            oUpdateRequest.AddColumn("MODDATE", Functions.InvariantDateFormat(ServerDateTime), True)
            oUpdateRequest.AddColumn("CONCURRENCY_ID", "CONCURRENCY_ID + 1", False)
            oUpdateRequest.AddCondition(String.Format("PROJECT_ID = '{0}'", Me.ProjectId))

            Return oUpdateRequest
        End Function

#End Region

    End Class

End Namespace
