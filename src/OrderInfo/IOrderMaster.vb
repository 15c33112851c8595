' Extends the platform order-master contract with read-only attention-customer and
' attention-address lookups, both typed as platform interfaces.
#Region "Namespaces"

Imports TIMSS.API

#End Region

Namespace OrderInfo

#Region "Interfaces"

    Public Interface IOrderMaster
        Inherits TIMSS.API.OrderInfo.IOrderMaster

#Region "Properties"
        ReadOnly Property AttentionCustomerInfo() As TIMSS.API.CustomerInfo.ICustomer
        ReadOnly Property AttentionAddressDetailInfo() As TIMSS.API.CustomerInfo.ICustomerAddressDetail
#End Region

    End Interface

#End Region

End Namespace
