' Stand-in for the TIMSS API: its generated entity layer (UserDefinedInfo), typed properties over the host's tables.
Imports System.Runtime.Serialization
Imports TIMSS.API.Core

Namespace TIMSS.API.User.UserDefinedInfo

    Public Interface IUserDefinedTacProject
        Inherits IBusinessObject
        Property ProjectId As Long
        Property ProjectCode As String
        Property ProjectType As String
        Property ProjectDescription As String
        Property ProjectStatus As ICode
        Property ProjectStatusString As String
        Property ProjectBillingType As ICode
        Property ProjectBillingTypeString As String
        Property ProjectBillingCycle As String
        Property ProjectOwner As String
        Property ProductId As Long
        Property StateCode As ICode
        Property StateCodeString As String
        Property MainMasterCustomerId As String
        Property MainSubcustomerId As Integer
        Property ProjectStartDate As Date
        Property ProjectEndDate As Date
        Property DefaultProjectFlag As Boolean
        Property SubsdiaryAllowedFlag As Boolean
        Property RequireTimeslipDescriptionFlag As Boolean
        Property ProjectDetailReportOverrideFlag As Boolean
        Property RMAHours As Decimal
        Property FixedCapFloorAmount As Decimal
        Property EstimatedAmount As Decimal
        Property BillMasterCustomerId As String
        Property BillSubcustomerId As Integer
        Property AttentionMasterCustomerId As String
        Property AttentionSubcustomerId As Integer
        Property BillAddressId As Long
        Property PONumber As String
        Property BillSubsidiariesFlag As Boolean
        ReadOnly Property UserDefinedTacProjectServices As UserDefinedTacProjectServices
        ReadOnly Property UserDefinedTacProjectRateCodes As UserDefinedTacProjectRateCodes
        ReadOnly Property UserDefinedTacProjectLinkedProjects As UserDefinedTacProjectLinkedProjects
        ReadOnly Property UserDefinedTacProjectTimeSlips As UserDefinedTacProjectTimeSlips
    End Interface

    Public Interface IUserDefinedTacProjects
        Inherits IBusinessObjectCollection(Of IUserDefinedTacProject)
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT", "PROJECT_ID", True)>
    Public Class UserDefinedTacProject
        Inherits BusinessObject
        Implements IUserDefinedTacProject

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_ID")> Public Overridable Property ProjectId As Long Implements IUserDefinedTacProject.ProjectId
            Get
                Return Getter("ProjectId")
            End Get
            Set(value As Long)
                Setter("ProjectId", value)
            End Set
        End Property

        <Column("PROJECT_CODE")> Public Overridable Property ProjectCode As String Implements IUserDefinedTacProject.ProjectCode
            Get
                Return Getter("ProjectCode")
            End Get
            Set(value As String)
                Setter("ProjectCode", value)
            End Set
        End Property

        <Column("PROJECT_TYPE")> Public Overridable Property ProjectType As String Implements IUserDefinedTacProject.ProjectType
            Get
                Return Getter("ProjectType")
            End Get
            Set(value As String)
                Setter("ProjectType", value)
            End Set
        End Property

        <Column("PROJECT_DESCRIPTION")> Public Overridable Property ProjectDescription As String Implements IUserDefinedTacProject.ProjectDescription
            Get
                Return Getter("ProjectDescription")
            End Get
            Set(value As String)
                Setter("ProjectDescription", value)
            End Set
        End Property

        <Column("PROJECT_STATUS", "USR/PROJECT_STATUS")> Public Overridable Property ProjectStatus As ICode Implements IUserDefinedTacProject.ProjectStatus
            Get
                Return Getter("ProjectStatus")
            End Get
            Set(value As ICode)
                Setter("ProjectStatus", value)
            End Set
        End Property

        <Column("PROJECT_STATUS")> Public Overridable Property ProjectStatusString As String Implements IUserDefinedTacProject.ProjectStatusString
            Get
                Return Getter("ProjectStatusString")
            End Get
            Set(value As String)
                ProjectStatus = New Code(value, "USR", "PROJECT_STATUS")
            End Set
        End Property

        <Column("PROJECT_BILLING_TYPE", "USR/PROJECT_BILLING_TYPE")> Public Overridable Property ProjectBillingType As ICode Implements IUserDefinedTacProject.ProjectBillingType
            Get
                Return Getter("ProjectBillingType")
            End Get
            Set(value As ICode)
                Setter("ProjectBillingType", value)
            End Set
        End Property

        <Column("PROJECT_BILLING_TYPE")> Public Overridable Property ProjectBillingTypeString As String Implements IUserDefinedTacProject.ProjectBillingTypeString
            Get
                Return Getter("ProjectBillingTypeString")
            End Get
            Set(value As String)
                ProjectBillingType = New Code(value, "USR", "PROJECT_BILLING_TYPE")
            End Set
        End Property

        <Column("PROJECT_BILLING_CYCLE")> Public Overridable Property ProjectBillingCycle As String Implements IUserDefinedTacProject.ProjectBillingCycle
            Get
                Return Getter("ProjectBillingCycle")
            End Get
            Set(value As String)
                Setter("ProjectBillingCycle", value)
            End Set
        End Property

        <Column("PROJECT_OWNER")> Public Overridable Property ProjectOwner As String Implements IUserDefinedTacProject.ProjectOwner
            Get
                Return Getter("ProjectOwner")
            End Get
            Set(value As String)
                Setter("ProjectOwner", value)
            End Set
        End Property

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements IUserDefinedTacProject.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("STATE_CODE", "USR/STATE_CODE")> Public Overridable Property StateCode As ICode Implements IUserDefinedTacProject.StateCode
            Get
                Return Getter("StateCode")
            End Get
            Set(value As ICode)
                Setter("StateCode", value)
            End Set
        End Property

        <Column("STATE_CODE")> Public Overridable Property StateCodeString As String Implements IUserDefinedTacProject.StateCodeString
            Get
                Return Getter("StateCodeString")
            End Get
            Set(value As String)
                StateCode = New Code(value, "USR", "STATE_CODE")
            End Set
        End Property

        <Column("MAIN_MASTER_CUSTOMER_ID")> Public Overridable Property MainMasterCustomerId As String Implements IUserDefinedTacProject.MainMasterCustomerId
            Get
                Return Getter("MainMasterCustomerId")
            End Get
            Set(value As String)
                Setter("MainMasterCustomerId", value)
            End Set
        End Property

        <Column("MAIN_SUB_CUSTOMER_ID")> Public Overridable Property MainSubcustomerId As Integer Implements IUserDefinedTacProject.MainSubcustomerId
            Get
                Return Getter("MainSubcustomerId")
            End Get
            Set(value As Integer)
                Setter("MainSubcustomerId", value)
            End Set
        End Property

        <Column("PROJECT_START_DATE")> Public Overridable Property ProjectStartDate As Date Implements IUserDefinedTacProject.ProjectStartDate
            Get
                Return Getter("ProjectStartDate")
            End Get
            Set(value As Date)
                Setter("ProjectStartDate", value)
            End Set
        End Property

        <Column("PROJECT_END_DATE")> Public Overridable Property ProjectEndDate As Date Implements IUserDefinedTacProject.ProjectEndDate
            Get
                Return Getter("ProjectEndDate")
            End Get
            Set(value As Date)
                Setter("ProjectEndDate", value)
            End Set
        End Property

        <Column("DEFAULT_PROJECT_FLAG")> Public Overridable Property DefaultProjectFlag As Boolean Implements IUserDefinedTacProject.DefaultProjectFlag
            Get
                Return Getter("DefaultProjectFlag")
            End Get
            Set(value As Boolean)
                Setter("DefaultProjectFlag", value)
            End Set
        End Property

        <Column("SUBSIDIARY_ALLOWED_FLAG")> Public Overridable Property SubsdiaryAllowedFlag As Boolean Implements IUserDefinedTacProject.SubsdiaryAllowedFlag
            Get
                Return Getter("SubsdiaryAllowedFlag")
            End Get
            Set(value As Boolean)
                Setter("SubsdiaryAllowedFlag", value)
            End Set
        End Property

        <Column("REQUIRE_TIMESLIP_DESCRIPTION_FLAG")> Public Overridable Property RequireTimeslipDescriptionFlag As Boolean Implements IUserDefinedTacProject.RequireTimeslipDescriptionFlag
            Get
                Return Getter("RequireTimeslipDescriptionFlag")
            End Get
            Set(value As Boolean)
                Setter("RequireTimeslipDescriptionFlag", value)
            End Set
        End Property

        <Column("PROJECT_DETAIL_REPORT_OVERRIDE_FLAG")> Public Overridable Property ProjectDetailReportOverrideFlag As Boolean Implements IUserDefinedTacProject.ProjectDetailReportOverrideFlag
            Get
                Return Getter("ProjectDetailReportOverrideFlag")
            End Get
            Set(value As Boolean)
                Setter("ProjectDetailReportOverrideFlag", value)
            End Set
        End Property

        <Column("RMA_HOURS")> Public Overridable Property RMAHours As Decimal Implements IUserDefinedTacProject.RMAHours
            Get
                Return Getter("RMAHours")
            End Get
            Set(value As Decimal)
                Setter("RMAHours", value)
            End Set
        End Property

        <Column("FIXED_CAP_FLOOR_AMOUNT")> Public Overridable Property FixedCapFloorAmount As Decimal Implements IUserDefinedTacProject.FixedCapFloorAmount
            Get
                Return Getter("FixedCapFloorAmount")
            End Get
            Set(value As Decimal)
                Setter("FixedCapFloorAmount", value)
            End Set
        End Property

        <Column("ESTIMATED_AMOUNT")> Public Overridable Property EstimatedAmount As Decimal Implements IUserDefinedTacProject.EstimatedAmount
            Get
                Return Getter("EstimatedAmount")
            End Get
            Set(value As Decimal)
                Setter("EstimatedAmount", value)
            End Set
        End Property

        <Column("BILL_MASTER_CUSTOMER_ID")> Public Overridable Property BillMasterCustomerId As String Implements IUserDefinedTacProject.BillMasterCustomerId
            Get
                Return Getter("BillMasterCustomerId")
            End Get
            Set(value As String)
                Setter("BillMasterCustomerId", value)
            End Set
        End Property

        <Column("BILL_SUB_CUSTOMER_ID")> Public Overridable Property BillSubcustomerId As Integer Implements IUserDefinedTacProject.BillSubcustomerId
            Get
                Return Getter("BillSubcustomerId")
            End Get
            Set(value As Integer)
                Setter("BillSubcustomerId", value)
            End Set
        End Property

        <Column("ATTENTION_MASTER_CUSTOMER_ID")> Public Overridable Property AttentionMasterCustomerId As String Implements IUserDefinedTacProject.AttentionMasterCustomerId
            Get
                Return Getter("AttentionMasterCustomerId")
            End Get
            Set(value As String)
                Setter("AttentionMasterCustomerId", value)
            End Set
        End Property

        <Column("ATTENTION_SUB_CUSTOMER_ID")> Public Overridable Property AttentionSubcustomerId As Integer Implements IUserDefinedTacProject.AttentionSubcustomerId
            Get
                Return Getter("AttentionSubcustomerId")
            End Get
            Set(value As Integer)
                Setter("AttentionSubcustomerId", value)
            End Set
        End Property

        <Column("BILL_ADDRESS_ID")> Public Overridable Property BillAddressId As Long Implements IUserDefinedTacProject.BillAddressId
            Get
                Return Getter("BillAddressId")
            End Get
            Set(value As Long)
                Setter("BillAddressId", value)
            End Set
        End Property

        <Column("PO_NUMBER")> Public Overridable Property PONumber As String Implements IUserDefinedTacProject.PONumber
            Get
                Return Getter("PONumber")
            End Get
            Set(value As String)
                Setter("PONumber", value)
            End Set
        End Property

        <Column("BILL_SUBSIDIARIES_FLAG")> Public Overridable Property BillSubsidiariesFlag As Boolean Implements IUserDefinedTacProject.BillSubsidiariesFlag
            Get
                Return Getter("BillSubsidiariesFlag")
            End Get
            Set(value As Boolean)
                Setter("BillSubsidiariesFlag", value)
            End Set
        End Property

        <List("ProjectId=ProjectId")> Public Overridable ReadOnly Property UserDefinedTacProjectServices As UserDefinedTacProjectServices Implements IUserDefinedTacProject.UserDefinedTacProjectServices
            Get
                Return Getter("UserDefinedTacProjectServices")
            End Get
        End Property

        <List("ProjectId=ProjectId")> Public Overridable ReadOnly Property UserDefinedTacProjectRateCodes As UserDefinedTacProjectRateCodes Implements IUserDefinedTacProject.UserDefinedTacProjectRateCodes
            Get
                Return Getter("UserDefinedTacProjectRateCodes")
            End Get
        End Property

        <List("ProjectId=ProjectId")> Public Overridable ReadOnly Property UserDefinedTacProjectLinkedProjects As UserDefinedTacProjectLinkedProjects Implements IUserDefinedTacProject.UserDefinedTacProjectLinkedProjects
            Get
                Return Getter("UserDefinedTacProjectLinkedProjects")
            End Get
        End Property

        <List("ProjectId=ProjectId")> Public Overridable ReadOnly Property UserDefinedTacProjectTimeSlips As UserDefinedTacProjectTimeSlips Implements IUserDefinedTacProject.UserDefinedTacProjectTimeSlips
            Get
                Return Getter("UserDefinedTacProjectTimeSlips")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjects
        Inherits BusinessObjectCollection(Of UserDefinedTacProject, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProject)
        Implements IUserDefinedTacProjects

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectService
        Inherits IBusinessObject
        Property ProjectId As Long
        Property ServiceCode As String
        ReadOnly Property UserDefinedTacProjectActivities As UserDefinedTacProjectActivities
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_SERVICE", "PROJECT_ID,SERVICE_CODE")>
    Public Class UserDefinedTacProjectService
        Inherits BusinessObject
        Implements IUserDefinedTacProjectService

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_ID")> Public Overridable Property ProjectId As Long Implements IUserDefinedTacProjectService.ProjectId
            Get
                Return Getter("ProjectId")
            End Get
            Set(value As Long)
                Setter("ProjectId", value)
            End Set
        End Property

        <Column("SERVICE_CODE")> Public Overridable Property ServiceCode As String Implements IUserDefinedTacProjectService.ServiceCode
            Get
                Return Getter("ServiceCode")
            End Get
            Set(value As String)
                Setter("ServiceCode", value)
            End Set
        End Property

        <List("ProjectId=ProjectId,ServiceCode=ServiceCode")> Public Overridable ReadOnly Property UserDefinedTacProjectActivities As UserDefinedTacProjectActivities Implements IUserDefinedTacProjectService.UserDefinedTacProjectActivities
            Get
                Return Getter("UserDefinedTacProjectActivities")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectServices
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectService, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectService)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectActivity
        Inherits IBusinessObject
        Property ProjectId As Long
        Property ServiceCode As String
        Property ActivityCode As String
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_ACTIVITY", "PROJECT_ID,SERVICE_CODE,ACTIVITY_CODE")>
    Public Class UserDefinedTacProjectActivity
        Inherits BusinessObject
        Implements IUserDefinedTacProjectActivity

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_ID")> Public Overridable Property ProjectId As Long Implements IUserDefinedTacProjectActivity.ProjectId
            Get
                Return Getter("ProjectId")
            End Get
            Set(value As Long)
                Setter("ProjectId", value)
            End Set
        End Property

        <Column("SERVICE_CODE")> Public Overridable Property ServiceCode As String Implements IUserDefinedTacProjectActivity.ServiceCode
            Get
                Return Getter("ServiceCode")
            End Get
            Set(value As String)
                Setter("ServiceCode", value)
            End Set
        End Property

        <Column("ACTIVITY_CODE")> Public Overridable Property ActivityCode As String Implements IUserDefinedTacProjectActivity.ActivityCode
            Get
                Return Getter("ActivityCode")
            End Get
            Set(value As String)
                Setter("ActivityCode", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectActivities
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectActivity, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectActivity)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectRateCode
        Inherits IBusinessObject
        Property ProjectId As Long
        Property ProductId As Long
        Property RateStructure As String
        Property RateCode As String
        Property Description As String
        ReadOnly Property UserDefinedTacProjectPricingList As UserDefinedTacProjectPricingList
    End Interface

    Public Interface IUserDefinedTacProjectRateCodes
        Inherits IBusinessObjectCollection(Of IUserDefinedTacProjectRateCode)
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_RATE_CODE", "PROJECT_ID,PRODUCT_ID,RATE_STRUCTURE,RATE_CODE")>
    Public Class UserDefinedTacProjectRateCode
        Inherits BusinessObject
        Implements IUserDefinedTacProjectRateCode

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("PROJECT_ID")> Public Overridable Property ProjectId As Long Implements IUserDefinedTacProjectRateCode.ProjectId
            Get
                Return Getter("ProjectId")
            End Get
            Set(value As Long)
                Setter("ProjectId", value)
            End Set
        End Property

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements IUserDefinedTacProjectRateCode.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("RATE_STRUCTURE")> Public Overridable Property RateStructure As String Implements IUserDefinedTacProjectRateCode.RateStructure
            Get
                Return Getter("RateStructure")
            End Get
            Set(value As String)
                Setter("RateStructure", value)
            End Set
        End Property

        <Column("RATE_CODE")> Public Overridable Property RateCode As String Implements IUserDefinedTacProjectRateCode.RateCode
            Get
                Return Getter("RateCode")
            End Get
            Set(value As String)
                Setter("RateCode", value)
            End Set
        End Property

        <Column("DESCRIPTION")> Public Overridable Property Description As String Implements IUserDefinedTacProjectRateCode.Description
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        <List("ProjectId=ProjectId,ProductId=ProductId,RateStructure=RateStructure,RateCode=RateCode")> Public Overridable ReadOnly Property UserDefinedTacProjectPricingList As UserDefinedTacProjectPricingList Implements IUserDefinedTacProjectRateCode.UserDefinedTacProjectPricingList
            Get
                Return Getter("UserDefinedTacProjectPricingList")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectRateCodes
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectRateCode, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectRateCode)
        Implements IUserDefinedTacProjectRateCodes

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectPricing
        Inherits IBusinessObject
        Property ProjectId As Long
        Property ProductId As Long
        Property RateStructure As String
        Property RateCode As String
        Property CurrencyCodeString As String
        Property PriceBeginDate As Date
        Property PriceEndDate As Date
        Property Price As Decimal
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_PRICING", "PROJECT_PRICING_ID", True)>
    Public Class UserDefinedTacProjectPricing
        Inherits BusinessObject
        Implements IUserDefinedTacProjectPricing

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_ID")> Public Overridable Property ProjectId As Long Implements IUserDefinedTacProjectPricing.ProjectId
            Get
                Return Getter("ProjectId")
            End Get
            Set(value As Long)
                Setter("ProjectId", value)
            End Set
        End Property

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements IUserDefinedTacProjectPricing.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("RATE_STRUCTURE")> Public Overridable Property RateStructure As String Implements IUserDefinedTacProjectPricing.RateStructure
            Get
                Return Getter("RateStructure")
            End Get
            Set(value As String)
                Setter("RateStructure", value)
            End Set
        End Property

        <Column("RATE_CODE")> Public Overridable Property RateCode As String Implements IUserDefinedTacProjectPricing.RateCode
            Get
                Return Getter("RateCode")
            End Get
            Set(value As String)
                Setter("RateCode", value)
            End Set
        End Property

        <Column("CURRENCY_CODE")> Public Overridable Property CurrencyCodeString As String Implements IUserDefinedTacProjectPricing.CurrencyCodeString
            Get
                Return Getter("CurrencyCodeString")
            End Get
            Set(value As String)
                Setter("CurrencyCodeString", value)
            End Set
        End Property

        <Column("PRICE_BEGIN_DATE")> Public Overridable Property PriceBeginDate As Date Implements IUserDefinedTacProjectPricing.PriceBeginDate
            Get
                Return Getter("PriceBeginDate")
            End Get
            Set(value As Date)
                Setter("PriceBeginDate", value)
            End Set
        End Property

        <Column("PRICE_END_DATE")> Public Overridable Property PriceEndDate As Date Implements IUserDefinedTacProjectPricing.PriceEndDate
            Get
                Return Getter("PriceEndDate")
            End Get
            Set(value As Date)
                Setter("PriceEndDate", value)
            End Set
        End Property

        <Column("PRICE")> Public Overridable Property Price As Decimal Implements IUserDefinedTacProjectPricing.Price
            Get
                Return Getter("Price")
            End Get
            Set(value As Decimal)
                Setter("Price", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectPricingList
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectPricing, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectPricing)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectLinkedProject
        Inherits IBusinessObject
        Property ProjectId As Long
        Property LinkedProjectId As Long
        Property LinkType As ICode
        Property LinkTypeString As String
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_LINKED_PROJECT", "PROJECT_ID,LINKED_PROJECT_ID,LINK_TYPE")>
    Public Class UserDefinedTacProjectLinkedProject
        Inherits BusinessObject
        Implements IUserDefinedTacProjectLinkedProject

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_ID")> Public Overridable Property ProjectId As Long Implements IUserDefinedTacProjectLinkedProject.ProjectId
            Get
                Return Getter("ProjectId")
            End Get
            Set(value As Long)
                Setter("ProjectId", value)
            End Set
        End Property

        <Column("LINKED_PROJECT_ID")> Public Overridable Property LinkedProjectId As Long Implements IUserDefinedTacProjectLinkedProject.LinkedProjectId
            Get
                Return Getter("LinkedProjectId")
            End Get
            Set(value As Long)
                Setter("LinkedProjectId", value)
            End Set
        End Property

        <Column("LINK_TYPE", "USR/PROJECT_LINK_TYPE")> Public Overridable Property LinkType As ICode Implements IUserDefinedTacProjectLinkedProject.LinkType
            Get
                Return Getter("LinkType")
            End Get
            Set(value As ICode)
                Setter("LinkType", value)
            End Set
        End Property

        <Column("LINK_TYPE")> Public Overridable Property LinkTypeString As String Implements IUserDefinedTacProjectLinkedProject.LinkTypeString
            Get
                Return Getter("LinkTypeString")
            End Get
            Set(value As String)
                LinkType = New Code(value, "USR", "PROJECT_LINK_TYPE")
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectLinkedProjects
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectLinkedProject, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectLinkedProject)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectTimeSlip
        Inherits IBusinessObject
        Property TimeSlipId As Long
        Property ProjectId As Long
        Property ProjectCode As String
        Property ProjectType As String
        Property ProjectOwner As String
        Property ProjectStatus As String
        Property MemberMasterCustomerId As String
        Property MemberSubcustomerId As Integer
        Property SubsidiaryMasterCustomerId As String
        Property SubsidiarySubcustomerId As Integer
        Property MemberName As String
        Property StaffUserId As String
        Property OldStaffUserId As String
        Property ServiceCode As String
        Property ActivityCode As String
        Property RoleCode As String
        Property Status As ICode
        Property StatusString As String
        Property RevisionFlag As Boolean
        Property RevisionDate As Date
        Property RevisionReason As String
        Property RevisedAppliedOrderNumber As String
        Property ApprovedDate As Date
        Property ApprovedBy As String
        Property Contact As String
        Property Description As String
        Property PrivilegedInfo As String
        Property TimeSlipDate As Date
        Property ReportedHours As Decimal
        Property BillableHours As Decimal
        Property BilledOrderNumber As String
        Property BilledLineNumber As Integer
        Property StateCode As ICode
        Property StateCodeString As String
        Property StaffBillingDate As Date
        Property StaffRole As String
    End Interface

    Public Interface IUserDefinedTacProjectTimeSlips
        Inherits IBusinessObjectCollection(Of IUserDefinedTacProjectTimeSlip)
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_TIME_SLIP", "TIME_SLIP_ID", True)>
    Public Class UserDefinedTacProjectTimeSlip
        Inherits BusinessObject
        Implements IUserDefinedTacProjectTimeSlip

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("TIME_SLIP_ID")> Public Overridable Property TimeSlipId As Long Implements IUserDefinedTacProjectTimeSlip.TimeSlipId
            Get
                Return Getter("TimeSlipId")
            End Get
            Set(value As Long)
                Setter("TimeSlipId", value)
            End Set
        End Property

        <Column("PROJECT_ID")> Public Overridable Property ProjectId As Long Implements IUserDefinedTacProjectTimeSlip.ProjectId
            Get
                Return Getter("ProjectId")
            End Get
            Set(value As Long)
                Setter("ProjectId", value)
            End Set
        End Property

        <Column("PROJECT_CODE")> Public Overridable Property ProjectCode As String Implements IUserDefinedTacProjectTimeSlip.ProjectCode
            Get
                Return Getter("ProjectCode")
            End Get
            Set(value As String)
                Setter("ProjectCode", value)
            End Set
        End Property

        <Column("PROJECT_TYPE")> Public Overridable Property ProjectType As String Implements IUserDefinedTacProjectTimeSlip.ProjectType
            Get
                Return Getter("ProjectType")
            End Get
            Set(value As String)
                Setter("ProjectType", value)
            End Set
        End Property

        <Column("PROJECT_OWNER")> Public Overridable Property ProjectOwner As String Implements IUserDefinedTacProjectTimeSlip.ProjectOwner
            Get
                Return Getter("ProjectOwner")
            End Get
            Set(value As String)
                Setter("ProjectOwner", value)
            End Set
        End Property

        <Column("PROJECT_STATUS")> Public Overridable Property ProjectStatus As String Implements IUserDefinedTacProjectTimeSlip.ProjectStatus
            Get
                Return Getter("ProjectStatus")
            End Get
            Set(value As String)
                Setter("ProjectStatus", value)
            End Set
        End Property

        <Column("MEMBER_MASTER_CUSTOMER_ID")> Public Overridable Property MemberMasterCustomerId As String Implements IUserDefinedTacProjectTimeSlip.MemberMasterCustomerId
            Get
                Return Getter("MemberMasterCustomerId")
            End Get
            Set(value As String)
                Setter("MemberMasterCustomerId", value)
            End Set
        End Property

        <Column("MEMBER_SUB_CUSTOMER_ID")> Public Overridable Property MemberSubcustomerId As Integer Implements IUserDefinedTacProjectTimeSlip.MemberSubcustomerId
            Get
                Return Getter("MemberSubcustomerId")
            End Get
            Set(value As Integer)
                Setter("MemberSubcustomerId", value)
            End Set
        End Property

        <Column("SUBSIDIARY_MASTER_CUSTOMER_ID")> Public Overridable Property SubsidiaryMasterCustomerId As String Implements IUserDefinedTacProjectTimeSlip.SubsidiaryMasterCustomerId
            Get
                Return Getter("SubsidiaryMasterCustomerId")
            End Get
            Set(value As String)
                Setter("SubsidiaryMasterCustomerId", value)
            End Set
        End Property

        <Column("SUBSIDIARY_SUB_CUSTOMER_ID")> Public Overridable Property SubsidiarySubcustomerId As Integer Implements IUserDefinedTacProjectTimeSlip.SubsidiarySubcustomerId
            Get
                Return Getter("SubsidiarySubcustomerId")
            End Get
            Set(value As Integer)
                Setter("SubsidiarySubcustomerId", value)
            End Set
        End Property

        <Column("MEMBER_NAME")> Public Overridable Property MemberName As String Implements IUserDefinedTacProjectTimeSlip.MemberName
            Get
                Return Getter("MemberName")
            End Get
            Set(value As String)
                Setter("MemberName", value)
            End Set
        End Property

        <Column("STAFF_USER_ID")> Public Overridable Property StaffUserId As String Implements IUserDefinedTacProjectTimeSlip.StaffUserId
            Get
                Return Getter("StaffUserId")
            End Get
            Set(value As String)
                Setter("StaffUserId", value)
            End Set
        End Property

        <Column("None")> Public Overridable Property OldStaffUserId As String Implements IUserDefinedTacProjectTimeSlip.OldStaffUserId
            Get
                Return Getter("OldStaffUserId")
            End Get
            Set(value As String)
                Setter("OldStaffUserId", value)
            End Set
        End Property

        <Column("SERVICE_CODE")> Public Overridable Property ServiceCode As String Implements IUserDefinedTacProjectTimeSlip.ServiceCode
            Get
                Return Getter("ServiceCode")
            End Get
            Set(value As String)
                Setter("ServiceCode", value)
            End Set
        End Property

        <Column("ACTIVITY_CODE")> Public Overridable Property ActivityCode As String Implements IUserDefinedTacProjectTimeSlip.ActivityCode
            Get
                Return Getter("ActivityCode")
            End Get
            Set(value As String)
                Setter("ActivityCode", value)
            End Set
        End Property

        <Column("ROLE_CODE")> Public Overridable Property RoleCode As String Implements IUserDefinedTacProjectTimeSlip.RoleCode
            Get
                Return Getter("RoleCode")
            End Get
            Set(value As String)
                Setter("RoleCode", value)
            End Set
        End Property

        <Column("STATUS", "USR/TIME_SLIP_STATUS")> Public Overridable Property Status As ICode Implements IUserDefinedTacProjectTimeSlip.Status
            Get
                Return Getter("Status")
            End Get
            Set(value As ICode)
                Setter("Status", value)
            End Set
        End Property

        <Column("STATUS")> Public Overridable Property StatusString As String Implements IUserDefinedTacProjectTimeSlip.StatusString
            Get
                Return Getter("StatusString")
            End Get
            Set(value As String)
                Status = New Code(value, "USR", "TIME_SLIP_STATUS")
            End Set
        End Property

        <Column("REVISION_FLAG")> Public Overridable Property RevisionFlag As Boolean Implements IUserDefinedTacProjectTimeSlip.RevisionFlag
            Get
                Return Getter("RevisionFlag")
            End Get
            Set(value As Boolean)
                Setter("RevisionFlag", value)
            End Set
        End Property

        <Column("REVISION_DATE")> Public Overridable Property RevisionDate As Date Implements IUserDefinedTacProjectTimeSlip.RevisionDate
            Get
                Return Getter("RevisionDate")
            End Get
            Set(value As Date)
                Setter("RevisionDate", value)
            End Set
        End Property

        <Column("REVISION_REASON")> Public Overridable Property RevisionReason As String Implements IUserDefinedTacProjectTimeSlip.RevisionReason
            Get
                Return Getter("RevisionReason")
            End Get
            Set(value As String)
                Setter("RevisionReason", value)
            End Set
        End Property

        <Column("REVISED_APPLIED_ORDER_NUMBER")> Public Overridable Property RevisedAppliedOrderNumber As String Implements IUserDefinedTacProjectTimeSlip.RevisedAppliedOrderNumber
            Get
                Return Getter("RevisedAppliedOrderNumber")
            End Get
            Set(value As String)
                Setter("RevisedAppliedOrderNumber", value)
            End Set
        End Property

        <Column("APPROVED_DATE")> Public Overridable Property ApprovedDate As Date Implements IUserDefinedTacProjectTimeSlip.ApprovedDate
            Get
                Return Getter("ApprovedDate")
            End Get
            Set(value As Date)
                Setter("ApprovedDate", value)
            End Set
        End Property

        <Column("APPROVED_BY")> Public Overridable Property ApprovedBy As String Implements IUserDefinedTacProjectTimeSlip.ApprovedBy
            Get
                Return Getter("ApprovedBy")
            End Get
            Set(value As String)
                Setter("ApprovedBy", value)
            End Set
        End Property

        <Column("CONTACT")> Public Overridable Property Contact As String Implements IUserDefinedTacProjectTimeSlip.Contact
            Get
                Return Getter("Contact")
            End Get
            Set(value As String)
                Setter("Contact", value)
            End Set
        End Property

        <Column("DESCRIPTION")> Public Overridable Property Description As String Implements IUserDefinedTacProjectTimeSlip.Description
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        <Column("PRIVILEGED_INFO")> Public Overridable Property PrivilegedInfo As String Implements IUserDefinedTacProjectTimeSlip.PrivilegedInfo
            Get
                Return Getter("PrivilegedInfo")
            End Get
            Set(value As String)
                Setter("PrivilegedInfo", value)
            End Set
        End Property

        <Column("TIME_SLIP_DATE")> Public Overridable Property TimeSlipDate As Date Implements IUserDefinedTacProjectTimeSlip.TimeSlipDate
            Get
                Return Getter("TimeSlipDate")
            End Get
            Set(value As Date)
                Setter("TimeSlipDate", value)
            End Set
        End Property

        <Column("REPORTED_HOURS")> Public Overridable Property ReportedHours As Decimal Implements IUserDefinedTacProjectTimeSlip.ReportedHours
            Get
                Return Getter("ReportedHours")
            End Get
            Set(value As Decimal)
                Setter("ReportedHours", value)
            End Set
        End Property

        <Column("BILLABLE_HOURS")> Public Overridable Property BillableHours As Decimal Implements IUserDefinedTacProjectTimeSlip.BillableHours
            Get
                Return Getter("BillableHours")
            End Get
            Set(value As Decimal)
                Setter("BillableHours", value)
            End Set
        End Property

        <Column("BILLED_ORDER_NUMBER")> Public Overridable Property BilledOrderNumber As String Implements IUserDefinedTacProjectTimeSlip.BilledOrderNumber
            Get
                Return Getter("BilledOrderNumber")
            End Get
            Set(value As String)
                Setter("BilledOrderNumber", value)
            End Set
        End Property

        <Column("BILLED_LINE_NUMBER")> Public Overridable Property BilledLineNumber As Integer Implements IUserDefinedTacProjectTimeSlip.BilledLineNumber
            Get
                Return Getter("BilledLineNumber")
            End Get
            Set(value As Integer)
                Setter("BilledLineNumber", value)
            End Set
        End Property

        <Column("STATE_CODE", "USR/STATE_CODE")> Public Overridable Property StateCode As ICode Implements IUserDefinedTacProjectTimeSlip.StateCode
            Get
                Return Getter("StateCode")
            End Get
            Set(value As ICode)
                Setter("StateCode", value)
            End Set
        End Property

        <Column("STATE_CODE")> Public Overridable Property StateCodeString As String Implements IUserDefinedTacProjectTimeSlip.StateCodeString
            Get
                Return Getter("StateCodeString")
            End Get
            Set(value As String)
                StateCode = New Code(value, "USR", "STATE_CODE")
            End Set
        End Property

        <Column("STAFF_BILLING_DATE")> Public Overridable Property StaffBillingDate As Date Implements IUserDefinedTacProjectTimeSlip.StaffBillingDate
            Get
                Return Getter("StaffBillingDate")
            End Get
            Set(value As Date)
                Setter("StaffBillingDate", value)
            End Set
        End Property

        <Column("STAFF_ROLE")> Public Overridable Property StaffRole As String Implements IUserDefinedTacProjectTimeSlip.StaffRole
            Get
                Return Getter("StaffRole")
            End Get
            Set(value As String)
                Setter("StaffRole", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectTimeSlips
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectTimeSlip, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTimeSlip)
        Implements IUserDefinedTacProjectTimeSlips

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectType
        Inherits IBusinessObject
        Property ProjectTypeId As Long
        Property ProjectTypeCode As String
        Property ProjectTypeDescription As String
        ReadOnly Property UserDefinedTacProjectTypeServices As UserDefinedTacProjectTypeServices
        ReadOnly Property UserDefinedTacProjectTypeRoles As UserDefinedTacProjectTypeRoles
        ReadOnly Property UserDefinedTacProjectTypeProducts As UserDefinedTacProjectTypeProducts
    End Interface

    Public Interface IUserDefinedTacProjectTypes
        Inherits IBusinessObjectCollection(Of IUserDefinedTacProjectType)
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_TYPE", "PROJECT_TYPE_ID", True)>
    Public Class UserDefinedTacProjectType
        Inherits BusinessObject
        Implements IUserDefinedTacProjectType

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_TYPE_ID")> Public Overridable Property ProjectTypeId As Long Implements IUserDefinedTacProjectType.ProjectTypeId
            Get
                Return Getter("ProjectTypeId")
            End Get
            Set(value As Long)
                Setter("ProjectTypeId", value)
            End Set
        End Property

        <Column("PROJECT_TYPE_CODE")> Public Overridable Property ProjectTypeCode As String Implements IUserDefinedTacProjectType.ProjectTypeCode
            Get
                Return Getter("ProjectTypeCode")
            End Get
            Set(value As String)
                Setter("ProjectTypeCode", value)
            End Set
        End Property

        <Column("PROJECT_TYPE_DESCRIPTION")> Public Overridable Property ProjectTypeDescription As String Implements IUserDefinedTacProjectType.ProjectTypeDescription
            Get
                Return Getter("ProjectTypeDescription")
            End Get
            Set(value As String)
                Setter("ProjectTypeDescription", value)
            End Set
        End Property

        <List("ProjectTypeId=ProjectTypeId")> Public Overridable ReadOnly Property UserDefinedTacProjectTypeServices As UserDefinedTacProjectTypeServices Implements IUserDefinedTacProjectType.UserDefinedTacProjectTypeServices
            Get
                Return Getter("UserDefinedTacProjectTypeServices")
            End Get
        End Property

        <List("ProjectTypeId=ProjectTypeId")> Public Overridable ReadOnly Property UserDefinedTacProjectTypeRoles As UserDefinedTacProjectTypeRoles Implements IUserDefinedTacProjectType.UserDefinedTacProjectTypeRoles
            Get
                Return Getter("UserDefinedTacProjectTypeRoles")
            End Get
        End Property

        <List("ProjectTypeId=ProjectTypeId")> Public Overridable ReadOnly Property UserDefinedTacProjectTypeProducts As UserDefinedTacProjectTypeProducts Implements IUserDefinedTacProjectType.UserDefinedTacProjectTypeProducts
            Get
                Return Getter("UserDefinedTacProjectTypeProducts")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectTypes
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectType, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectType)
        Implements IUserDefinedTacProjectTypes

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectTypeService
        Inherits IBusinessObject
        Property ProjectTypeId As Long
        Property ServiceCode As String
        ReadOnly Property UserDefinedTacProjectTypeActivities As UserDefinedTacProjectTypeActivities
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_TYPE_SERVICE", "PROJECT_TYPE_ID,SERVICE_CODE")>
    Public Class UserDefinedTacProjectTypeService
        Inherits BusinessObject
        Implements IUserDefinedTacProjectTypeService

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_TYPE_ID")> Public Overridable Property ProjectTypeId As Long Implements IUserDefinedTacProjectTypeService.ProjectTypeId
            Get
                Return Getter("ProjectTypeId")
            End Get
            Set(value As Long)
                Setter("ProjectTypeId", value)
            End Set
        End Property

        <Column("SERVICE_CODE")> Public Overridable Property ServiceCode As String Implements IUserDefinedTacProjectTypeService.ServiceCode
            Get
                Return Getter("ServiceCode")
            End Get
            Set(value As String)
                Setter("ServiceCode", value)
            End Set
        End Property

        <List("ProjectTypeId=ProjectTypeId,ServiceCode=ServiceCode")> Public Overridable ReadOnly Property UserDefinedTacProjectTypeActivities As UserDefinedTacProjectTypeActivities Implements IUserDefinedTacProjectTypeService.UserDefinedTacProjectTypeActivities
            Get
                Return Getter("UserDefinedTacProjectTypeActivities")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectTypeServices
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectTypeService, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeService)

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectTypeActivity
        Inherits IBusinessObject
        Property ProjectTypeId As Long
        Property ServiceCode As String
        Property ActivityCode As String
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_TYPE_ACTIVITY", "PROJECT_TYPE_ID,SERVICE_CODE,ACTIVITY_CODE")>
    Public Class UserDefinedTacProjectTypeActivity
        Inherits BusinessObject
        Implements IUserDefinedTacProjectTypeActivity

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_TYPE_ID")> Public Overridable Property ProjectTypeId As Long Implements IUserDefinedTacProjectTypeActivity.ProjectTypeId
            Get
                Return Getter("ProjectTypeId")
            End Get
            Set(value As Long)
                Setter("ProjectTypeId", value)
            End Set
        End Property

        <Column("SERVICE_CODE")> Public Overridable Property ServiceCode As String Implements IUserDefinedTacProjectTypeActivity.ServiceCode
            Get
                Return Getter("ServiceCode")
            End Get
            Set(value As String)
                Setter("ServiceCode", value)
            End Set
        End Property

        <Column("ACTIVITY_CODE")> Public Overridable Property ActivityCode As String Implements IUserDefinedTacProjectTypeActivity.ActivityCode
            Get
                Return Getter("ActivityCode")
            End Get
            Set(value As String)
                Setter("ActivityCode", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectTypeActivities
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectTypeActivity, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeActivity)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectTypeRole
        Inherits IBusinessObject
        Property ProjectTypeId As Long
        Property RoleCode As ICode
        Property RoleCodeString As String
    End Interface

    Public Interface IUserDefinedTacProjectTypeRoles
        Inherits IBusinessObjectCollection(Of IUserDefinedTacProjectTypeRole)
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_TYPE_ROLE", "PROJECT_TYPE_ID,ROLE_CODE")>
    Public Class UserDefinedTacProjectTypeRole
        Inherits BusinessObject
        Implements IUserDefinedTacProjectTypeRole

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_TYPE_ID")> Public Overridable Property ProjectTypeId As Long Implements IUserDefinedTacProjectTypeRole.ProjectTypeId
            Get
                Return Getter("ProjectTypeId")
            End Get
            Set(value As Long)
                Setter("ProjectTypeId", value)
            End Set
        End Property

        <Column("ROLE_CODE", "USR/PROJECT_ROLES")> Public Overridable Property RoleCode As ICode Implements IUserDefinedTacProjectTypeRole.RoleCode
            Get
                Return Getter("RoleCode")
            End Get
            Set(value As ICode)
                Setter("RoleCode", value)
            End Set
        End Property

        <Column("ROLE_CODE")> Public Overridable Property RoleCodeString As String Implements IUserDefinedTacProjectTypeRole.RoleCodeString
            Get
                Return Getter("RoleCodeString")
            End Get
            Set(value As String)
                RoleCode = New Code(value, "USR", "PROJECT_ROLES")
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectTypeRoles
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectTypeRole, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeRole)
        Implements IUserDefinedTacProjectTypeRoles

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProjectTypeProduct
        Inherits IBusinessObject
        Property ProjectTypeId As Long
        Property ProductId As Long
        Property SubgroupMasterCustomerId As String
        Property SubgroupSubcustomerId As Integer
    End Interface

    <Serializable(), Table("USR_TAC_PROJECT_TYPE_PRODUCT", "PROJECT_TYPE_PRODUCT_ID", True)>
    Public Class UserDefinedTacProjectTypeProduct
        Inherits BusinessObject
        Implements IUserDefinedTacProjectTypeProduct

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PROJECT_TYPE_ID")> Public Overridable Property ProjectTypeId As Long Implements IUserDefinedTacProjectTypeProduct.ProjectTypeId
            Get
                Return Getter("ProjectTypeId")
            End Get
            Set(value As Long)
                Setter("ProjectTypeId", value)
            End Set
        End Property

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements IUserDefinedTacProjectTypeProduct.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("SUBGROUP_MASTER_CUSTOMER_ID")> Public Overridable Property SubgroupMasterCustomerId As String Implements IUserDefinedTacProjectTypeProduct.SubgroupMasterCustomerId
            Get
                Return Getter("SubgroupMasterCustomerId")
            End Get
            Set(value As String)
                Setter("SubgroupMasterCustomerId", value)
            End Set
        End Property

        <Column("SUBGROUP_SUB_CUSTOMER_ID")> Public Overridable Property SubgroupSubcustomerId As Integer Implements IUserDefinedTacProjectTypeProduct.SubgroupSubcustomerId
            Get
                Return Getter("SubgroupSubcustomerId")
            End Get
            Set(value As Integer)
                Setter("SubgroupSubcustomerId", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProjectTypeProducts
        Inherits BusinessObjectCollection(Of UserDefinedTacProjectTypeProduct, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeProduct)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacServiceCode
        Inherits IBusinessObject
        Property OrganizationId As String
        Property ServiceCode As String
        Property Description As String
        Property ActiveFlag As Boolean
    End Interface

    Public Interface IUserDefinedTacServiceCodes
        Inherits IBusinessObjectCollection(Of IUserDefinedTacServiceCode)
    End Interface

    <Serializable(), Table("USR_TAC_SERVICE_CODE", "SERVICE_CODE")>
    Public Class UserDefinedTacServiceCode
        Inherits BusinessObject
        Implements IUserDefinedTacServiceCode

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("ORG_ID")> Public Overridable Property OrganizationId As String Implements IUserDefinedTacServiceCode.OrganizationId
            Get
                Return Getter("OrganizationId")
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Column("SERVICE_CODE")> Public Overridable Property ServiceCode As String Implements IUserDefinedTacServiceCode.ServiceCode
            Get
                Return Getter("ServiceCode")
            End Get
            Set(value As String)
                Setter("ServiceCode", value)
            End Set
        End Property

        <Column("DESCRIPTION")> Public Overridable Property Description As String Implements IUserDefinedTacServiceCode.Description
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        <Column("ACTIVE_FLAG")> Public Overridable Property ActiveFlag As Boolean Implements IUserDefinedTacServiceCode.ActiveFlag
            Get
                Return Getter("ActiveFlag")
            End Get
            Set(value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacServiceCodes
        Inherits BusinessObjectCollection(Of UserDefinedTacServiceCode, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacServiceCode)
        Implements IUserDefinedTacServiceCodes

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacActivityCode
        Inherits IBusinessObject
        Property ServiceCode As String
        Property ActivityCode As String
        Property Description As String
        Property ActiveFlag As Boolean
    End Interface

    Public Interface IUserDefinedTacActivityCodes
        Inherits IBusinessObjectCollection(Of IUserDefinedTacActivityCode)
    End Interface

    <Serializable(), Table("USR_TAC_ACTIVITY_CODE", "SERVICE_CODE,ACTIVITY_CODE")>
    Public Class UserDefinedTacActivityCode
        Inherits BusinessObject
        Implements IUserDefinedTacActivityCode

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("SERVICE_CODE")> Public Overridable Property ServiceCode As String Implements IUserDefinedTacActivityCode.ServiceCode
            Get
                Return Getter("ServiceCode")
            End Get
            Set(value As String)
                Setter("ServiceCode", value)
            End Set
        End Property

        <Column("ACTIVITY_CODE")> Public Overridable Property ActivityCode As String Implements IUserDefinedTacActivityCode.ActivityCode
            Get
                Return Getter("ActivityCode")
            End Get
            Set(value As String)
                Setter("ActivityCode", value)
            End Set
        End Property

        <Column("DESCRIPTION")> Public Overridable Property Description As String Implements IUserDefinedTacActivityCode.Description
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        <Column("ACTIVE_FLAG")> Public Overridable Property ActiveFlag As Boolean Implements IUserDefinedTacActivityCode.ActiveFlag
            Get
                Return Getter("ActiveFlag")
            End Get
            Set(value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacActivityCodes
        Inherits BusinessObjectCollection(Of UserDefinedTacActivityCode, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacActivityCode)
        Implements IUserDefinedTacActivityCodes

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacStaffProjectRole
        Inherits IBusinessObject
        Property UserId As String
        Property RoleCode As String
        Property AssignedFlag As Boolean
    End Interface

    <Serializable(), Table("USR_TAC_STAFF_PROJECT_ROLE", "USER_ID,ROLE_CODE")>
    Public Class UserDefinedTacStaffProjectRole
        Inherits BusinessObject
        Implements IUserDefinedTacStaffProjectRole

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("USER_ID")> Public Overridable Property UserId As String Implements IUserDefinedTacStaffProjectRole.UserId
            Get
                Return Getter("UserId")
            End Get
            Set(value As String)
                Setter("UserId", value)
            End Set
        End Property

        <Column("ROLE_CODE")> Public Overridable Property RoleCode As String Implements IUserDefinedTacStaffProjectRole.RoleCode
            Get
                Return Getter("RoleCode")
            End Get
            Set(value As String)
                Setter("RoleCode", value)
            End Set
        End Property

        <Column("ASSIGNED_FLAG")> Public Overridable Property AssignedFlag As Boolean Implements IUserDefinedTacStaffProjectRole.AssignedFlag
            Get
                Return Getter("AssignedFlag")
            End Get
            Set(value As Boolean)
                Setter("AssignedFlag", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacStaffProjectRoles
        Inherits BusinessObjectCollection(Of UserDefinedTacStaffProjectRole, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacStaffProjectRole)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedTacProductRateRole
        Inherits IBusinessObject
        Property ProductId As Long
        Property RateStructure As String
        Property RateCode As String
        Property RoleCodeId As Long
        Property RoleCode As ICode
        Property RoleCodeString As String
        Property ActivityCode As String
    End Interface

    <Serializable(), Table("USR_TAC_PRODUCT_RATE_ROLE", "PRODUCT_RATE_ROLE_ID", True)>
    Public Class UserDefinedTacProductRateRole
        Inherits BusinessObject
        Implements IUserDefinedTacProductRateRole

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements IUserDefinedTacProductRateRole.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("RATE_STRUCTURE")> Public Overridable Property RateStructure As String Implements IUserDefinedTacProductRateRole.RateStructure
            Get
                Return Getter("RateStructure")
            End Get
            Set(value As String)
                Setter("RateStructure", value)
            End Set
        End Property

        <Column("RATE_CODE")> Public Overridable Property RateCode As String Implements IUserDefinedTacProductRateRole.RateCode
            Get
                Return Getter("RateCode")
            End Get
            Set(value As String)
                Setter("RateCode", value)
            End Set
        End Property

        <Column("ROLE_CODE_ID")> Public Overridable Property RoleCodeId As Long Implements IUserDefinedTacProductRateRole.RoleCodeId
            Get
                Return Getter("RoleCodeId")
            End Get
            Set(value As Long)
                Setter("RoleCodeId", value)
            End Set
        End Property

        <Column("ROLE_CODE", "USR/PROJECT_ROLES")> Public Overridable Property RoleCode As ICode Implements IUserDefinedTacProductRateRole.RoleCode
            Get
                Return Getter("RoleCode")
            End Get
            Set(value As ICode)
                Setter("RoleCode", value)
            End Set
        End Property

        <Column("ROLE_CODE")> Public Overridable Property RoleCodeString As String Implements IUserDefinedTacProductRateRole.RoleCodeString
            Get
                Return Getter("RoleCodeString")
            End Get
            Set(value As String)
                RoleCode = New Code(value, "USR", "PROJECT_ROLES")
            End Set
        End Property

        <Column("ACTIVITY_CODE")> Public Overridable Property ActivityCode As String Implements IUserDefinedTacProductRateRole.ActivityCode
            Get
                Return Getter("ActivityCode")
            End Get
            Set(value As String)
                Setter("ActivityCode", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedTacProductRateRoles
        Inherits BusinessObjectCollection(Of UserDefinedTacProductRateRole, TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProductRateRole)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    Public Interface IUserDefinedPurchaseOrderNumber
        Inherits IBusinessObject
        Property MasterCustomerId As String
        Property SubCustomerId As Integer
        Property PONumber As String
        Property POTypeString As String
        Property BeginDate As Date
        Property EndDate As Date
        Property Comments As String
    End Interface

    <Serializable(), Table("USR_PURCHASE_ORDER_NO", "PURCHASE_ORDER_NO_ID", True)>
    Public Class UserDefinedPurchaseOrderNumber
        Inherits BusinessObject
        Implements IUserDefinedPurchaseOrderNumber

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

        <Column("MASTER_CUSTOMER_ID")> Public Overridable Property MasterCustomerId As String Implements IUserDefinedPurchaseOrderNumber.MasterCustomerId
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <Column("SUB_CUSTOMER_ID")> Public Overridable Property SubCustomerId As Integer Implements IUserDefinedPurchaseOrderNumber.SubCustomerId
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

        <Column("PO_NUMBER")> Public Overridable Property PONumber As String Implements IUserDefinedPurchaseOrderNumber.PONumber
            Get
                Return Getter("PONumber")
            End Get
            Set(value As String)
                Setter("PONumber", value)
            End Set
        End Property

        <Column("PO_TYPE")> Public Overridable Property POTypeString As String Implements IUserDefinedPurchaseOrderNumber.POTypeString
            Get
                Return Getter("POTypeString")
            End Get
            Set(value As String)
                Setter("POTypeString", value)
            End Set
        End Property

        <Column("BEGIN_DATE")> Public Overridable Property BeginDate As Date Implements IUserDefinedPurchaseOrderNumber.BeginDate
            Get
                Return Getter("BeginDate")
            End Get
            Set(value As Date)
                Setter("BeginDate", value)
            End Set
        End Property

        <Column("END_DATE")> Public Overridable Property EndDate As Date Implements IUserDefinedPurchaseOrderNumber.EndDate
            Get
                Return Getter("EndDate")
            End Get
            Set(value As Date)
                Setter("EndDate", value)
            End Set
        End Property

        <Column("COMMENTS")> Public Overridable Property Comments As String Implements IUserDefinedPurchaseOrderNumber.Comments
            Get
                Return Getter("Comments")
            End Get
            Set(value As String)
                Setter("Comments", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class UserDefinedPurchaseOrderNumbers
        Inherits BusinessObjectCollection(Of UserDefinedPurchaseOrderNumber, TIMSS.API.User.UserDefinedInfo.IUserDefinedPurchaseOrderNumber)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

End Namespace
