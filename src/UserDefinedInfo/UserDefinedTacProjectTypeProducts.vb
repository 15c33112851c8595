' Extends the base project-type products collection with two many-to-one lookup properties, each
' allowing zero or one target. One resolves the product record from the row's ProductId. The other
' resolves a subgroup customer from a two-part customer key. Constructors pass straight to the
' base, and the new properties are appended after the base schema is initialized.
Imports TIMSS.API.Core
Imports TIMSS.Enumerations


Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacProjectTypeProducts
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTypeProducts

#Region "Constructors"

        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As TIMSS.API.Core.IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

#End Region

        Protected Overrides Sub InitializeSchema()
            MyBase.InitializeSchema()

            ' Matches the row's ProductId to ProductId in the product collection. MinOccurs of 0
            ' lets a row exist without a matching product, and MaxOccurs of 1 caps it at one.
            Dim oProjectProductPropertyInfo As New ListPropertyInfo
            With oProjectProductPropertyInfo
                .Name = "ProjectProductInfo"
                .Type = GetType(TIMSS.API.ProductInfo.IProduct)
                .PropertyType = PropertyTypeEnum.ListOfIBusinessObject
                .Caption = "Project Proudct Info"
                .Description = "This list property displays product info for project product."
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(TIMSS.API.ProductInfo.IProducts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.ReadWrite
            End With
            Schema.Add(oProjectProductPropertyInfo)

            ' The customer key has two parts, so both pairs are needed. SubgroupMasterCustomerId
            ' matches MasterCustomerId and SubgroupSubcustomerId matches SubCustomerId, and a
            ' customer is linked only when both agree.
            Dim oSubgroupCustomerPropertyInfo As New ListPropertyInfo
            With oSubgroupCustomerPropertyInfo
                .Name = "SubgroupCustomerInfo"
                .Type = GetType(TIMSS.API.CustomerInfo.ICustomer)
                .PropertyType = PropertyTypeEnum.ListOfIBusinessObject
                .Caption = "SubgroupCustomerInfo"
                .Description = "This list property displays subgroup customer info."
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(TIMSS.API.CustomerInfo.ICustomers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("SubgroupMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.Add(New RelationshipPair("SubgroupSubcustomerId", "SubCustomerId", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.ReadWrite
            End With
            Schema.Add(oSubgroupCustomerPropertyInfo)

        End Sub

    End Class

End Namespace
