' Declares local interfaces that each inherit the matching platform user-defined interface and add
' lookups, code lists and operations for projects, pricing, activities, services, linked projects
' and time slips. Most additions are read-only, often an ICodeList paired with a description
' string. Related customers, products and orders are typed as platform interfaces. Several
' collection interfaces add nothing beyond their base. Time slips reach back to their project and
' to a project-owner security user, tying this file to the PersonaSecurityInfo contracts.
#Region "Namespaces"

Imports System.Collections.Generic
Imports System.Data
Imports TIMSS.API
Imports TIMSS.API.UserMSECPERSONIFY.CustomerInfo
Imports TIMSS.API.UserMSECPERSONIFY.PersonaSecurityInfo

#End Region

Namespace UserDefinedInfo

#Region "Interfaces"

    ''' <summary>
    ''' ServiceCodeList and ServiceCodeDesc pair a code list with one description string;
    ''' IUserDefinedTacProjectService repeats the same pair.
    ''' </summary>
    Public Interface IUserDefinedTacProjectTypeService
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeService

#Region "Methods"

#End Region

#Region "Properties"

        ReadOnly Property ServiceCodeList() As TIMSS.API.Core.ICodeList

        ReadOnly Property ServiceCodeDesc() As String

#End Region

    End Interface

    ''' <summary>
    ''' The lookups here resolve related records as platform interface types, not as the local
    ''' extended interfaces declared in this file, so local members are not visible through them
    ''' without a cast.
    ''' </summary>
    Public Interface IUserDefinedTacProject
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProject

#Region "Methods"

        ''' <summary>
        ''' ES-1744 method that will sync service code value from parent to child and vice versa
        ''' </summary>
        ''' <remarks></remarks>
        Sub SyncServiceCode()
        ''' <summary>
        ''' ES-1830 method that will sync Rate code value from parent to child and vice versa
        ''' </summary>
        ''' <remarks></remarks>
        Sub SyncRatecode()

#End Region

#Region "Properties"

        ''' <summary>
        ''' Returned as an ICodeList, like the other code lists in this file, rather than as a typed
        ''' collection.
        ''' </summary>
        ReadOnly Property ProjectTypeList() As TIMSS.API.Core.ICodeList

        ReadOnly Property ProjectProductInfo() As TIMSS.API.ProductInfo.IProduct

        ReadOnly Property ProjectAttentionAddressInfo() As TIMSS.API.CustomerInfo.ICustomerAddressDetail

        ''' <summary>
        ''' The only DataTable member on the project, so consumers read it by rows and columns
        ''' instead of through typed properties.
        ''' </summary>
        ReadOnly Property StaffUserList() As DataTable

        ''' <summary>
        ''' The four customer lookups share one platform type, so the compiler cannot catch a main
        ''' customer used where a bill-to or entity customer was meant.
        ''' </summary>
        ReadOnly Property MainCustomerInfo() As TIMSS.API.CustomerInfo.ICustomer

        ReadOnly Property ProjectAttentionCustomerInfo() As TIMSS.API.CustomerInfo.ICustomer

        ReadOnly Property ProjectBillToInfo() As TIMSS.API.CustomerInfo.ICustomer

        ReadOnly Property ProjectEntityInfo() As TIMSS.API.CustomerInfo.ICustomer


        ''' <summary>
        ''' ES-1744 -Used to combine Service Code Code and Description once service code collection is filled in Service code object
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property ProductLabel() As String


        ''' <summary>
        ''' Declared as a Sub, so whatever it obtains is not returned to the caller.
        ''' </summary>
        Sub GetRMAValue()

        ''' <summary>
        ''' Read-only only in that the reference can't be replaced; the returned List itself can
        ''' still be changed by whoever holds it.
        ''' </summary>
        ReadOnly Property ListOfDeleteRequestForLinkedProjects() As List(Of DataAccess.DeleteRequest)


        ReadOnly Property IsRMAVisible() As Boolean

#End Region

    End Interface

    ''' <summary>
    ''' Carries a role description plus the same activity code list and description pair as the
    ''' project activity interfaces.
    ''' </summary>
    Public Interface IUserDefinedTacProductRateRole
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProductRateRole

#Region "Methods"

#End Region

#Region "Properties"

        ReadOnly Property RoleCodeDesc() As String

        ReadOnly Property ActivityCodeList() As TIMSS.API.Core.ICodeList

        ReadOnly Property ActivityCodeDesc() As String
#End Region

    End Interface

    Public Interface IUserDefinedTacProjectPricing
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectPricing

#Region "Methods"

#End Region

#Region "Properties"

        ''' <summary>
        ''' Returns the concrete rate-code class rather than an interface.
        ''' </summary>
        ReadOnly Property UserDefinedTacProjectRateCode() As User.UserDefinedInfo.UserDefinedTacProjectRateCode

        ''' <summary>
        ''' Decimal keeps the rate exact in base ten, avoiding the rounding of Single or Double.
        ''' </summary>
        ReadOnly Property QuarterHourRate() As Decimal

