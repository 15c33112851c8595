' Stand-in for the TIMSS API: the framework methods of orders, products and customers that the project overrides or calls.
Imports TIMSS.API.Core

Namespace TIMSS.API.CustomerInfo

    Partial Public Class Customer

        ''' <summary>The customer's address details with the given id.</summary>
        Public Function GetAddressDetailArray(addressId As Long) As IBusinessObject() Implements ICustomer.GetAddressDetailArray
            Return AddressDetails.Cast(Of User.CustomerInfo.CustomerAddressDetail)().Where(Function(a) a.CustomerAddressId = addressId).ToArray()
        End Function

    End Class

End Namespace

Namespace TIMSS.API.User.OrderInfo

    Partial Public Class OrderMaster

        ''' <summary>Adds a detail line for the product and returns the order's details.</summary>
        Public Overridable Function AddProduct(ProductId As Long) As TIMSS.API.OrderInfo.IOrderDetails
            Dim product = CType(CacheLoader.LoadBOCFromCache(GetType(TIMSS.API.ProductInfo.IProducts), {New CacheFilterItem("ProductId", ProductId)}), TIMSS.API.ProductInfo.IProducts)
            If product.Count = 0 Then Return Details
            Dim line = Details.AddNew()
            line.OrderLineNumber = Details.Count
            line.ProductId = ProductId
            line.Subsystem = product(0).SubsystemString
            Return Details
        End Function

        ''' <summary>True when the bill-to customer exists; a bill-to address defaults to the customer's first.</summary>
        Public Overridable Function SetCustomerInfo(Optional IsBillCustomer As Boolean = False) As Boolean
            If BillToCustomer Is Nothing Then Return False
            If BillAddressId = 0 AndAlso BillToCustomer.AddressDetails.Count > 0 Then BillAddressId = BillToCustomer.AddressDetails(0).CustomerAddressId
            Return True
        End Function

        Public Overridable Function IsCustomerCreditValid() As Boolean
            Return True
        End Function

    End Class

End Namespace

Namespace TIMSS.API.User.ProductInfo

    Partial Public Class Product

        Public Overridable ReadOnly Property Education As TIMSS.API.ProductInfo.IProductEducation Implements TIMSS.API.ProductInfo.IProduct.Education
            Get
                Return If(Educations.Count > 0, Educations(0), Nothing)
            End Get
        End Property

        ''' <summary>Adds the product's education record; False when it has one.</summary>
        Public Overridable Function AddEducation() As Boolean
            If Educations.Count > 0 Then Return False
            Educations.AddNew()
            Return True
        End Function

    End Class

    Partial Public Class Products

        ''' <summary>
        ''' Adds a copy of the source product to this collection with the new code, names and class, and
        ''' its rate codes and prices when CopyRate is set; returns the new product's id, -1 without a source.
        ''' </summary>
        Public Overridable Function CopyProduct(ByVal SourceProduct As TIMSS.API.ProductInfo.IProduct, ByVal ParentProductNew As String, ByVal ProductCodeNew As String,
                                                ByVal FullProductNameNew As String, ByVal ProdDescNew As String, ByVal StartDateNew As Date, ByVal EndDateNew As Date,
                                                ByVal ProductClassCodeNew As String, ByVal AvailableDateNew As Date,
                                                Optional ByVal CopyRate As Boolean = False, Optional ByVal CopySubscriptionBenefit As Boolean = False,
                                                Optional ByVal CopyCancellation As Boolean = False, Optional ByVal CopyShipping As Boolean = False,
                                                Optional ByVal CopyComponents As Boolean = False, Optional ByVal CopyWebTextInfo As Boolean = False,
                                                Optional ByVal CopySubIssues As Boolean = False, Optional ByVal DefaultSysAccts As Boolean = False,
                                                Optional ByVal ImpMaskOnSysAccts As Boolean = False, Optional ByVal CopyRevenueAccounts As Boolean = False,
                                                Optional ByVal ImpMasksOnRevenueAccts As Boolean = False, Optional ByVal CopySubproducts As Boolean = False,
                                                Optional ByVal CopyRequirements As Boolean = False, Optional ByVal GLAccountMask As String = Nothing,
                                                Optional ByVal MBRLevel2New As String = Nothing, Optional ByVal MBRLevel3New As String = Nothing,
                                                Optional ByVal CopyLocation As Boolean = False, Optional ByVal CopyXBTBoothInv As Boolean = False,
                                                Optional ByVal AssociatedProductTypeCode As String = Nothing, Optional ByVal AdTypeCode As String = Nothing,
                                                Optional ByVal AdSizeCode As String = Nothing, Optional ByVal AdColorWebMedia As String = Nothing,
                                                Optional ByVal AdPremiumPostionCode As String = Nothing, Optional ByVal InvoiceRuleCode As String = Nothing,
                                                Optional ByVal MembersOnly As Boolean = False, Optional ByVal EligibleForSalesCom As Boolean = False,
                                                Optional ByVal EligibleForAgencyCom As Boolean = False, Optional ByVal RequiresContract As Boolean = False,
                                                Optional ByVal IncludePCTFeeSurchargeCalculation As Boolean = False,
                                                Optional ByVal UseAdvRateCardPrice As Boolean = False, Optional ByVal PctFeeProduct As Boolean = False,
                                                Optional ByVal CopyLinkedCustomer As Boolean = False,
                                                Optional ByVal CreateProductRelationshipType As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.SubscriptionMedia = TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.SubscriptionMedia.All,
                                                Optional ByVal CopyEbusinessControls As Boolean = False, Optional ByVal CopyCategoriesAndKeywords As Boolean = False,
                                                Optional ByVal CopyRelationships As Boolean = False, Optional ByVal CopyPaymentSchedules As Boolean = False,
                                                Optional ByVal RecognitionMethodCodeNew As String = Nothing,
                                                Optional ByVal RecognitionDateNew As Date = Nothing,
                                                Optional ByVal CopyQuestionnaire As Boolean = False,
                                                Optional ByVal CopyImages As Boolean = False,
                                                Optional ByVal CopyRotatingImages As Boolean = False,
                                                Optional ByVal IsRepeatingMeeting As Boolean = False) As Integer
            If SourceProduct Is Nothing Then Return -1
            Dim target = AddNew()
            target.ProductCode = ProductCodeNew
            target.ShortName = SourceProduct.ShortName
            target.SubsystemString = SourceProduct.SubsystemString
            target.ProductClassCodeString = If(String.IsNullOrEmpty(ProductClassCodeNew), SourceProduct.ProductClassCodeString, ProductClassCodeNew)
            If CopyRate Then
                For Each rate As TIMSS.API.ProductInfo.IProductRateCode In SourceProduct.RateCodes
                    Dim newRate = target.RateCodes.AddNew()
                    newRate.RateStructureString = rate.RateStructureString
                    newRate.RateCodeString = rate.RateCodeString
                    newRate.Description = rate.Description
                    For Each price As TIMSS.API.ProductInfo.IProductPricing In rate.PricingList
                        Dim newPrice = newRate.PricingList.AddNew()
                        newPrice.CurrencyCodeString = price.CurrencyCodeString
                        newPrice.PriceBeginDate = price.PriceBeginDate
                        newPrice.PriceEndDate = price.PriceEndDate
                        newPrice.Price = price.Price
                    Next
                Next
            End If
            Return CInt(target.ProductId)
        End Function

    End Class

End Namespace
