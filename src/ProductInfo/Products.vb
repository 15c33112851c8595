Imports TIMSS.API.ProductInfo
Imports TIMSS.API.User.ProductInfo



Namespace ProductInfo
	''' <summary>
	''' This business object represents the Products collection and has the following 
	''' characteristics:
	''' <list type="bullet">
	''' <item><description>Objects in this collection are accessed/instantiated via
	''' the TIMSS.API.ProductInfo.GetProductsByCriteria static method.</description></item>
	''' </list>
	''' </summary>
	<Serializable()> Public Class Products
		Inherits TIMSS.API.User.ProductInfo.Products
		Implements TIMSS.API.UserMSECPERSONIFY.ProductInfo.IProducts

		''' <summary>
		''' Read by CopyProduct to decide whether education settings and CE credits go to the new
		''' product. Set it before calling CopyProduct. It starts as False, so education info is
		''' skipped unless it is turned on.
		''' </summary>
		Public Property CopyEducationInfo As Boolean Implements IProducts.CopyEducationInfo

#Region "Constructors"
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Public Sub New()
		End Sub

		Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As TIMSS.API.Core.IBusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
#End Region

#Region " Business Methods "

		''' <summary>
		''' This method copy current product
		''' </summary>
		''' <param name="SourceProduct">Product to be copied</param>
		''' <param name="ParentProductNew">New bundle code</param>
		''' <param name="ProductCodeNew">New product code</param>
		''' <param name="FullProductNameNew">New product name</param>
		''' <param name="ProdDescNew">New product description</param>
		''' <param name="StartDateNew">New start date</param>
		''' <param name="EndDateNew">New end date</param>
		''' <param name="ProductClassCodeNew">New product class code</param>
		''' <param name="AvailableDateNew">New available date</param>
		''' <param name="CopyRate">True/False if Rate should be copied</param>
		''' <param name="CopySubscriptionBenefit">True/False if Subscription Benefit should be copied</param>
		''' <param name="CopyCancellation">True/False if Cancellation should be copied</param>
		''' <param name="CopyShipping">True/False if Shipping should be copied</param>
		''' <param name="CopyComponents">True/False if Components should be	 copied</param>
		''' <param name="CopyWebTextInfo">True/False if Web Text Info should be copied</param>
		''' <param name="CopySubIssues">True/False if SubIssues should be copied</param>
		''' <param name="DefaultSysAccts">True/False if Default System Accounts should be copied</param>
		''' <param name="ImpMaskOnSysAccts">True/False if Mask on System Accounts should be copied</param>
		''' <param name="CopyRevenueAccounts">True/False if Revenue Accounts should be copied</param>
		''' <param name="ImpMasksOnRevenueAccts">True/False if Mask on Revenue Accounts should be copied</param>
		''' <param name="CopySubproducts">True/False if Subproducts should be copied</param>
		''' <param name="CopyRequirements">True/False if Requirements should be copied</param>
		''' <param name="GLAccountMask">GL Account Mask</param>
		''' <param name="MBRLevel2New">New MBR level 2 code</param>
		''' <param name="MBRLevel3New">New MBR level 3 code</param>
		''' <param name="CopyLocation">Copy Item Location</param>
		''' <param name="CopyXBTBoothInv">FY09 Copy Exhibitor/Booth Inventory</param>
		''' <param name="AssociatedProductTypeCode">Select Associated Product Type</param>
		''' <param name="AdTypeCode">Select Ad Type</param>
		''' <param name="AdSizeCode">Select Ad Size</param>
		''' <param name="AdColorWebMedia">Select Ad Color/Web Media</param>
		''' <param name="AdPremiumPostionCode">Select Ad Premium Position</param>
		''' <param name="InvoiceRuleCode">Select Invoice Rule</param>
		''' <param name="MembersOnly">Primary (Members Only) Copy</param>
		''' <param name="EligibleForSalesCom">Eligible For Sales Commission Copy</param>
		''' <param name="EligibleForAgencyCom">Agency Commission Eligible</param>
		''' <param name="RequiresContract">Primary (Requires Contract) Copy</param>
		''' <param name="IncludePCTFeeSurchargeCalculation">Eligible for PCT Fee/Surcharge Copy</param>
		''' <param name="UseAdvRateCardPrice">Use to Advertise Rate Card Prices Copy</param>
		''' <param name="PctFeeProduct">Copy Fees/PCT % Fields</param>
		''' <param name="CopyLinkedCustomer">Copy Linked Customer ID</param>
		''' <param name="CreateProductRelationshipType">What Type of Relationship Would You Like to Create</param>
		''' <param name="CopyEbusinessControls">Copy E-Business Controls</param>
		''' <param name="CopyCategoriesAndKeywords">Copy Categories and Keywords</param>
		''' <param name="CopyRelationships">Copy Relationships</param>
		''' <param name="CopyPaymentSchedules">Copy Payment Schedules Copy</param>
		''' <param name="RecognitionMethodCodeNew">New recognition method code</param>
		''' <param name="RecognitionDateNew">New recognition date</param>
		Public Overrides Function CopyProduct(ByVal SourceProduct As IProduct, ByVal ParentProductNew As String, ByVal ProductCodeNew As String,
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
			' Holds the base copy's result, which is used as the new product's ProductId. It
			' becomes -1 if an extension copy below fails.
			Dim result As Integer = 0

			Dim oNewProduct As IProduct = Nothing
			result = MyBase.CopyProduct(SourceProduct, ParentProductNew, ProductCodeNew, FullProductNameNew, ProdDescNew,
																	StartDateNew, EndDateNew, ProductClassCodeNew, AvailableDateNew, CopyRate, CopySubscriptionBenefit,
																	CopyCancellation, CopyShipping, CopyComponents, CopyWebTextInfo, CopySubIssues, DefaultSysAccts,
																	ImpMaskOnSysAccts, CopyRevenueAccounts, ImpMasksOnRevenueAccts, CopySubproducts, CopyRequirements,
																	GLAccountMask, MBRLevel2New, MBRLevel3New, CopyLocation, CopyXBTBoothInv, AssociatedProductTypeCode,
																	AdTypeCode, AdSizeCode, AdColorWebMedia, AdPremiumPostionCode, InvoiceRuleCode, MembersOnly,
																	EligibleForSalesCom, EligibleForAgencyCom, RequiresContract, IncludePCTFeeSurchargeCalculation,
																	UseAdvRateCardPrice, PctFeeProduct, CopyLinkedCustomer, CreateProductRelationshipType, CopyEbusinessControls,
																	CopyCategoriesAndKeywords, CopyRelationships, CopyPaymentSchedules, RecognitionMethodCodeNew,
																	RecognitionDateNew, CopyQuestionnaire, CopyImages, CopyRotatingImages, IsRepeatingMeeting)

			' get new product
			oNewProduct = (From oProduct As IProduct In Me Where oProduct.ProductId = result Select oProduct).FirstOrDefault()
			' If no product in this collection has the returned id, or the source is Nothing, the
			' base result is returned unchanged and neither extension copy runs.
			If oNewProduct IsNot Nothing AndAlso SourceProduct IsNot Nothing Then
				' if parameter copy education info is not checked, do not copy Education info
				If CopyEducationInfo Then
					' A failure here only changes the returned value. Nothing in this method
					' removes the new product from the collection.
					If Not CopyEducationInfoToTargetProduct(SourceProduct, oNewProduct) Then
						result = -1
					End If
				End If

				' Skips the rate-role copy when the education copy has already failed, or when the
				' base result is not positive.
				If result > 0 Then
					' Runs whether or not CopyEducationInfo is set. It comes after the education
					' copy, so an education failure suppresses it.
					If Not CopyTACRateCodeExtension(SourceProduct, oNewProduct) Then
						result = -1
					End If
				End If
			End If

			' Returns the new product id when every step succeeds, or -1 when an extension copy
			' fails.
			Return result
		End Function

		''' <summary>
		''' Copies the source's education header and CE credits onto the target. If the source has
		''' no education, or AddEducation returns False, nothing is copied and True is still
		''' returned. Any exception returns False. Values assigned before the exception stay on the
		''' target.
		''' </summary>
		Public Overridable Function CopyEducationInfoToTargetProduct(oSourceProduct As Product, oTargetProduct As Product) As Boolean Implements IProducts.CopyEducationInfoToTargetProduct
			Dim bSuccess As Boolean = True

			Try
				If oSourceProduct.Education IsNot Nothing Then
					If oTargetProduct.AddEducation Then
						With oTargetProduct.Education
							.ProgramId = oSourceProduct.Education.ProgramId
							.ActivityTypeCode = oSourceProduct.Education.ActivityTypeCode
							.ContentTypeCode = oSourceProduct.Education.ContentTypeCode
							.PassingGradeCode = oSourceProduct.Education.PassingGradeCode
							.ExamTypeCode = oSourceProduct.Education.ExamTypeCode
							.ExamCode = oSourceProduct.Education.ExamCode
							.CourseCode = oSourceProduct.Education.CourseCode

							' Master and sub customer are copied as a pair, and only when the
							' source master is non-empty. Otherwise the target keeps its own
							' values, so a master is never paired with a sub it does not belong
							' to.
							If Not String.IsNullOrEmpty(oSourceProduct.Education.SponsorMasterCustomer) Then
								.SponsorMasterCustomer = oSourceProduct.Education.SponsorMasterCustomer
								.SponsorSubCustomer = oSourceProduct.Education.SponsorSubCustomer
							End If

							If Not String.IsNullOrEmpty(oSourceProduct.Education.JointSponsorMasterCustomer) Then
								.JointSponsorMasterCustomer = oSourceProduct.Education.JointSponsorMasterCustomer
								.JointSponsorSubCustomer = oSourceProduct.Education.JointSponsorSubCustomer
							End If

							.TranscriptLinkMethodCode = oSourceProduct.Education.TranscriptLinkMethodCode
							.ValidUntilDate = oSourceProduct.Education.ValidUntilDate
							.GenerateExamIdFlag = oSourceProduct.Education.GenerateExamIdFlag
							.GeneratePasswordFlag = oSourceProduct.Education.GeneratePasswordFlag

							If Not String.IsNullOrEmpty(oSourceProduct.Education.ProctorMasterCustomer) Then
								.ProctorMasterCustomer = oSourceProduct.Education.ProctorMasterCustomer
								.ProctorSubCustomer = oSourceProduct.Education.ProctorSubCustomer
							End If
						End With

						' Credits are copied only when the target has none. A repeat call then
						' cannot duplicate them. For example, if the target already has 1 credit
						' and the source has 3, none are added.
						If oTargetProduct.Education.EducationCEs IsNot Nothing AndAlso
							 oSourceProduct.Education.EducationCEs IsNot Nothing AndAlso
							 oSourceProduct.Education.EducationCEs.Count > 0 AndAlso
							 oTargetProduct.Education.EducationCEs.Count = 0 Then
							For Each oEducationCE As TIMSS.API.ProductInfo.IProductEducationCE In oSourceProduct.Education.EducationCEs
								' If AddNew returns Nothing, that credit is skipped silently and
								' the method still succeeds.
								Dim oNewEducationCE = oTargetProduct.Education.EducationCEs.AddNew()
								If oNewEducationCE IsNot Nothing Then
									With oNewEducationCE
										.CECreditTypeCode = oEducationCE.CECreditTypeCode
										.CECredits = oEducationCE.CECredits
									End With
								End If
							Next
						End If

					End If
				End If
			Catch ex As Exception
				bSuccess = False
			End Try

			Return bSuccess
		End Function

		''' <summary>
		''' Copies role assignments from each source rate code to the target rate code with the same
		''' rate structure and rate code strings. The target must already have rate codes. With
		''' none, nothing is copied and True is returned.
		''' </summary>
		Public Overridable Function CopyTACRateCodeExtension(oSourceProduct As Product, oTargetProduct As Product) As Boolean Implements IProducts.CopyTACRateCodeExtension
			Dim bSuccess = True
			Dim oTargetProductRateCode As User.ProductInfo.ProductRateCode = Nothing
			Dim oNewTacUserDefinedProductRateRole As UserDefinedInfo.UserDefinedTacProductRateRole = Nothing

			Try
				If oSourceProduct IsNot Nothing AndAlso
							oSourceProduct.RateCodes IsNot Nothing AndAlso
							oSourceProduct.RateCodes.Count > 0 AndAlso
							oTargetProduct.RateCodes IsNot Nothing AndAlso
							oTargetProduct.RateCodes.Count > 0 Then
					For Each oSourceProductRateCode As User.ProductInfo.ProductRateCode In oSourceProduct.RateCodes
						' Only the first matching target rate code receives the roles. A source
						' rate code with no match contributes nothing.
						oTargetProductRateCode = (From tgtRateCode As User.ProductInfo.ProductRateCode In oTargetProduct.RateCodes
																			Where TIMSS.Common.Utilities.StringsEqual(tgtRateCode.RateStructureString, oSourceProductRateCode.RateStructureString) AndAlso
																				 TIMSS.Common.Utilities.StringsEqual(tgtRateCode.RateCodeString, oSourceProductRateCode.RateCodeString)
																			Select tgtRateCode).FirstOrDefault()

						If oTargetProductRateCode IsNot Nothing Then
							' Roles are appended without checking what the target already has.
							' Calling this twice on the same target doubles its roles.
							If oSourceProductRateCode.UserDefinedTacProductRateRoles IsNot Nothing AndAlso
									 oSourceProductRateCode.UserDefinedTacProductRateRoles.Count > 0 AndAlso
									 oTargetProductRateCode.UserDefinedTacProductRateRoles IsNot Nothing Then
								For Each oTacUserDefinedProductRateRole As UserDefinedInfo.UserDefinedTacProductRateRole In oSourceProductRateCode.UserDefinedTacProductRateRoles
									oNewTacUserDefinedProductRateRole = oTargetProductRateCode.UserDefinedTacProductRateRoles.AddNew()
									If oNewTacUserDefinedProductRateRole IsNot Nothing Then
										With oNewTacUserDefinedProductRateRole
											' The keys come from the target rate code, so each new
											' role names the rate code it is attached to.
											.RateStructure = oTargetProductRateCode.RateStructureString
											.RateCode = oTargetProductRateCode.RateCodeString
											.RoleCodeId = oTacUserDefinedProductRateRole.RoleCodeId
											.RoleCode = oTacUserDefinedProductRateRole.RoleCode
											.ActivityCode = oTacUserDefinedProductRateRole.ActivityCode
										End With
									End If
								Next
							End If
						End If
					Next
				End If
			Catch ex As Exception
				' Roles added before the exception stay on the target, and False is returned.
				bSuccess = False
			End Try

			Return bSuccess
		End Function

#End Region
	End Class
End Namespace