#End Region

    End Interface

    ''' <summary>
    ''' Same code list and description pair as IUserDefinedTacProductRateRole and
    ''' IUserDefinedTacProjectTypeActivity.
    ''' </summary>
    Public Interface IUserDefinedTacProjectActivity
        Inherits User.UserDefinedInfo.IUserDefinedTacProjectActivity

#Region "Methods"

#End Region

#Region "Properties"

        ReadOnly Property ActivityCodeList() As TIMSS.API.Core.ICodeList

        ReadOnly Property ActivityCodeDesc() As String

#End Region

    End Interface

    Public Interface IUserDefinedTacProjectTypeRole
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeRole

#Region "Methods"

#End Region

#Region "Properties"

        ReadOnly Property RoleCodeDesc() As String

#End Region

    End Interface

    Public Interface IUserDefinedTacProjectTypeProduct
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeProduct

#Region "Methods"

        ''' <summary>
        ''' The sub id is a Long here, while the time-slip setters below take an Integer, so values
        ''' must be converted between them.
        ''' </summary>
        Function ValidateSubgroup(ByVal masterCustomerId As String, ByVal subCustomerId As Long) As Boolean

#End Region

#Region "Properties"

        ''' <summary>
        ''' The product is exposed twice, as the platform object and as the name string below.
        ''' </summary>
        ReadOnly Property ProjectProductInfo() As TIMSS.API.ProductInfo.IProduct

        ReadOnly Property ProjectProductName() As String

        ReadOnly Property SubgroupCustomerInfo() As TIMSS.API.CustomerInfo.ICustomer

        ReadOnly Property SubgroupLabelName() As String

#End Region

    End Interface

    Public Interface IUserDefinedTacProjectService
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectService

#Region "Methods"

#End Region

#Region "Properties"

        ''' <summary>
        ''' Matches the pair on IUserDefinedTacProjectTypeService.
        ''' </summary>
        ReadOnly Property ServiceCodeList() As TIMSS.API.Core.ICodeList

        ReadOnly Property ServiceCodeDesc() As String

#End Region

    End Interface

    Public Interface IUserDefinedTacProjectLinkedProject
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectLinkedProject

#Region "Methods"

#End Region

#Region "Properties"

        ''' <summary>
        ''' The linked project comes back as the platform project interface; LinkedProjectCode gives
        ''' just its code as a string.
        ''' </summary>
        ReadOnly Property LinkedProjectInfo() As User.UserDefinedInfo.IUserDefinedTacProject

        ReadOnly Property LinkedProjectCode() As String

#End Region

    End Interface

    Public Interface IUserDefinedTacProjectTimeSlip
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTimeSlip

