' Stand-in for the TIMSS API: its generated entity layer (customers, orders, products, security users, application data, transcripts, web views), typed properties over the host's tables.
Imports System.Runtime.Serialization
Imports TIMSS.API.Core

Namespace TIMSS.API.CustomerInfo

    Public Interface ICustomer
        Inherits IBusinessObject
        Property MasterCustomerId As String
        Property SubCustomerId As Integer
        Property LabelName As String
        Property RecordType As String
        Property PrimaryEmailAddress As String
        Property UserDefinedAllowEmployeeSolicitationFlag As Boolean
        Property ConcurrencyId As Integer
        Property OrganizationId As String
        Property OrganizationUnitId As String
        ReadOnly Property Demographics As TIMSS.API.User.CustomerInfo.CustomerDemographics
        ReadOnly Property Relationships As TIMSS.API.User.CustomerInfo.CustomerRelationships
        ReadOnly Property CustomerOptIns As TIMSS.API.User.CustomerInfo.CustomerOptIns
        ReadOnly Property AddressDetails As TIMSS.API.User.CustomerInfo.CustomerAddressDetails
        ReadOnly Property UserDefinedTacProjectTimeSlips As TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTimeSlips
        ReadOnly Property UserDefinedPurchaseOrderNumbers As TIMSS.API.User.UserDefinedInfo.UserDefinedPurchaseOrderNumbers
        Function GetAddressDetailArray(addressId As Long) As IBusinessObject()
    End Interface

    Public Interface ICustomers
        Inherits IBusinessObjectCollection(Of ICustomer)
    End Interface

    <Serializable(), Table("CUSTOMER", "MASTER_CUSTOMER_ID,SUB_CUSTOMER_ID")>
    Public Partial Class Customer
        Inherits BusinessObject
        Implements ICustomer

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

        <Column("MASTER_CUSTOMER_ID")> Public Overridable Property MasterCustomerId As String Implements ICustomer.MasterCustomerId
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <Column("SUB_CUSTOMER_ID")> Public Overridable Property SubCustomerId As Integer Implements ICustomer.SubCustomerId
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

        <Column("LABEL_NAME")> Public Overridable Property LabelName As String Implements ICustomer.LabelName
            Get
                Return Getter("LabelName")
            End Get
            Set(value As String)
                Setter("LabelName", value)
            End Set
        End Property

        <Column("RECORD_TYPE")> Public Overridable Property RecordType As String Implements ICustomer.RecordType
            Get
                Return Getter("RecordType")
            End Get
            Set(value As String)
                Setter("RecordType", value)
            End Set
        End Property

        <Column("PRIMARY_EMAIL_ADDRESS")> Public Overridable Property PrimaryEmailAddress As String Implements ICustomer.PrimaryEmailAddress
            Get
                Return Getter("PrimaryEmailAddress")
            End Get
            Set(value As String)
                Setter("PrimaryEmailAddress", value)
            End Set
        End Property

        <Column("USR_ALLOW_EMPLOYEE_SOLICITATION_FLAG")> Public Overridable Property UserDefinedAllowEmployeeSolicitationFlag As Boolean Implements ICustomer.UserDefinedAllowEmployeeSolicitationFlag
            Get
                Return Getter("UserDefinedAllowEmployeeSolicitationFlag")
            End Get
            Set(value As Boolean)
                Setter("UserDefinedAllowEmployeeSolicitationFlag", value)
            End Set
        End Property

        <Column("CONCURRENCY_ID")> Public Overridable Property ConcurrencyId As Integer Implements ICustomer.ConcurrencyId
            Get
                Return Getter("ConcurrencyId")
            End Get
            Set(value As Integer)
                Setter("ConcurrencyId", value)
            End Set
        End Property

        <Column("ORG_ID")> Public Overridable Property OrganizationId As String Implements ICustomer.OrganizationId
            Get
                Return Getter("OrganizationId")
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Column("ORG_UNIT_ID")> Public Overridable Property OrganizationUnitId As String Implements ICustomer.OrganizationUnitId
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <List("MasterCustomerId=MasterCustomerId,SubCustomerId=SubCustomerId")> Public Overridable ReadOnly Property Demographics As TIMSS.API.User.CustomerInfo.CustomerDemographics Implements ICustomer.Demographics
            Get
                Return Getter("Demographics")
            End Get
        End Property

        <List("MasterCustomerId=MasterCustomerId,SubCustomerId=SubCustomerId")> Public Overridable ReadOnly Property Relationships As TIMSS.API.User.CustomerInfo.CustomerRelationships Implements ICustomer.Relationships
            Get
                Return Getter("Relationships")
            End Get
        End Property

        <List("MasterCustomerId=MasterCustomerId,SubCustomerId=SubCustomerId")> Public Overridable ReadOnly Property CustomerOptIns As TIMSS.API.User.CustomerInfo.CustomerOptIns Implements ICustomer.CustomerOptIns
            Get
                Return Getter("CustomerOptIns")
            End Get
        End Property

        <List("MasterCustomerId=MasterCustomerId,SubCustomerId=SubCustomerId")> Public Overridable ReadOnly Property AddressDetails As TIMSS.API.User.CustomerInfo.CustomerAddressDetails Implements ICustomer.AddressDetails
            Get
                Return Getter("AddressDetails")
            End Get
        End Property

        <List("MasterCustomerId=MemberMasterCustomerId,SubCustomerId=MemberSubcustomerId")> Public Overridable ReadOnly Property UserDefinedTacProjectTimeSlips As TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTimeSlips Implements ICustomer.UserDefinedTacProjectTimeSlips
            Get
                Return Getter("UserDefinedTacProjectTimeSlips")
            End Get
        End Property

        <List("MasterCustomerId=MasterCustomerId,SubCustomerId=SubCustomerId")> Public Overridable ReadOnly Property UserDefinedPurchaseOrderNumbers As TIMSS.API.User.UserDefinedInfo.UserDefinedPurchaseOrderNumbers Implements ICustomer.UserDefinedPurchaseOrderNumbers
            Get
                Return Getter("UserDefinedPurchaseOrderNumbers")
            End Get
        End Property

    End Class

    Public Interface ICustomerDemographic
        Inherits IBusinessObject
        Property MasterCustomerId As String
        Property SubCustomerId As Integer
        Property DemographicCodeString As String
        Property DemographicSubcodeString As String
        Property UserD1 As Date
        Property UserD2 As Date
        Property UserN1 As Decimal
    End Interface

    Public Interface ICustomerRelationship
        Inherits IBusinessObject
        Property MasterCustomerId As String
        Property SubCustomerId As Integer
        Property RelatedMasterCustomerId As String
        Property RelatedSubCustomerId As Integer
        Property RelationshipTypeString As String
        Property RelationshipCodeString As String
        Property ReciprocalCodeString As String
        Property PrimaryEmployerFlag As Boolean
        Property BeginDate As Date
        Property EndDate As Date
        Property ActiveFlag As Boolean
        ReadOnly Property Customer As TIMSS.API.CustomerInfo.ICustomer
        ReadOnly Property RelatedCustomer As TIMSS.API.CustomerInfo.ICustomer
        ReadOnly Property CustomerRecordType As String
    End Interface

    Public Interface ICustomerOptIn
        Inherits IBusinessObject
        Property CustomerOptInId As Long
        Property MasterCustomerId As String
        Property SubCustomerId As Integer
        Property OptionShortNameString As String
        Property OptionShortSubNameString As String
        Property OptedInFlag As Boolean
    End Interface

    Public Interface ICustomerOptIns
        Inherits IBusinessObjectCollection(Of ICustomerOptIn)
    End Interface

    Public Interface ICustomerAddressDetail
        Inherits IBusinessObject
        Property CustomerAddressId As Long
        Property MasterCustomerId As String
        Property SubCustomerId As Integer
    End Interface

    Public Interface ICustomerAddressDetails
        Inherits IBusinessObjectCollection(Of ICustomerAddressDetail)
    End Interface

