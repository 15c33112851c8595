Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo
Imports UserTypes = TIMSS.API.User.UserDefinedInfo

Public Class ProjectTypeTests

    ''' <summary>
    ''' Project types come from a cache keyed by the interface type. Tests index into the seeded
    ''' types, whose first type has AUDIT as its first service.
    ''' </summary>
    Private Shared Function LoadTypes() As UserDefinedTacProjectTypes
        Return Cached(Of UserDefinedTacProjectTypes)(GetType(UserTypes.IUserDefinedTacProjectTypes))
    End Function

    <Fact>
    Public Sub AProjectTypeSavesWithItsServicesActivitiesAndProductsAndKeepsItsCode()
        Start()
        Dim types = LoadTypes()
        Dim type = CType(types.AddNew(), UserDefinedTacProjectType)
        type.ProjectTypeCode = "NEWTYPE"
        type.ProjectTypeDescription = "  New type "
        Dim service = type.UserDefinedTacProjectTypeServices.AddNew()
        service.ServiceCode = "AUDIT"
        service.UserDefinedTacProjectTypeActivities.AddNew().ActivityCode = "FIELD"
        type.UserDefinedTacProjectTypeProducts.AddNew().ProductId = 50

        ' The new type gets id 3 and its description is trimmed. Its service's activity and its
        ' product are saved under that id.
        Assert.True(Save(types))
        Assert.Equal("3|NEWTYPE|New type", Rows("SELECT PROJECT_TYPE_ID, PROJECT_TYPE_CODE, PROJECT_TYPE_DESCRIPTION FROM USR_TAC_PROJECT_TYPE WHERE PROJECT_TYPE_ID = 3"))
        Assert.Equal("3|AUDIT|FIELD", Rows("SELECT PROJECT_TYPE_ID, SERVICE_CODE, ACTIVITY_CODE FROM USR_TAC_PROJECT_TYPE_ACTIVITY WHERE PROJECT_TYPE_ID = 3"))
        Assert.Equal("3|50", Rows("SELECT PROJECT_TYPE_ID, PRODUCT_ID FROM USR_TAC_PROJECT_TYPE_PRODUCT"))
        ' A saved type's code is locked, so the rename is ignored.
        type.ProjectTypeCode = "RENAMED"
        Assert.Equal("NEWTYPE", type.ProjectTypeCode)
    End Sub

    <Fact>
    Public Sub ATypeServiceKeepsOnlyAnActiveServiceCode()
        Start()
        Dim service = CType(CType(LoadTypes()(0), UserDefinedTacProjectType).UserDefinedTacProjectTypeServices.AddNew(), UserDefinedTacProjectTypeService)
        ' The padded code is trimmed before the check, and an inactive code is refused as empty.
        service.ServiceCode = " OLD "
        Assert.Equal("", service.ServiceCode)
        service.ServiceCode = " TRAIN "
        Assert.Equal("TRAIN Training", $"{service.ServiceCode} {service.ServiceCodeDesc}")
        ' Nothing clears the code to an empty string rather than leaving it null.
        service.ServiceCode = Nothing
        Assert.Equal("", service.ServiceCode)
    End Sub

    <Fact>
    Public Sub ATypeActivityKeepsOnlyAnActivityOfItsService()
        Start()
        Dim service = CType(LoadTypes()(0), UserDefinedTacProjectType).UserDefinedTacProjectTypeServices(0)
        ' A new activity takes its service code from the parent service.
        Dim activity = CType(service.UserDefinedTacProjectTypeActivities.AddNew(), UserDefinedTacProjectTypeActivity)
        Assert.Equal("AUDIT", activity.ServiceCode)
        ' CLASS belongs to TRAIN, not AUDIT, so it is refused until the activity's own service
        ' code is changed to TRAIN.
        activity.ActivityCode = "CLASS"
        Assert.Equal("", activity.ActivityCode)
        activity.ActivityCode = " REPORT "
        Assert.Equal("REPORT Report", $"{activity.ActivityCode} {activity.ActivityCodeDesc}")
        activity.ServiceCode = " TRAIN "
        activity.ActivityCode = "CLASS"
        Assert.Equal("CLASS Class", $"{activity.ActivityCode} {activity.ActivityCodeDesc}")
    End Sub

    <Fact>
    Public Sub ANewTypeRoleIsAttachedAndDescribedByItsCode()
        Start()
        ' A role added to the second type starts as a new row, with no description until a code is
        ' set.
        Dim role = CType(CType(LoadTypes()(1), UserDefinedTacProjectType).UserDefinedTacProjectTypeRoles.AddNew(), UserDefinedTacProjectTypeRole)
        Assert.Equal(DataRowState.Added, role.SourceRow.RowState)
        Assert.Equal("", role.RoleCodeDesc)
        role.RoleCodeString = "MANAGER"
        Assert.Equal("Manager", role.RoleCodeDesc)
    End Sub

    <Fact>
    Public Sub TypeProductsNameTheirProductAndSubgroupAndRefuseASubgroupTwice()
        Start()
        Dim products = CType(LoadTypes()(0), UserDefinedTacProjectType).UserDefinedTacProjectTypeProducts
        Dim product = CType(products.AddNew(), UserDefinedTacProjectTypeProduct)
        ' A product with no product id or subgroup yields empty names rather than failing.
        Assert.Equal("|", $"{product.ProjectProductName}|{product.SubgroupLabelName}")
        product.ProductId = 50
        product.SubgroupMasterCustomerId = "C300"
        Assert.Equal("TAC services|Acme East", $"{product.ProjectProductName}|{product.SubgroupLabelName}")

        Dim other = CType(products.AddNew(), UserDefinedTacProjectTypeProduct)
        ' C300 with sub id 0 is already used by the first product, so validation fails and adds
        ' the issue keyed for this product.
        Assert.False(other.ValidateSubgroup("C300", 0))
        Assert.True(other.ValidationIssues.Contains(ProjectTypeProductSubgroupValidationIssues.GetKey(other)))
        ' A different sub id of the same customer passes and removes the issue, so the check
        ' compares both parts.
        Assert.True(other.ValidateSubgroup("C300", 1))
        Assert.False(other.ValidationIssues.Contains(ProjectTypeProductSubgroupValidationIssues.GetKey(other)))
    End Sub

    <Fact>
    Public Sub ServiceCodesAreTrimmedAndKeepTheirCodeOnceSaved()
        Start()
        Dim codes = Cached(Of UserDefinedTacServiceCodes)(GetType(UserTypes.IUserDefinedTacServiceCodes))
        Dim code = codes.AddNew()
        code.OrganizationId = "ORG1"
        ' After trimming, GetObjectUniqueId matches organization and code regardless of case. An
        ' unknown code gives 0.
        code.ServiceCode = " NEWSVC "
        code.Description = " New service "
        Assert.Equal(code.ObjectUniqueId, codes.GetObjectUniqueId("org1", "newsvc"))
        Assert.Equal(0, codes.GetObjectUniqueId("ORG1", "NOPE"))

        Assert.True(Save(codes))
        Assert.Equal("NEWSVC|New service", Rows("SELECT SERVICE_CODE, DESCRIPTION FROM USR_TAC_SERVICE_CODE WHERE ORG_ID = 'ORG1' AND DESCRIPTION LIKE 'New%'"))
        ' Once saved, the service code is locked.
        code.ServiceCode = "RENAMED"
        Assert.Equal("NEWSVC", code.ServiceCode)
    End Sub

    <Fact>
    Public Sub ActivityCodesAreTrimmedAndKeepTheirCodeOnceSaved()
        Start()
        ' The cache is filtered to the AUDIT service's activity codes.
        Dim codes = Cached(Of UserDefinedTacActivityCodes)(GetType(UserTypes.IUserDefinedTacActivityCodes), "ServiceCode", "AUDIT")
        Dim code = codes.AddNew()
        code.ServiceCode = " AUDIT "
        code.ActivityCode = " PLAN "
        code.Description = " Planning "
        Assert.Equal(DataRowState.Added, code.SourceRow.RowState)

        Assert.True(Save(codes))
        Assert.Equal("AUDIT|PLAN|Planning", Rows("SELECT SERVICE_CODE, ACTIVITY_CODE, DESCRIPTION FROM USR_TAC_ACTIVITY_CODE WHERE ACTIVITY_CODE = 'PLAN'"))
        ' After save, the activity code can no longer change.
        code.ActivityCode = "OTHER"
        Assert.Equal("PLAN", code.ActivityCode)
    End Sub

    <Fact>
    Public Sub ProductRateRolesKeepOnlyAnActiveActivityCode()
        Start()
        Dim products = Cached(Of TIMSS.API.User.ProductInfo.Products)(GetType(TIMSS.API.ProductInfo.IProducts), "ProductId", "50")
        Dim rate = CType(products(0).RateCodes(0), TIMSS.API.User.ProductInfo.ProductRateCode)
        Dim role = CType(rate.UserDefinedTacProductRateRoles.AddNew(), UserDefinedTacProductRateRole)
        ' The role offers every active activity code, compared here in sorted order.
        Assert.Equal("CLASS,FIELD,REPORT", String.Join(",", role.ActivityCodeList.Select(Function(e) e.Code).OrderBy(Function(c) c)))
        ' An unknown code is cleared. The padded REPORT below is trimmed and kept.
        role.ActivityCode = "GONE"
        Assert.Equal("", role.ActivityCode)
        role.ActivityCode = " REPORT "
        role.RoleCodeString = "CONSULTANT"

        Assert.Equal("REPORT|Report|Consultant", $"{role.ActivityCode}|{role.ActivityCodeDesc}|{role.RoleCodeDesc}")
        Assert.True(Save(products))
        ' The saved role takes product 50, LIST and SNR from the rate code it was added under.
        Assert.Equal("50|LIST|SNR|CONSULTANT|REPORT", Rows("SELECT PRODUCT_ID, RATE_STRUCTURE, RATE_CODE, ROLE_CODE, ACTIVITY_CODE FROM USR_TAC_PRODUCT_RATE_ROLE"))
    End Sub

End Class