#Region "Methods"

        ''' <summary>
        ''' Set member infomation
        ''' </summary>
        ''' <param name="mastercustomerId"></param>
        ''' <param name="subCustomerId"></param>
        ''' <remarks></remarks>
        Sub SetMemberInfo(ByVal mastercustomerId As String, ByVal subCustomerId As Integer)

        ''' <summary>
        ''' Set subsidiary infomation
        ''' </summary>
        ''' <param name="mastercustomerId"></param>
        ''' <param name="subCustomerId"></param>
        ''' <remarks></remarks>
        Sub SetSubsidiaryInfo(ByVal mastercustomerId As String, ByVal subCustomerId As Integer)

        ''' <summary>
        ''' Unlike the member and subsidiary setters, which take a string and Integer pair, the
        ''' project is identified by one Long id.
        ''' </summary>
        Sub SetProjectInfo(ByVal projectId As Long)

        ''' <summary>
        ''' Takes the member pair, the subsidiary pair and the owner user id in one call, in that
        ''' order. The two Integer sub ids sit apart, so swapping the pairs still compiles.
        ''' </summary>
        Sub InitNewTimeSlip(ByVal memberMastercustomerId As String, ByVal memberSubCustomerId As Integer, ByVal subsidiaryMastercustomerId As String, ByVal subsidiarySubCustomerId As Integer, ByVal ownerUserId As String)

        ''' <summary>
        ''' Takes the concrete time-slip class, not this interface.
        ''' </summary>
        Sub CopyTimeSlip(ByVal newTimeSlip As UserDefinedTacProjectTimeSlip)
        Sub ApproveTimeslip()
        Sub CheckStateChange()

#End Region

#Region "Properties"

        ReadOnly Property MemberInfo() As TIMSS.API.CustomerInfo.ICustomer

        ReadOnly Property SubsidiaryInfo() As TIMSS.API.CustomerInfo.ICustomer

        ReadOnly Property SubsidiaryName() As String

        ReadOnly Property ProjectInfo() As User.UserDefinedInfo.IUserDefinedTacProject

        ReadOnly Property OrderInfo() As TIMSS.API.OrderInfo.IOrderDetail

        ReadOnly Property StaffList() As TIMSS.API.Core.ICodeList

        ''' <summary>
        ''' The minute lists pair with the string-typed ReportMinutes and BillMinutes properties
        ''' below.
        ''' </summary>
        ReadOnly Property ReoprtMinuteList() As TIMSS.API.Core.ICodeList

        ReadOnly Property BillMinuteList() As TIMSS.API.Core.ICodeList

        ReadOnly Property StaffUserName() As String

        ''' <summary>
        ''' Hours are Integer while minutes are String, so one duration is split across two
        ''' differently typed properties; ReportedHoursString is a separate read-only string.
        ''' </summary>
        Property ReportHours() As Integer

        Property ReportMinutes() As String

        ReadOnly Property ReportedHoursString() As String

        Property BillHours() As Integer

        Property BillMinutes() As String

        ''' <summary>
        ''' Through the imported PersonaSecurityInfo namespace, this is the local extended
        ''' security-user interface, the only member in this file returning a local extended type.
        ''' </summary>
        ReadOnly Property ProjectOwnerInfo() As IPersonaSecurityUser

        ''' <summary>
        ''' Settable, unlike most members here.
        ''' </summary>
        Property IsTransfered() As Boolean

        ReadOnly Property BilledOrderString() As String

        ''' <summary>
        ''' Typed as String, not Boolean, unlike IsTransfered above.
        ''' </summary>
        ReadOnly Property IsBilled() As String

        ReadOnly Property TimeSlipRoleList() As TIMSS.API.Core.ICodeList

        ReadOnly Property SubsidiaryMasterCustomerIdLabelName() As String

        ReadOnly Property MemberMasterCustomerIdLabelName() As String

        ReadOnly Property ShowPrivilegedInfoLabel() As Boolean


#End Region

    End Interface

    ''' <summary>
    ''' Same code list and description pair as the other activity interfaces.
    ''' </summary>
    Public Interface IUserDefinedTacProjectTypeActivity
        Inherits User.UserDefinedInfo.IUserDefinedTacProjectTypeActivity
#Region "Methods"

#End Region
#Region "Properties"


        ReadOnly Property ActivityCodeList() As TIMSS.API.Core.ICodeList

        ReadOnly Property ActivityCodeDesc() As String

#End Region

    End Interface

    Public Interface IUserDefinedTacProjects
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjects

#Region "Methods"

        ''' <summary>
        ''' The four Boolean flags are adjacent, so passing them in the wrong order still compiles;
        ''' named arguments guard against that.
        ''' </summary>
        Function CopyProject(ByVal oSourceProject As User.UserDefinedInfo.IUserDefinedTacProject, ByVal strNewProjectCode As String, ByVal strNewProjectDescription As String, ByVal dtNewProjectStartDate As Date, ByVal dtNewProjectEndDate As Date, ByVal boolCopyServiceCodes As Boolean, ByVal boolCopyLinkedProjects As Boolean, ByVal boolCopyBillingInfo As Boolean, ByVal boolCopyPricingDetails As Boolean) As Boolean

        ''' <summary>
        ''' Takes no argument, so the project it removes is not chosen by the caller here.
        ''' </summary>
        Sub RemoveProject()
        ''' <summary>
        ''' CopyProject returns only a Boolean; this is the only member here that returns a project.
        ''' </summary>
        Function GetCopiedProject() As User.UserDefinedInfo.IUserDefinedTacProject

#End Region

    End Interface

    ''' <summary>
    ''' These interfaces add no members; they only give local names to their platform bases.
    ''' </summary>
    Public Interface IUserDefinedTacServiceCode
        Inherits User.UserDefinedInfo.IUserDefinedTacServiceCode
    End Interface

    Public Interface IUserDefinedTacActivityCode
        Inherits User.UserDefinedInfo.IUserDefinedTacActivityCode
    End Interface

    Public Interface IUserDefinedTacActivityCodes
        Inherits User.UserDefinedInfo.IUserDefinedTacActivityCodes
    End Interface

    Public Interface IUserDefinedTacProjectTimeSlips
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips
    End Interface

    Public Interface IUserDefinedTacProjectTypeRoles
        Inherits TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeRoles
    End Interface

    Public Interface IUserDefinedTacServiceCodes
        Inherits User.UserDefinedInfo.IUserDefinedTacServiceCodes
#Region "Functions"

        ''' <summary>
        ''' Keyed by an org id and a service code, both strings, and returns an Integer.
        ''' </summary>
        Function GetObjectUniqueId(orgId As String, serviceCode As String) As Integer

#End Region

    End Interface
#End Region

End Namespace
