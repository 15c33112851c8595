' Extends the platform product-collection contract with a settable CopyEducationInfo flag and two
' copy functions. Each takes a source and a target of the concrete local Product class and reports
' a Boolean.
#Region "Namespaces"

Imports TIMSS.API

#End Region

Namespace ProductInfo

#Region "Interfaces"

    Public Interface IProducts
        Inherits TIMSS.API.ProductInfo.IProducts

#Region "Properties"

        Property CopyEducationInfo() As Boolean

        Function CopyEducationInfoToTargetProduct(ByVal oSourceProduct As User.ProductInfo.Product, ByVal oTargetProduct As User.ProductInfo.Product) As Boolean

        Function CopyTACRateCodeExtension(ByVal oSourceProduct As User.ProductInfo.Product, ByVal oTargetProduct As User.ProductInfo.Product) As Boolean

#End Region

    End Interface

#End Region

End Namespace
