' Extends the order masters collection by adding one schema property, AttentionCustomerInfo, on
' top of the base schema. The property links an order to at most one customer through its
' user-defined attention master and sub customer IDs. The constructors only forward to the base
' class.
Imports System.Xml.Serialization
Imports TIMSS.API.Core
Imports TIMSS.API.CustomerInfo
Imports TIMSS.Common
Imports TIMSS.Enumerations

Namespace OrderInfo

    <Serializable()> _
    Public Class OrderMasters
        Inherits TIMSS.API.User.OrderInfo.OrderMasters

#Region " CONSTRUCTORS "

        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As Core.IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

#End Region

#Region " SCHEMA "

        ''' <summary>
        ''' The base schema is built first so that the new property is added to a complete schema.
        ''' </summary>
        Protected Overrides Sub InitializeSchema()
            MyBase.InitializeSchema()

            Dim oAttentionCustomerPropertyInfo As New ListPropertyInfo
            With oAttentionCustomerPropertyInfo
                .Name = "AttentionCustomerInfo"
                .Type = GetType(API.CustomerInfo.ICustomer)
                .PropertyType = PropertyTypeEnum.ListProperty
                .Caption = "Attention Customer"
                .Description = "Attention Customer Details"
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(API.CustomerInfo.ICustomers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                ' Each pair maps a local attention ID property to the matching customer key. Get
                ' propagation means values only flow in when the related customer is read.
                .Relationship.Add(New RelationshipPair( _
                                "UserDefinedAttentionMasterCustomerId", _
                                "MasterCustomerId", _
                                True, ValuePropogationFlags.Get))
                .Relationship.Add(New RelationshipPair( _
                                "UserDefinedAttentionSubcustomerId", _
                                "SubcustomerId", _
                                True, ValuePropogationFlags.Get))
                ' One-to-one with MaxOccurs 1 and MinOccurs 0, so an order may have no attention
                ' customer. The Get access modifier makes the property read-only.
                .Relationship.RelationshipType = RelationshipTypeEnum.OneToOneRelationship
                .AccessModifier = AccessModifiers.Get
            End With
            Me.Schema.Add(oAttentionCustomerPropertyInfo)

        End Sub

#End Region

    End Class

End Namespace