End Namespace

Namespace TIMSS.API.User.CustomerInfo

    Public Interface ICustomer
        Inherits TIMSS.API.CustomerInfo.ICustomer
    End Interface

    <Serializable()>
    Public Class Customer
        Inherits TIMSS.API.CustomerInfo.Customer
        Implements ICustomer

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

    End Class

    <Serializable()>
    Public Class Customers
        Inherits BusinessObjectCollection(Of TIMSS.API.CustomerInfo.Customer, TIMSS.API.CustomerInfo.ICustomer)
        Implements TIMSS.API.CustomerInfo.ICustomers

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    <Serializable(), Table("CUS_DEMOGRAPHIC", "CUS_DEMOGRAPHIC_ID", True)>
    Public Class CustomerDemographic
        Inherits BusinessObject
        Implements TIMSS.API.CustomerInfo.ICustomerDemographic

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("MASTER_CUSTOMER_ID")> Public Overridable Property MasterCustomerId As String Implements TIMSS.API.CustomerInfo.ICustomerDemographic.MasterCustomerId
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <Column("SUB_CUSTOMER_ID")> Public Overridable Property SubCustomerId As Integer Implements TIMSS.API.CustomerInfo.ICustomerDemographic.SubCustomerId
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

        <Column("DEMOGRAPHIC_CODE")> Public Overridable Property DemographicCodeString As String Implements TIMSS.API.CustomerInfo.ICustomerDemographic.DemographicCodeString
            Get
                Return Getter("DemographicCodeString")
            End Get
            Set(value As String)
                Setter("DemographicCodeString", value)
            End Set
        End Property

        <Column("DEMOGRAPHIC_SUBCODE")> Public Overridable Property DemographicSubcodeString As String Implements TIMSS.API.CustomerInfo.ICustomerDemographic.DemographicSubcodeString
            Get
                Return Getter("DemographicSubcodeString")
            End Get
            Set(value As String)
                Setter("DemographicSubcodeString", value)
            End Set
        End Property

        <Column("USER_D1")> Public Overridable Property UserD1 As Date Implements TIMSS.API.CustomerInfo.ICustomerDemographic.UserD1
            Get
                Return Getter("UserD1")
            End Get
            Set(value As Date)
                Setter("UserD1", value)
            End Set
        End Property

        <Column("USER_D2")> Public Overridable Property UserD2 As Date Implements TIMSS.API.CustomerInfo.ICustomerDemographic.UserD2
            Get
                Return Getter("UserD2")
            End Get
            Set(value As Date)
                Setter("UserD2", value)
            End Set
        End Property

        <Column("USER_N1")> Public Overridable Property UserN1 As Decimal Implements TIMSS.API.CustomerInfo.ICustomerDemographic.UserN1
            Get
                Return Getter("UserN1")
            End Get
            Set(value As Decimal)
                Setter("UserN1", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class CustomerDemographics
        Inherits BusinessObjectCollection(Of CustomerDemographic, TIMSS.API.CustomerInfo.ICustomerDemographic)

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    <Serializable(), Table("CUS_RELATIONSHIP", "CUS_RELATIONSHIP_ID", True)>
    Public Class CustomerRelationship
        Inherits BusinessObject
        Implements TIMSS.API.CustomerInfo.ICustomerRelationship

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

        <Column("MASTER_CUSTOMER_ID")> Public Overridable Property MasterCustomerId As String Implements TIMSS.API.CustomerInfo.ICustomerRelationship.MasterCustomerId
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <Column("SUB_CUSTOMER_ID")> Public Overridable Property SubCustomerId As Integer Implements TIMSS.API.CustomerInfo.ICustomerRelationship.SubCustomerId
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

        <Column("RELATED_MASTER_CUSTOMER_ID")> Public Overridable Property RelatedMasterCustomerId As String Implements TIMSS.API.CustomerInfo.ICustomerRelationship.RelatedMasterCustomerId
            Get
                Return Getter("RelatedMasterCustomerId")
            End Get
            Set(value As String)
                Setter("RelatedMasterCustomerId", value)
            End Set
        End Property

        <Column("RELATED_SUB_CUSTOMER_ID")> Public Overridable Property RelatedSubCustomerId As Integer Implements TIMSS.API.CustomerInfo.ICustomerRelationship.RelatedSubCustomerId
            Get
                Return Getter("RelatedSubCustomerId")
            End Get
            Set(value As Integer)
                Setter("RelatedSubCustomerId", value)
            End Set
        End Property

        <Column("RELATIONSHIP_TYPE")> Public Overridable Property RelationshipTypeString As String Implements TIMSS.API.CustomerInfo.ICustomerRelationship.RelationshipTypeString
            Get
                Return Getter("RelationshipTypeString")
            End Get
            Set(value As String)
                Setter("RelationshipTypeString", value)
            End Set
        End Property

        <Column("RELATIONSHIP_CODE")> Public Overridable Property RelationshipCodeString As String Implements TIMSS.API.CustomerInfo.ICustomerRelationship.RelationshipCodeString
            Get
                Return Getter("RelationshipCodeString")
            End Get
            Set(value As String)
                Setter("RelationshipCodeString", value)
            End Set
        End Property

        <Column("RECIPROCAL_CODE")> Public Overridable Property ReciprocalCodeString As String Implements TIMSS.API.CustomerInfo.ICustomerRelationship.ReciprocalCodeString
            Get
                Return Getter("ReciprocalCodeString")
            End Get
            Set(value As String)
                Setter("ReciprocalCodeString", value)
            End Set
        End Property

        <Column("PRIMARY_EMPLOYER_FLAG")> Public Overridable Property PrimaryEmployerFlag As Boolean Implements TIMSS.API.CustomerInfo.ICustomerRelationship.PrimaryEmployerFlag
            Get
                Return Getter("PrimaryEmployerFlag")
            End Get
            Set(value As Boolean)
                Setter("PrimaryEmployerFlag", value)
            End Set
        End Property

        <Column("BEGIN_DATE")> Public Overridable Property BeginDate As Date Implements TIMSS.API.CustomerInfo.ICustomerRelationship.BeginDate
            Get
                Return Getter("BeginDate")
            End Get
            Set(value As Date)
                Setter("BeginDate", value)
            End Set
        End Property

        <Column("END_DATE")> Public Overridable Property EndDate As Date Implements TIMSS.API.CustomerInfo.ICustomerRelationship.EndDate
            Get
                Return Getter("EndDate")
            End Get
            Set(value As Date)
                Setter("EndDate", value)
            End Set
        End Property

        <Column("ACTIVE_FLAG")> Public Overridable Property ActiveFlag As Boolean Implements TIMSS.API.CustomerInfo.ICustomerRelationship.ActiveFlag
            Get
                Return Getter("ActiveFlag")
            End Get
            Set(value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property

        <List("MasterCustomerId=MasterCustomerId,SubCustomerId=SubCustomerId", GetType(TIMSS.API.CustomerInfo.ICustomers))> Public Overridable ReadOnly Property Customer As TIMSS.API.CustomerInfo.ICustomer Implements TIMSS.API.CustomerInfo.ICustomerRelationship.Customer
            Get
                Return Getter("Customer")
            End Get
        End Property

        <List("RelatedMasterCustomerId=MasterCustomerId,RelatedSubCustomerId=SubCustomerId", GetType(TIMSS.API.CustomerInfo.ICustomers))> Public Overridable ReadOnly Property RelatedCustomer As TIMSS.API.CustomerInfo.ICustomer Implements TIMSS.API.CustomerInfo.ICustomerRelationship.RelatedCustomer
            Get
                Return Getter("RelatedCustomer")
            End Get
        End Property

        Public Overridable ReadOnly Property CustomerRecordType As String Implements TIMSS.API.CustomerInfo.ICustomerRelationship.CustomerRecordType
            Get
                Return Customer?.RecordType
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class CustomerRelationships
        Inherits BusinessObjectCollection(Of CustomerRelationship, TIMSS.API.CustomerInfo.ICustomerRelationship)

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    <Serializable(), Table("CUS_OPT_IN", "CUS_OPT_IN_ID", True)>
    Public Class CustomerOptIn
        Inherits BusinessObject
        Implements TIMSS.API.CustomerInfo.ICustomerOptIn

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("CUS_OPT_IN_ID")> Public Overridable Property CustomerOptInId As Long Implements TIMSS.API.CustomerInfo.ICustomerOptIn.CustomerOptInId
            Get
                Return Getter("CustomerOptInId")
            End Get
            Set(value As Long)
                Setter("CustomerOptInId", value)
            End Set
        End Property

        <Column("MASTER_CUSTOMER_ID")> Public Overridable Property MasterCustomerId As String Implements TIMSS.API.CustomerInfo.ICustomerOptIn.MasterCustomerId
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <Column("SUB_CUSTOMER_ID")> Public Overridable Property SubCustomerId As Integer Implements TIMSS.API.CustomerInfo.ICustomerOptIn.SubCustomerId
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

        <Column("OPTION_SHORT_NAME")> Public Overridable Property OptionShortNameString As String Implements TIMSS.API.CustomerInfo.ICustomerOptIn.OptionShortNameString
            Get
                Return Getter("OptionShortNameString")
            End Get
            Set(value As String)
                Setter("OptionShortNameString", value)
            End Set
        End Property

        <Column("OPTION_SHORT_SUBNAME")> Public Overridable Property OptionShortSubNameString As String Implements TIMSS.API.CustomerInfo.ICustomerOptIn.OptionShortSubNameString
            Get
                Return Getter("OptionShortSubNameString")
            End Get
            Set(value As String)
                Setter("OptionShortSubNameString", value)
            End Set
        End Property

        <Column("OPTED_IN_FLAG")> Public Overridable Property OptedInFlag As Boolean Implements TIMSS.API.CustomerInfo.ICustomerOptIn.OptedInFlag
            Get
                Return Getter("OptedInFlag")
            End Get
            Set(value As Boolean)
                Setter("OptedInFlag", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class CustomerOptIns
        Inherits BusinessObjectCollection(Of CustomerOptIn, TIMSS.API.CustomerInfo.ICustomerOptIn)
        Implements TIMSS.API.CustomerInfo.ICustomerOptIns

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    <Serializable(), Table("CUS_ADDRESS_DETAIL", "CUSTOMER_ADDRESS_ID", True)>
    Public Class CustomerAddressDetail
        Inherits BusinessObject
        Implements TIMSS.API.CustomerInfo.ICustomerAddressDetail

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("CUSTOMER_ADDRESS_ID")> Public Overridable Property CustomerAddressId As Long Implements TIMSS.API.CustomerInfo.ICustomerAddressDetail.CustomerAddressId
            Get
                Return Getter("CustomerAddressId")
            End Get
            Set(value As Long)
                Setter("CustomerAddressId", value)
            End Set
        End Property

        <Column("MASTER_CUSTOMER_ID")> Public Overridable Property MasterCustomerId As String Implements TIMSS.API.CustomerInfo.ICustomerAddressDetail.MasterCustomerId
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <Column("SUB_CUSTOMER_ID")> Public Overridable Property SubCustomerId As Integer Implements TIMSS.API.CustomerInfo.ICustomerAddressDetail.SubCustomerId
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class CustomerAddressDetails
        Inherits BusinessObjectCollection(Of CustomerAddressDetail, TIMSS.API.CustomerInfo.ICustomerAddressDetail)
        Implements TIMSS.API.CustomerInfo.ICustomerAddressDetails

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

End Namespace

Namespace TIMSS.API.OrderInfo

    Public Interface IOrderMaster
        Inherits IBusinessObject
        Property OrderNumber As String
        Property BillMasterCustomerId As String
        Property BillSubCustomerId As Integer
        Property BillAddressId As Long
        Property PONumber As String
        Property UserDefinedAttentionMasterCustomerId As String
        Property UserDefinedAttentionSubcustomerId As Integer
        Property UserDefinedAttentionAddressId As Long
        Property UserDefinedAttentionEmailAddress As String
        ReadOnly Property Details As TIMSS.API.User.OrderInfo.OrderDetails
        ReadOnly Property BillToCustomer As TIMSS.API.CustomerInfo.ICustomer
    End Interface

    Public Interface IOrderMasters
        Inherits IBusinessObjectCollection(Of IOrderMaster)
    End Interface

    Public Interface IOrderDetail
        Inherits IBusinessObject
        Property OrderNumber As String
        Property OrderLineNumber As Integer
        Property ProductId As Long
        Property Subsystem As String
        ReadOnly Property Product As TIMSS.API.ProductInfo.IProduct
    End Interface

    Public Interface IOrderDetails
        Inherits IBusinessObjectCollection(Of IOrderDetail)
    End Interface

End Namespace

Namespace TIMSS.API.User.OrderInfo

    <Serializable(), Table("ORDER_MASTER", "ORDER_NUMBER", True)>
    Public Partial Class OrderMaster
        Inherits BusinessObject
        Implements TIMSS.API.OrderInfo.IOrderMaster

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

        <Column("ORDER_NUMBER")> Public Overridable Property OrderNumber As String Implements TIMSS.API.OrderInfo.IOrderMaster.OrderNumber
            Get
                Return Getter("OrderNumber")
            End Get
            Set(value As String)
                Setter("OrderNumber", value)
            End Set
        End Property

        <Column("BILL_MASTER_CUSTOMER_ID")> Public Overridable Property BillMasterCustomerId As String Implements TIMSS.API.OrderInfo.IOrderMaster.BillMasterCustomerId
            Get
                Return Getter("BillMasterCustomerId")
            End Get
            Set(value As String)
                Setter("BillMasterCustomerId", value)
            End Set
        End Property

        <Column("BILL_SUB_CUSTOMER_ID")> Public Overridable Property BillSubCustomerId As Integer Implements TIMSS.API.OrderInfo.IOrderMaster.BillSubCustomerId
            Get
                Return Getter("BillSubCustomerId")
            End Get
            Set(value As Integer)
                Setter("BillSubCustomerId", value)
            End Set
        End Property

        <Column("BILL_ADDRESS_ID")> Public Overridable Property BillAddressId As Long Implements TIMSS.API.OrderInfo.IOrderMaster.BillAddressId
            Get
                Return Getter("BillAddressId")
            End Get
            Set(value As Long)
                Setter("BillAddressId", value)
            End Set
        End Property

        <Column("PO_NUMBER")> Public Overridable Property PONumber As String Implements TIMSS.API.OrderInfo.IOrderMaster.PONumber
            Get
                Return Getter("PONumber")
            End Get
            Set(value As String)
                Setter("PONumber", value)
            End Set
        End Property

        <Column("USR_ATTENTION_MASTER_CUSTOMER_ID")> Public Overridable Property UserDefinedAttentionMasterCustomerId As String Implements TIMSS.API.OrderInfo.IOrderMaster.UserDefinedAttentionMasterCustomerId
            Get
                Return Getter("UserDefinedAttentionMasterCustomerId")
            End Get
            Set(value As String)
                Setter("UserDefinedAttentionMasterCustomerId", value)
            End Set
        End Property

        <Column("USR_ATTENTION_SUB_CUSTOMER_ID")> Public Overridable Property UserDefinedAttentionSubcustomerId As Integer Implements TIMSS.API.OrderInfo.IOrderMaster.UserDefinedAttentionSubcustomerId
            Get
                Return Getter("UserDefinedAttentionSubcustomerId")
            End Get
            Set(value As Integer)
                Setter("UserDefinedAttentionSubcustomerId", value)
            End Set
        End Property

        <Column("USR_ATTENTION_ADDRESS_ID")> Public Overridable Property UserDefinedAttentionAddressId As Long Implements TIMSS.API.OrderInfo.IOrderMaster.UserDefinedAttentionAddressId
            Get
                Return Getter("UserDefinedAttentionAddressId")
            End Get
            Set(value As Long)
                Setter("UserDefinedAttentionAddressId", value)
            End Set
        End Property

        <Column("USR_ATTENTION_EMAIL_ADDRESS")> Public Overridable Property UserDefinedAttentionEmailAddress As String Implements TIMSS.API.OrderInfo.IOrderMaster.UserDefinedAttentionEmailAddress
            Get
                Return Getter("UserDefinedAttentionEmailAddress")
            End Get
            Set(value As String)
                Setter("UserDefinedAttentionEmailAddress", value)
            End Set
        End Property

        <List("OrderNumber=OrderNumber")> Public Overridable ReadOnly Property Details As TIMSS.API.User.OrderInfo.OrderDetails Implements TIMSS.API.OrderInfo.IOrderMaster.Details
            Get
                Return Getter("Details")
            End Get
        End Property

        <List("BillMasterCustomerId=MasterCustomerId,BillSubCustomerId=SubCustomerId", GetType(TIMSS.API.CustomerInfo.ICustomers))> Public Overridable ReadOnly Property BillToCustomer As TIMSS.API.CustomerInfo.ICustomer Implements TIMSS.API.OrderInfo.IOrderMaster.BillToCustomer
            Get
                Return Getter("BillToCustomer")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class OrderMasters
        Inherits BusinessObjectCollection(Of OrderMaster, TIMSS.API.OrderInfo.IOrderMaster)
        Implements TIMSS.API.OrderInfo.IOrderMasters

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

    <Serializable(), Table("ORDER_DETAIL", "ORDER_NUMBER,ORDER_LINE_NUMBER")>
    Public Class OrderDetail
        Inherits BusinessObject
        Implements TIMSS.API.OrderInfo.IOrderDetail

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("ORDER_NUMBER")> Public Overridable Property OrderNumber As String Implements TIMSS.API.OrderInfo.IOrderDetail.OrderNumber
            Get
                Return Getter("OrderNumber")
            End Get
            Set(value As String)
                Setter("OrderNumber", value)
            End Set
        End Property

        <Column("ORDER_LINE_NUMBER")> Public Overridable Property OrderLineNumber As Integer Implements TIMSS.API.OrderInfo.IOrderDetail.OrderLineNumber
            Get
                Return Getter("OrderLineNumber")
            End Get
            Set(value As Integer)
                Setter("OrderLineNumber", value)
            End Set
        End Property

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements TIMSS.API.OrderInfo.IOrderDetail.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("SUBSYSTEM")> Public Overridable Property Subsystem As String Implements TIMSS.API.OrderInfo.IOrderDetail.Subsystem
            Get
                Return Getter("Subsystem")
            End Get
            Set(value As String)
                Setter("Subsystem", value)
            End Set
        End Property

        <List("ProductId=ProductId", GetType(TIMSS.API.ProductInfo.IProducts))> Public Overridable ReadOnly Property Product As TIMSS.API.ProductInfo.IProduct Implements TIMSS.API.OrderInfo.IOrderDetail.Product
            Get
                Return Getter("Product")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class OrderDetails
        Inherits BusinessObjectCollection(Of OrderDetail, TIMSS.API.OrderInfo.IOrderDetail)
        Implements TIMSS.API.OrderInfo.IOrderDetails

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

End Namespace

Namespace TIMSS.API.ProductInfo

    Public Interface IProduct
        Inherits IBusinessObject
        Property ProductId As Long
        Property ProductCode As String
        Property ShortName As String
        Property SubsystemString As String
        Property ProductClassCodeString As String
        ReadOnly Property RateCodes As TIMSS.API.User.ProductInfo.ProductRateCodes
        ReadOnly Property Educations As TIMSS.API.User.ProductInfo.ProductEducations
        ReadOnly Property Education As IProductEducation
    End Interface

    Public Interface IProducts
        Inherits IBusinessObjectCollection(Of IProduct)
    End Interface

    Public Interface IProductRateCode
        Inherits IBusinessObject
        Property ProductId As Long
        Property RateStructureString As String
        Property RateCodeString As String
        Property Description As String
        ReadOnly Property PricingList As TIMSS.API.User.ProductInfo.ProductPricings
        ReadOnly Property UserDefinedTacProductRateRoles As TIMSS.API.User.UserDefinedInfo.UserDefinedTacProductRateRoles
    End Interface

    Public Interface IProductPricing
        Inherits IBusinessObject
        Property ProductId As Long
        Property RateStructureString As String
        Property RateCodeString As String
        Property CurrencyCodeString As String
        Property PriceBeginDate As Date
        Property PriceEndDate As Date
        Property Price As Decimal
    End Interface

    Public Interface IProductEducation
        Inherits IBusinessObject
        Property ProductId As Long
        Property ProgramId As String
        Property ActivityTypeCode As String
        Property ContentTypeCode As String
        Property PassingGradeCode As String
        Property ExamTypeCode As String
        Property ExamCode As String
        Property CourseCode As String
        Property SponsorMasterCustomer As String
        Property SponsorSubCustomer As Integer
        Property JointSponsorMasterCustomer As String
        Property JointSponsorSubCustomer As Integer
        Property TranscriptLinkMethodCode As String
        Property ValidUntilDate As Date
        Property GenerateExamIdFlag As Boolean
        Property GeneratePasswordFlag As Boolean
        Property ProctorMasterCustomer As String
        Property ProctorSubCustomer As Integer
        ReadOnly Property EducationCEs As TIMSS.API.User.ProductInfo.ProductEducationCEs
    End Interface

    Public Interface IProductEducationCE
        Inherits IBusinessObject
        Property ProductId As Long
        Property CECreditTypeCode As String
        Property CECredits As Decimal
    End Interface

End Namespace

Namespace TIMSS.API.User.ProductInfo

    <Serializable(), Table("PRODUCT", "PRODUCT_ID", True)>
    Public Partial Class Product
        Inherits BusinessObject
        Implements TIMSS.API.ProductInfo.IProduct

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements TIMSS.API.ProductInfo.IProduct.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("PRODUCT_CODE")> Public Overridable Property ProductCode As String Implements TIMSS.API.ProductInfo.IProduct.ProductCode
            Get
                Return Getter("ProductCode")
            End Get
            Set(value As String)
                Setter("ProductCode", value)
            End Set
        End Property

        <Column("SHORT_NAME")> Public Overridable Property ShortName As String Implements TIMSS.API.ProductInfo.IProduct.ShortName
            Get
                Return Getter("ShortName")
            End Get
            Set(value As String)
                Setter("ShortName", value)
            End Set
        End Property

        <Column("SUBSYSTEM")> Public Overridable Property SubsystemString As String Implements TIMSS.API.ProductInfo.IProduct.SubsystemString
            Get
                Return Getter("SubsystemString")
            End Get
            Set(value As String)
                Setter("SubsystemString", value)
            End Set
        End Property

        <Column("PRODUCT_CLASS_CODE")> Public Overridable Property ProductClassCodeString As String Implements TIMSS.API.ProductInfo.IProduct.ProductClassCodeString
            Get
                Return Getter("ProductClassCodeString")
            End Get
            Set(value As String)
                Setter("ProductClassCodeString", value)
            End Set
        End Property

        <List("ProductId=ProductId")> Public Overridable ReadOnly Property RateCodes As TIMSS.API.User.ProductInfo.ProductRateCodes Implements TIMSS.API.ProductInfo.IProduct.RateCodes
            Get
                Return Getter("RateCodes")
            End Get
        End Property

        <List("ProductId=ProductId")> Public Overridable ReadOnly Property Educations As TIMSS.API.User.ProductInfo.ProductEducations Implements TIMSS.API.ProductInfo.IProduct.Educations
            Get
                Return Getter("Educations")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Partial Class Products
        Inherits BusinessObjectCollection(Of Product, TIMSS.API.ProductInfo.IProduct)
        Implements TIMSS.API.ProductInfo.IProducts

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

    <Serializable(), Table("PRODUCT_RATE_CODE", "PRODUCT_ID,RATE_STRUCTURE,RATE_CODE")>
    Public Class ProductRateCode
        Inherits BusinessObject
        Implements TIMSS.API.ProductInfo.IProductRateCode

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements TIMSS.API.ProductInfo.IProductRateCode.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("RATE_STRUCTURE")> Public Overridable Property RateStructureString As String Implements TIMSS.API.ProductInfo.IProductRateCode.RateStructureString
            Get
                Return Getter("RateStructureString")
            End Get
            Set(value As String)
                Setter("RateStructureString", value)
            End Set
        End Property

        <Column("RATE_CODE")> Public Overridable Property RateCodeString As String Implements TIMSS.API.ProductInfo.IProductRateCode.RateCodeString
            Get
                Return Getter("RateCodeString")
            End Get
            Set(value As String)
                Setter("RateCodeString", value)
            End Set
        End Property

        <Column("DESCRIPTION")> Public Overridable Property Description As String Implements TIMSS.API.ProductInfo.IProductRateCode.Description
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        <List("ProductId=ProductId,RateStructureString=RateStructureString,RateCodeString=RateCodeString")> Public Overridable ReadOnly Property PricingList As TIMSS.API.User.ProductInfo.ProductPricings Implements TIMSS.API.ProductInfo.IProductRateCode.PricingList
            Get
                Return Getter("PricingList")
            End Get
        End Property

        <List("ProductId=ProductId,RateStructureString=RateStructure,RateCodeString=RateCode")> Public Overridable ReadOnly Property UserDefinedTacProductRateRoles As TIMSS.API.User.UserDefinedInfo.UserDefinedTacProductRateRoles Implements TIMSS.API.ProductInfo.IProductRateCode.UserDefinedTacProductRateRoles
            Get
                Return Getter("UserDefinedTacProductRateRoles")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class ProductRateCodes
        Inherits BusinessObjectCollection(Of ProductRateCode, TIMSS.API.ProductInfo.IProductRateCode)

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    <Serializable(), Table("PRODUCT_PRICING", "PRODUCT_PRICING_ID", True)>
    Public Class ProductPricing
        Inherits BusinessObject
        Implements TIMSS.API.ProductInfo.IProductPricing

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements TIMSS.API.ProductInfo.IProductPricing.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("RATE_STRUCTURE")> Public Overridable Property RateStructureString As String Implements TIMSS.API.ProductInfo.IProductPricing.RateStructureString
            Get
                Return Getter("RateStructureString")
            End Get
            Set(value As String)
                Setter("RateStructureString", value)
            End Set
        End Property

        <Column("RATE_CODE")> Public Overridable Property RateCodeString As String Implements TIMSS.API.ProductInfo.IProductPricing.RateCodeString
            Get
                Return Getter("RateCodeString")
            End Get
            Set(value As String)
                Setter("RateCodeString", value)
            End Set
        End Property

        <Column("CURRENCY_CODE")> Public Overridable Property CurrencyCodeString As String Implements TIMSS.API.ProductInfo.IProductPricing.CurrencyCodeString
            Get
                Return Getter("CurrencyCodeString")
            End Get
            Set(value As String)
                Setter("CurrencyCodeString", value)
            End Set
        End Property

        <Column("PRICE_BEGIN_DATE")> Public Overridable Property PriceBeginDate As Date Implements TIMSS.API.ProductInfo.IProductPricing.PriceBeginDate
            Get
                Return Getter("PriceBeginDate")
            End Get
            Set(value As Date)
                Setter("PriceBeginDate", value)
            End Set
        End Property

        <Column("PRICE_END_DATE")> Public Overridable Property PriceEndDate As Date Implements TIMSS.API.ProductInfo.IProductPricing.PriceEndDate
            Get
                Return Getter("PriceEndDate")
            End Get
            Set(value As Date)
                Setter("PriceEndDate", value)
            End Set
        End Property

        <Column("PRICE")> Public Overridable Property Price As Decimal Implements TIMSS.API.ProductInfo.IProductPricing.Price
            Get
                Return Getter("Price")
            End Get
            Set(value As Decimal)
                Setter("Price", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class ProductPricings
        Inherits BusinessObjectCollection(Of ProductPricing, TIMSS.API.ProductInfo.IProductPricing)

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    <Serializable(), Table("PRODUCT_EDUCATION", "PRODUCT_ID")>
    Public Class ProductEducation
        Inherits BusinessObject
        Implements TIMSS.API.ProductInfo.IProductEducation

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements TIMSS.API.ProductInfo.IProductEducation.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("PROGRAM_ID")> Public Overridable Property ProgramId As String Implements TIMSS.API.ProductInfo.IProductEducation.ProgramId
            Get
                Return Getter("ProgramId")
            End Get
            Set(value As String)
                Setter("ProgramId", value)
            End Set
        End Property

        <Column("ACTIVITY_TYPE_CODE")> Public Overridable Property ActivityTypeCode As String Implements TIMSS.API.ProductInfo.IProductEducation.ActivityTypeCode
            Get
                Return Getter("ActivityTypeCode")
            End Get
            Set(value As String)
                Setter("ActivityTypeCode", value)
            End Set
        End Property

        <Column("CONTENT_TYPE_CODE")> Public Overridable Property ContentTypeCode As String Implements TIMSS.API.ProductInfo.IProductEducation.ContentTypeCode
            Get
                Return Getter("ContentTypeCode")
            End Get
            Set(value As String)
                Setter("ContentTypeCode", value)
            End Set
        End Property

        <Column("PASSING_GRADE_CODE")> Public Overridable Property PassingGradeCode As String Implements TIMSS.API.ProductInfo.IProductEducation.PassingGradeCode
            Get
                Return Getter("PassingGradeCode")
            End Get
            Set(value As String)
                Setter("PassingGradeCode", value)
            End Set
        End Property

        <Column("EXAM_TYPE_CODE")> Public Overridable Property ExamTypeCode As String Implements TIMSS.API.ProductInfo.IProductEducation.ExamTypeCode
            Get
                Return Getter("ExamTypeCode")
            End Get
            Set(value As String)
                Setter("ExamTypeCode", value)
            End Set
        End Property

        <Column("EXAM_CODE")> Public Overridable Property ExamCode As String Implements TIMSS.API.ProductInfo.IProductEducation.ExamCode
            Get
                Return Getter("ExamCode")
            End Get
            Set(value As String)
                Setter("ExamCode", value)
            End Set
        End Property

        <Column("COURSE_CODE")> Public Overridable Property CourseCode As String Implements TIMSS.API.ProductInfo.IProductEducation.CourseCode
            Get
                Return Getter("CourseCode")
            End Get
            Set(value As String)
                Setter("CourseCode", value)
            End Set
        End Property

        <Column("SPONSOR_MASTER_CUSTOMER")> Public Overridable Property SponsorMasterCustomer As String Implements TIMSS.API.ProductInfo.IProductEducation.SponsorMasterCustomer
            Get
                Return Getter("SponsorMasterCustomer")
            End Get
            Set(value As String)
                Setter("SponsorMasterCustomer", value)
            End Set
        End Property

        <Column("SPONSOR_SUB_CUSTOMER")> Public Overridable Property SponsorSubCustomer As Integer Implements TIMSS.API.ProductInfo.IProductEducation.SponsorSubCustomer
            Get
                Return Getter("SponsorSubCustomer")
            End Get
            Set(value As Integer)
                Setter("SponsorSubCustomer", value)
            End Set
        End Property

        <Column("JOINT_SPONSOR_MASTER_CUSTOMER")> Public Overridable Property JointSponsorMasterCustomer As String Implements TIMSS.API.ProductInfo.IProductEducation.JointSponsorMasterCustomer
            Get
                Return Getter("JointSponsorMasterCustomer")
            End Get
            Set(value As String)
                Setter("JointSponsorMasterCustomer", value)
            End Set
        End Property

        <Column("JOINT_SPONSOR_SUB_CUSTOMER")> Public Overridable Property JointSponsorSubCustomer As Integer Implements TIMSS.API.ProductInfo.IProductEducation.JointSponsorSubCustomer
            Get
                Return Getter("JointSponsorSubCustomer")
            End Get
            Set(value As Integer)
                Setter("JointSponsorSubCustomer", value)
            End Set
        End Property

        <Column("TRANSCRIPT_LINK_METHOD_CODE")> Public Overridable Property TranscriptLinkMethodCode As String Implements TIMSS.API.ProductInfo.IProductEducation.TranscriptLinkMethodCode
            Get
                Return Getter("TranscriptLinkMethodCode")
            End Get
            Set(value As String)
                Setter("TranscriptLinkMethodCode", value)
            End Set
        End Property

        <Column("VALID_UNTIL_DATE")> Public Overridable Property ValidUntilDate As Date Implements TIMSS.API.ProductInfo.IProductEducation.ValidUntilDate
            Get
                Return Getter("ValidUntilDate")
            End Get
            Set(value As Date)
                Setter("ValidUntilDate", value)
            End Set
        End Property

        <Column("GENERATE_EXAM_ID_FLAG")> Public Overridable Property GenerateExamIdFlag As Boolean Implements TIMSS.API.ProductInfo.IProductEducation.GenerateExamIdFlag
            Get
                Return Getter("GenerateExamIdFlag")
            End Get
            Set(value As Boolean)
                Setter("GenerateExamIdFlag", value)
            End Set
        End Property

        <Column("GENERATE_PASSWORD_FLAG")> Public Overridable Property GeneratePasswordFlag As Boolean Implements TIMSS.API.ProductInfo.IProductEducation.GeneratePasswordFlag
            Get
                Return Getter("GeneratePasswordFlag")
            End Get
            Set(value As Boolean)
                Setter("GeneratePasswordFlag", value)
            End Set
        End Property

        <Column("PROCTOR_MASTER_CUSTOMER")> Public Overridable Property ProctorMasterCustomer As String Implements TIMSS.API.ProductInfo.IProductEducation.ProctorMasterCustomer
            Get
                Return Getter("ProctorMasterCustomer")
            End Get
            Set(value As String)
                Setter("ProctorMasterCustomer", value)
            End Set
        End Property

        <Column("PROCTOR_SUB_CUSTOMER")> Public Overridable Property ProctorSubCustomer As Integer Implements TIMSS.API.ProductInfo.IProductEducation.ProctorSubCustomer
            Get
                Return Getter("ProctorSubCustomer")
            End Get
            Set(value As Integer)
                Setter("ProctorSubCustomer", value)
            End Set
        End Property

        <List("ProductId=ProductId")> Public Overridable ReadOnly Property EducationCEs As TIMSS.API.User.ProductInfo.ProductEducationCEs Implements TIMSS.API.ProductInfo.IProductEducation.EducationCEs
            Get
                Return Getter("EducationCEs")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class ProductEducations
        Inherits BusinessObjectCollection(Of ProductEducation, TIMSS.API.ProductInfo.IProductEducation)

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    <Serializable(), Table("PRODUCT_EDUCATION_CE", "PRODUCT_EDUCATION_CE_ID", True)>
    Public Class ProductEducationCE
        Inherits BusinessObject
        Implements TIMSS.API.ProductInfo.IProductEducationCE

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("PRODUCT_ID")> Public Overridable Property ProductId As Long Implements TIMSS.API.ProductInfo.IProductEducationCE.ProductId
            Get
                Return Getter("ProductId")
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Column("CE_CREDIT_TYPE_CODE")> Public Overridable Property CECreditTypeCode As String Implements TIMSS.API.ProductInfo.IProductEducationCE.CECreditTypeCode
            Get
                Return Getter("CECreditTypeCode")
            End Get
            Set(value As String)
                Setter("CECreditTypeCode", value)
            End Set
        End Property

        <Column("CE_CREDITS")> Public Overridable Property CECredits As Decimal Implements TIMSS.API.ProductInfo.IProductEducationCE.CECredits
            Get
                Return Getter("CECredits")
            End Get
            Set(value As Decimal)
                Setter("CECredits", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class ProductEducationCEs
        Inherits BusinessObjectCollection(Of ProductEducationCE, TIMSS.API.ProductInfo.IProductEducationCE)

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

End Namespace

Namespace TIMSS.API.PersonaSecurityInfo

    Public Interface IPersonaSecurityUser
        Inherits IBusinessObject
        Property UserId As String
        ReadOnly Property UserDefinedTacStaffProjectRoles As TIMSS.API.User.UserDefinedInfo.UserDefinedTacStaffProjectRoles
    End Interface

    Public Interface IPersonaSecurityUsers
        Inherits IBusinessObjectCollection(Of IPersonaSecurityUser)
    End Interface

    Public Interface IPersonaSecurityGroupMember
        Inherits IBusinessObject
        Property UserId As String
        Property OrganizationId As String
        Property OrganizationUnitId As String
        Property GroupId As String
    End Interface

End Namespace

Namespace TIMSS.API.User.PersonaSecurityInfo

    <Serializable(), Table("PSM_USER", "USER_ID")>
    Public Class PersonaSecurityUser
        Inherits BusinessObject
        Implements TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUser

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

        <Column("USER_ID")> Public Overridable Property UserId As String Implements TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUser.UserId
            Get
                Return Getter("UserId")
            End Get
            Set(value As String)
                Setter("UserId", value)
            End Set
        End Property

        <List("UserId=UserId")> Public Overridable ReadOnly Property UserDefinedTacStaffProjectRoles As TIMSS.API.User.UserDefinedInfo.UserDefinedTacStaffProjectRoles Implements TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUser.UserDefinedTacStaffProjectRoles
            Get
                Return Getter("UserDefinedTacStaffProjectRoles")
            End Get
        End Property

    End Class

    <Serializable()>
    Public Class PersonaSecurityUsers
        Inherits BusinessObjectCollection(Of PersonaSecurityUser, TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUser)
        Implements TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUsers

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

    <Serializable()>
    Public Class PersonaSecurityGroupMember
        Inherits TIMSS.API.Generated.PersonaSecurityInfo.PersonaSecurityGroupMember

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

    End Class

    <Serializable()>
    Public Class PersonaSecurityGroupMembers
        Inherits BusinessObjectCollection(Of TIMSS.API.Generated.PersonaSecurityInfo.PersonaSecurityGroupMember, TIMSS.API.PersonaSecurityInfo.IPersonaSecurityGroupMember)

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

End Namespace

Namespace TIMSS.API.Generated.PersonaSecurityInfo

    <Serializable(), Table("PSM_SECURITY_GROUP_MEMBER", "USER_ID,GROUP_ID")>
    Public Class PersonaSecurityGroupMember
        Inherits BusinessObject
        Implements TIMSS.API.PersonaSecurityInfo.IPersonaSecurityGroupMember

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

        <Column("USER_ID")> Public Overridable Property UserId As String Implements TIMSS.API.PersonaSecurityInfo.IPersonaSecurityGroupMember.UserId
            Get
                Return Getter("UserId")
            End Get
            Set(value As String)
                Setter("UserId", value)
            End Set
        End Property

        <Column("ORG_ID")> Public Overridable Property OrganizationId As String Implements TIMSS.API.PersonaSecurityInfo.IPersonaSecurityGroupMember.OrganizationId
            Get
                Return Getter("OrganizationId")
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Column("ORG_UNIT_ID")> Public Overridable Property OrganizationUnitId As String Implements TIMSS.API.PersonaSecurityInfo.IPersonaSecurityGroupMember.OrganizationUnitId
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Column("GROUP_ID")> Public Overridable Property GroupId As String Implements TIMSS.API.PersonaSecurityInfo.IPersonaSecurityGroupMember.GroupId
            Get
                Return Getter("GroupId")
            End Get
            Set(value As String)
                Setter("GroupId", value)
            End Set
        End Property

    End Class

End Namespace

Namespace TIMSS.API.ApplicationInfo

    Public Interface IApplicationParameter
        Inherits IBusinessObject
        Property Subsystem As String
        Property ParameterName As String
        Property ParameterValue As String
    End Interface

    Public Interface IApplicationParameters
        Inherits IBusinessObjectCollection(Of IApplicationParameter)
    End Interface

    Public Interface IApplicationCode
        Inherits IBusinessObject
        Property Subsystem As String
        Property Type As String
        Property Code As String
        Property Description As String
        Property ActiveFlag As Boolean
        Property Option2 As String
        Property Option3 As String
    End Interface

    Public Interface IApplicationCodes
        Inherits IBusinessObjectCollection(Of IApplicationCode)
    End Interface

    Public Interface IApplicationSubcode
        Inherits IBusinessObject
        Property Subsystem As String
        Property Type As String
        Property Code As String
        Property Subcode As String
        Property Description As String
        Property Option2 As String
    End Interface

    Public Interface IApplicationSubcodes
        Inherits IBusinessObjectCollection(Of IApplicationSubcode)
    End Interface

End Namespace

Namespace TIMSS.API.User.ApplicationInfo

    <Serializable(), Table("APP_PARAMETER", "SUBSYSTEM,PARAMETER_NAME")>
    Public Class ApplicationParameter
        Inherits BusinessObject
        Implements TIMSS.API.ApplicationInfo.IApplicationParameter

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("SUBSYSTEM")> Public Overridable Property Subsystem As String Implements TIMSS.API.ApplicationInfo.IApplicationParameter.Subsystem
            Get
                Return Getter("Subsystem")
            End Get
            Set(value As String)
                Setter("Subsystem", value)
            End Set
        End Property

        <Column("PARAMETER_NAME")> Public Overridable Property ParameterName As String Implements TIMSS.API.ApplicationInfo.IApplicationParameter.ParameterName
            Get
                Return Getter("ParameterName")
            End Get
            Set(value As String)
                Setter("ParameterName", value)
            End Set
        End Property

        <Column("PARAMETER_VALUE")> Public Overridable Property ParameterValue As String Implements TIMSS.API.ApplicationInfo.IApplicationParameter.ParameterValue
            Get
                Return Getter("ParameterValue")
            End Get
            Set(value As String)
                Setter("ParameterValue", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class ApplicationParameters
        Inherits BusinessObjectCollection(Of ApplicationParameter, TIMSS.API.ApplicationInfo.IApplicationParameter)
        Implements TIMSS.API.ApplicationInfo.IApplicationParameters

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    <Serializable(), Table("APP_CODE", "SUBSYSTEM,TYPE,CODE")>
    Public Class ApplicationCode
        Inherits BusinessObject
        Implements TIMSS.API.ApplicationInfo.IApplicationCode

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("SUBSYSTEM")> Public Overridable Property Subsystem As String Implements TIMSS.API.ApplicationInfo.IApplicationCode.Subsystem
            Get
                Return Getter("Subsystem")
            End Get
            Set(value As String)
                Setter("Subsystem", value)
            End Set
        End Property

        <Column("TYPE")> Public Overridable Property Type As String Implements TIMSS.API.ApplicationInfo.IApplicationCode.Type
            Get
                Return Getter("Type")
            End Get
            Set(value As String)
                Setter("Type", value)
            End Set
        End Property

        <Column("CODE")> Public Overridable Property Code As String Implements TIMSS.API.ApplicationInfo.IApplicationCode.Code
            Get
                Return Getter("Code")
            End Get
            Set(value As String)
                Setter("Code", value)
            End Set
        End Property

        <Column("DESCR")> Public Overridable Property Description As String Implements TIMSS.API.ApplicationInfo.IApplicationCode.Description
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        <Column("ACTIVE_FLAG")> Public Overridable Property ActiveFlag As Boolean Implements TIMSS.API.ApplicationInfo.IApplicationCode.ActiveFlag
            Get
                Return Getter("ActiveFlag")
            End Get
            Set(value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property

        <Column("OPTION_2")> Public Overridable Property Option2 As String Implements TIMSS.API.ApplicationInfo.IApplicationCode.Option2
            Get
                Return Getter("Option2")
            End Get
            Set(value As String)
                Setter("Option2", value)
            End Set
        End Property

        <Column("OPTION_3")> Public Overridable Property Option3 As String Implements TIMSS.API.ApplicationInfo.IApplicationCode.Option3
            Get
                Return Getter("Option3")
            End Get
            Set(value As String)
                Setter("Option3", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class ApplicationCodes
        Inherits BusinessObjectCollection(Of ApplicationCode, TIMSS.API.ApplicationInfo.IApplicationCode)
        Implements TIMSS.API.ApplicationInfo.IApplicationCodes

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

    <Serializable(), Table("APP_SUBCODE", "SUBSYSTEM,TYPE,CODE,SUBCODE")>
    Public Class ApplicationSubcode
        Inherits BusinessObject
        Implements TIMSS.API.ApplicationInfo.IApplicationSubcode

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        <Column("SUBSYSTEM")> Public Overridable Property Subsystem As String Implements TIMSS.API.ApplicationInfo.IApplicationSubcode.Subsystem
            Get
                Return Getter("Subsystem")
            End Get
            Set(value As String)
                Setter("Subsystem", value)
            End Set
        End Property

        <Column("TYPE")> Public Overridable Property Type As String Implements TIMSS.API.ApplicationInfo.IApplicationSubcode.Type
            Get
                Return Getter("Type")
            End Get
            Set(value As String)
                Setter("Type", value)
            End Set
        End Property

        <Column("CODE")> Public Overridable Property Code As String Implements TIMSS.API.ApplicationInfo.IApplicationSubcode.Code
            Get
                Return Getter("Code")
            End Get
            Set(value As String)
                Setter("Code", value)
            End Set
        End Property

        <Column("SUBCODE")> Public Overridable Property Subcode As String Implements TIMSS.API.ApplicationInfo.IApplicationSubcode.Subcode
            Get
                Return Getter("Subcode")
            End Get
            Set(value As String)
                Setter("Subcode", value)
            End Set
        End Property

        <Column("DESCR")> Public Overridable Property Description As String Implements TIMSS.API.ApplicationInfo.IApplicationSubcode.Description
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        <Column("OPTION_2")> Public Overridable Property Option2 As String Implements TIMSS.API.ApplicationInfo.IApplicationSubcode.Option2
            Get
                Return Getter("Option2")
            End Get
            Set(value As String)
                Setter("Option2", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class ApplicationSubcodes
        Inherits BusinessObjectCollection(Of ApplicationSubcode, TIMSS.API.ApplicationInfo.IApplicationSubcode)
        Implements TIMSS.API.ApplicationInfo.IApplicationSubcodes

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

End Namespace

Namespace TIMSS.API.TranscriptInfo

    Public Interface ITranscriptCourse
        Inherits IBusinessObject
        Property OrganizationId As String
        Property OrganizationUnitId As String
        Property CourseCode As String
    End Interface

    Public Interface ITranscriptCourses
        Inherits IBusinessObjectCollection(Of ITranscriptCourse)
    End Interface

End Namespace

Namespace TIMSS.API.User.TranscriptInfo

    <Serializable(), Table("TRANSCRIPT_COURSE", "ORG_ID,ORG_UNIT_ID,COURSE_CODE")>
    Public Class TranscriptCourse
        Inherits BusinessObject
        Implements TIMSS.API.TranscriptInfo.ITranscriptCourse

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

        <Column("ORG_ID")> Public Overridable Property OrganizationId As String Implements TIMSS.API.TranscriptInfo.ITranscriptCourse.OrganizationId
            Get
                Return Getter("OrganizationId")
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Column("ORG_UNIT_ID")> Public Overridable Property OrganizationUnitId As String Implements TIMSS.API.TranscriptInfo.ITranscriptCourse.OrganizationUnitId
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Column("COURSE_CODE")> Public Overridable Property CourseCode As String Implements TIMSS.API.TranscriptInfo.ITranscriptCourse.CourseCode
            Get
                Return Getter("CourseCode")
            End Get
            Set(value As String)
                Setter("CourseCode", value)
            End Set
        End Property

    End Class

    <Serializable()>
    Public Class TranscriptCourses
        Inherits BusinessObjectCollection(Of TranscriptCourse, TIMSS.API.TranscriptInfo.ITranscriptCourse)
        Implements TIMSS.API.TranscriptInfo.ITranscriptCourses

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

    End Class

End Namespace

Namespace TIMSS.API.WebInfo

    Public Interface IWebCustomerSegmentEmployeeRosterView
        Inherits IBusinessObject
        Property SegmentMasterCustomerId As String
        Property MasterCustomerId As String
        Property SubCustomerId As Integer
        Property LabelName As String
    End Interface

End Namespace

Namespace TIMSS.API.Generated.WebInfo

    <Serializable(), Table("USR_CUSTOMER_SEGMENT_EMPLOYEE_ROSTER_VW", "SEGMENT_MASTER_CUSTOMER_ID,SEGMENT_SUB_CUSTOMER_ID,MASTER_CUSTOMER_ID,SUB_CUSTOMER_ID")>
    Public Class WebCustomerSegmentEmployeeRosterView
        Inherits BusinessObject
        Implements TIMSS.API.WebInfo.IWebCustomerSegmentEmployeeRosterView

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

        <Column("SEGMENT_MASTER_CUSTOMER_ID")> Public Overridable Property SegmentMasterCustomerId As String Implements TIMSS.API.WebInfo.IWebCustomerSegmentEmployeeRosterView.SegmentMasterCustomerId
            Get
                Return Getter("SegmentMasterCustomerId")
            End Get
            Set(value As String)
                Setter("SegmentMasterCustomerId", value)
            End Set
        End Property

        <Column("MASTER_CUSTOMER_ID")> Public Overridable Property MasterCustomerId As String Implements TIMSS.API.WebInfo.IWebCustomerSegmentEmployeeRosterView.MasterCustomerId
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <Column("SUB_CUSTOMER_ID")> Public Overridable Property SubCustomerId As Integer Implements TIMSS.API.WebInfo.IWebCustomerSegmentEmployeeRosterView.SubCustomerId
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

        <Column("LABEL_NAME")> Public Overridable Property LabelName As String Implements TIMSS.API.WebInfo.IWebCustomerSegmentEmployeeRosterView.LabelName
            Get
                Return Getter("LabelName")
            End Get
            Set(value As String)
                Setter("LabelName", value)
            End Set
        End Property

    End Class

End Namespace

Namespace TIMSS.API.Base.WebInfo

    <Serializable()>
    Public Class WebCustomerSegmentEmployeeRosterViewList
        Inherits BusinessObjectCollection(Of TIMSS.API.Generated.WebInfo.WebCustomerSegmentEmployeeRosterView, TIMSS.API.WebInfo.IWebCustomerSegmentEmployeeRosterView)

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
