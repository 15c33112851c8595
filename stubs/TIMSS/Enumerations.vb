' Stand-in for the TIMSS API: the enumerations the project's code names. Not the real framework.
Namespace TIMSS.Enumerations

    Public Enum NamespaceEnum
        USR
    End Enum

    Public Enum QueryOperatorEnum
        Equals
        [Not]
        StartsWith
        GreaterThanOrEquals
        SmallerThanOrEquals
        InString
    End Enum

    Public Enum SortDirection
        Ascending
        Descending
    End Enum

    Public Enum PropertyTypeEnum
        Value
        ValueProperty
        DataValue
        [String]
        List
        ListProperty
        ListOfIBusinessObject
        CollectionInfo
    End Enum

    Public Enum ValuePropogationFlags
        UserOnly
        InitialPopulationOnly
        ListItem
        SetBothways
        [Get]
    End Enum

    Public Enum RelationshipTypeEnum
        ManyToOne
        OneToMany
        OneToOne
        OneToOneRelationship
    End Enum

    Public Enum AccessModifiers
        [Public]
        [Get]
        Hidden
        Private_Modifier
        ReadWrite
        Read_Only
    End Enum

    Public Enum BusinessObjectState
        Unchanged
        Added
        Changed
        Deleted
    End Enum

    Public Enum StandardResponseEnum
        UpdateAttentionMaterCustomerIdToBillMasterCustomerId
        DoNotUpdateAttentionMasterCustomerId
    End Enum

End Namespace

Namespace TIMSS.Enumerations.ProductInfo

    Public Class ProductInfoEnumerations

        Public Enum InvalidDateissueType
            Warning1
        End Enum

        Public Enum SubscriptionMedia
            All
        End Enum

    End Class

End Namespace
