' Extends the project collection so a project can be cloned along with whichever details the
' caller picks: service codes and activities, linked projects, billing fields, and rate codes with
' prices. InitializeSchema makes ProjectCode and ProjectType read-only after insert. It also
' registers hidden many-to-one lookups from a project to its main, bill-to and attention
' customers, the attention address and the product. A copy runs through the public CopyProject,
' which calls the private overload to add and fill the new project, stores it in _newProject, then
' runs each chosen detail copier against it. GetCopiedProject and RemoveProject later work on that
' stored project.
Imports TIMSS.API.Core
Imports TIMSS.API.CustomerInfo
Imports TIMSS.API.ProductInfo
Imports TIMSS.API.User.UserDefinedInfo
Imports TIMSS.Common
Imports TIMSS.Enumerations
Imports TIMSS.Global

Namespace UserDefinedInfo

    <Serializable()>
    Public Class UserDefinedTacProjects
        Inherits User.UserDefinedInfo.UserDefinedTacProjects
        Implements IUserDefinedTacProjects

        ''' <summary>
        ''' Holds the result of the last public CopyProject call. It is Nothing until the first
        ''' copy, and again after a copy whose new project came back Nothing. GetCopiedProject and
        ''' RemoveProject share it, and every later copy overwrites it.
        ''' </summary>
        Private _newProject As User.UserDefinedInfo.IUserDefinedTacProject = Nothing

#Region " Object Construction "

        ''' <summary>
        ''' Deserialization constructor, used by the runtime when the Serializable collection is
        ''' rebuilt from a SerializationInfo; it only forwards to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
                       ByVal context As System.Runtime.Serialization.StreamingContext)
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

        ''' <summary>
        ''' The base schema runs first so that ProjectCode and ProjectType already exist before
        ''' their flags change, and the lookup properties below are appended after the base entries.
        ''' </summary>
        Protected Overrides Sub InitializeSchema()
            MyBase.InitializeSchema()

            ' Added for the read only properties

            If (Schema("ProjectCode") IsNot Nothing) Then
                ' The flags change only when the entry is a StringValuePropertyInfo. With these
                ' settings ProjectCode can be set while the row is being inserted, as the private
                ' CopyProject does on a fresh row, but not on update.
                If TypeOf (Schema.Item("ProjectCode")) Is StringValuePropertyInfo Then
                    Schema.Item("ProjectCode").IsReadOnly.OnInsert = False
                    Schema.Item("ProjectCode").IsReadOnly.OnUpdate = True
                End If
            End If

            ' ProjectType follows the same rule, so a saved project keeps its type; a copy gets
            ' its type when it is created.
            If (Schema("ProjectType") IsNot Nothing) Then
                If TypeOf (Schema.Item("ProjectType")) Is StringValuePropertyInfo Then
                    Schema.Item("ProjectType").IsReadOnly.OnInsert = False
                    Schema.Item("ProjectType").IsReadOnly.OnUpdate = True
                End If
            End If

            ' Each lookup below is a hidden list of at most one related object (MinOccurs 0,
            ' MaxOccurs 1), found by matching project fields to the target's keys. It is ManyToOne
            ' because many projects can point at one customer or product. This one pairs
            ' MainMasterCustomerId with MasterCustomerId and MainSubCustomerId with SubCustomerId.
            Dim prjEntityPropertyInfo As New ListPropertyInfo
            With prjEntityPropertyInfo
                .Name = "ProjectEntityInfo"
                .Type = GetType(ICustomer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Project Entity Info"
                .Description = "This list property displays Entity info for project."
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(ICustomers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("MainMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.Add(New RelationshipPair("MainSubCustomerId", "SubCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.Hidden
            End With
            Schema.Add(prjEntityPropertyInfo)

            ' The product lookup joins on the single key ProductId to ProductId, so a project
            ' resolves to at most one IProduct.
            Dim prjProductInfo As New ListPropertyInfo
            With prjProductInfo
                .Name = "ProjectProductInfo"
                .Type = GetType(IProduct)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Project Proudct Info"
                .Description = "This list property displays product info for project product."
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(IProducts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.UserOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.Hidden
            End With
            Schema.Add(prjProductInfo)

            ' The bill-to customer lookup keys on BillMasterCustomerId and BillSubCustomerId,
            ' which CopyBillingDetail copies from the source project.
            Dim prjBillToInfo As New ListPropertyInfo
            With prjBillToInfo
                .Name = "ProjectBillToInfo"
                .Type = GetType(ICustomer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Project Bill To Info"
                .Description = "This list property displays Bill to Customer info for project."
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(ICustomers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("BillMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.Add(New RelationshipPair("BillSubCustomerId", "SubCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.Hidden
            End With
            Schema.Add(prjBillToInfo)


            ' The attention customer lookup keys on AttentionMasterCustomerId and
            ' AttentionSubCustomerId, which CopyBillingDetail also fills.
            Dim prjAttentionToInfo As New ListPropertyInfo
            With prjAttentionToInfo
                .Name = "ProjectAttentionCustomerInfo"
                .Type = GetType(ICustomer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Project Bill To Info"
                .Description = "This list property displays Attention Customer info for project."
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(ICustomers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("AttentionMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.Add(New RelationshipPair("AttentionSubCustomerId", "SubCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.Hidden
            End With
            Schema.Add(prjAttentionToInfo)

            ' The address lookup needs three keys. The attention customer's two ids pick the
            ' customer, and BillAddressId picks the ICustomerAddressDetail by CustomerAddressId,
            ' so an address row matches only when all three agree.
            Dim prjAttentionAddressInfo As New ListPropertyInfo
            With prjAttentionAddressInfo
                .Name = "ProjectAttentionAddressInfo"
                .Type = GetType(ICustomerAddressDetail)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Project Bill To Info"
                .Description = "This list property displays Attention Customer info for project."
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(ICustomerAddressDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("AttentionMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.Add(New RelationshipPair("AttentionSubCustomerId", "SubCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.Add(New RelationshipPair("BillAddressId", "CustomerAddressId", True, ValuePropogationFlags.UserOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.Hidden
            End With
            Schema.Add(prjAttentionAddressInfo)


            ' MainCustomerInfo joins on the same main customer keys as ProjectEntityInfo but under
            ' its own name. The private CopyProject reads MainCustomerInfo from the source project
            ' to derive RMAHours.
            Dim prjMainCustomerInfo As New ListPropertyInfo
            With prjMainCustomerInfo
                .Name = "MainCustomerInfo"
                .Type = GetType(ICustomer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Project Main Customer Info"
                .Description = "This list property displays Main Customer info for project."
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(ICustomers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("MainMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.Add(New RelationshipPair("MainSubcustomerId", "SubCustomerId", True, ValuePropogationFlags.UserOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.Hidden
            End With
            Schema.Add(prjMainCustomerInfo)

        End Sub

        ''' <summary>
        ''' Adds a project through the base. If the new DataRow is still Detached, the row is added
        ''' to the dataset table of the same name, which puts it in the dataset with state Added. A
        ''' row that is already attached is left alone, because adding it to its table again would
        ''' throw.
        ''' </summary>
        Public Overrides Function AddNew() As User.UserDefinedInfo.IUserDefinedTacProject
            Dim project As User.UserDefinedInfo.IUserDefinedTacProject = MyBase.AddNew()
            If project.SourceRow.RowState = DataRowState.Detached Then
                Me.Dataset.Tables(project.SourceRow.Table.TableName).Rows.Add(project.SourceRow)
            End If
            Return project
        End Function

        ''' <summary>
        ''' Returns the project from the most recent copy, or Nothing; read it after CopyProject has
        ''' returned True.
        ''' </summary>
        Public Function GetCopiedProject() As User.UserDefinedInfo.IUserDefinedTacProject Implements IUserDefinedTacProjects.GetCopiedProject
            Return _newProject
        End Function

        ''' <summary>
        ''' Takes the last copy back out of this collection. Thanks to the Contains check, a call
        ''' before any copy or a repeated call does nothing. _newProject still holds its reference
        ''' afterwards.
        ''' </summary>
        Public Sub RemoveProject() Implements IUserDefinedTacProjects.RemoveProject
            If Not _newProject Is Nothing AndAlso Me.Contains(_newProject) Then
                Me.Remove(_newProject)
            End If
        End Sub

        ''' <summary>
        ''' Returns False only when the private overload gives no project; otherwise it returns
        ''' True, whatever the detail copiers do. The four flags are independent, and the copiers
        ''' run in a fixed order after the new project exists, so they can stamp its ProjectId onto
        ''' child rows. The casts require both projects to be of the concrete project classes; any
        ''' other implementation makes CType throw InvalidCastException.
        ''' </summary>
        Public Overridable Function CopyProject(ByVal oSourceProject As User.UserDefinedInfo.IUserDefinedTacProject, ByVal strNewProjectCode As String, ByVal strNewProjectDescription As String,
                                                ByVal dtNewProjectStartDate As Date, ByVal dtNewProjectEndDate As Date,
                                                ByVal boolCopyServiceCodes As Boolean, ByVal boolCopyLinkedProjects As Boolean,
                                                ByVal boolCopyBillingInfo As Boolean, ByVal boolCopyPricingDetails As Boolean) As Boolean Implements IUserDefinedTacProjects.CopyProject


            Dim boolCopyProject As Boolean = True
            ' The five-argument call resolves to the private overload, which creates and fills the
            ' new project. The result is stored before it is checked, so GetCopiedProject sees it
            ' even when it is Nothing.
            Me._newProject = Me.CopyProject(oSourceProject, strNewProjectCode, strNewProjectDescription, dtNewProjectStartDate, dtNewProjectEndDate)

            If Not Me._newProject Is Nothing Then
                If boolCopyServiceCodes Then
                    CopyServiceCodeDetail(CType(oSourceProject, User.UserDefinedInfo.UserDefinedTacProject), CType(Me._newProject, User.UserDefinedInfo.UserDefinedTacProject))
                End If
                If boolCopyLinkedProjects Then
                    CopyLinkedProjectDetail(CType(oSourceProject, User.UserDefinedInfo.UserDefinedTacProject), CType(Me._newProject, User.UserDefinedInfo.UserDefinedTacProject))
                End If
                If boolCopyBillingInfo Then
                    CopyBillingDetail(CType(oSourceProject, User.UserDefinedInfo.UserDefinedTacProject), CType(Me._newProject, User.UserDefinedInfo.UserDefinedTacProject))
                End If
                If boolCopyPricingDetails Then
                    ' Pricing uses the unqualified UserDefinedTacProject type, the same type the
                    ' private overload casts the source to, instead of the type the other three
                    ' copiers use.
                    CopyPricingDetail(CType(oSourceProject, UserDefinedTacProject), CType(Me._newProject, UserDefinedTacProject))
                End If
            Else
                boolCopyProject = False
            End If

            Return boolCopyProject
        End Function

        ''' <summary>
        ''' Creates the target with AddNew, so its row is already in the dataset, then fills it. The
        ''' code, description and dates come from the caller; the remaining header fields come from
        ''' the source. Status always starts as PENDING_APPROVAL and DefaultProjectFlag as False,
        ''' whatever the source holds. ProjectType and ProductId are set here, before any detail
        ''' copier runs, so whatever they bring with them is already present when the copiers
        ''' replace it.
        ''' </summary>
        Private Function CopyProject(ByVal oSourceProject As User.UserDefinedInfo.IUserDefinedTacProject, ByVal strNewProjectCode As String, ByVal strNewProjectDescription As String,
                                                ByVal dtNewProjectStartDate As Date, ByVal dtNewProjectEndDate As Date) As User.UserDefinedInfo.IUserDefinedTacProject

            Dim oTargetProject As User.UserDefinedInfo.IUserDefinedTacProject = Nothing
            Dim oSourceTacProject As UserDefinedTacProject = Nothing

            oTargetProject = Me.AddNew

            If Not oTargetProject Is Nothing Then
                With oTargetProject
                    ' ProjectCode and ProjectType are assigned while the row is still new, the
                    ' only time the schema leaves them writable.
                    .ProjectCode = strNewProjectCode
                    .ProjectType = oSourceProject.ProjectType
                    .ProjectDescription = strNewProjectDescription
                    .ProjectStatusString = "PENDING_APPROVAL"
                    .MainMasterCustomerId = oSourceProject.MainMasterCustomerId
                    .MainSubcustomerId = oSourceProject.MainSubcustomerId
                    .ProjectOwner = oSourceProject.ProjectOwner
                    .ProductId = oSourceProject.ProductId
                    .StateCode = oSourceProject.StateCode
                    .ProjectStartDate = dtNewProjectStartDate
                    .ProjectEndDate = dtNewProjectEndDate
                    .DefaultProjectFlag = False
                    .SubsdiaryAllowedFlag = oSourceProject.SubsdiaryAllowedFlag
                    .RequireTimeslipDescriptionFlag = oSourceProject.RequireTimeslipDescriptionFlag
                    .ProjectDetailReportOverrideFlag = oSourceProject.ProjectDetailReportOverrideFlag

                    ' RMAHours is taken from the source's main customer, not from a field of the
                    ' source project.
                    oSourceTacProject = CType(oSourceProject, UserDefinedTacProject)
                    If Not oSourceTacProject.MainCustomerInfo Is Nothing Then
                        If Not oSourceTacProject.MainCustomerInfo.Demographics Is Nothing Then
                            If oSourceTacProject.MainCustomerInfo.Demographics.Count > 0 Then
                                Dim oCustomerDemographic As ICustomerDemographic = Nothing

                                ' Picks the first demographic whose code and subcode both compare
                                ' equal to RMA and that is in effect on the server date. That
                                ' means UserD1 is on or before the date, and UserD2 is either
                                ' Date.MinValue (treated as open-ended) or on or after the date.
                                ' For example, a row that started last week with UserD2 unset
                                ' qualifies; one whose UserD2 was yesterday does not.
                                oCustomerDemographic = ((From cusDemo As ICustomerDemographic In oSourceTacProject.MainCustomerInfo.Demographics
                                             Where Utilities.StringsEqual(cusDemo.DemographicCodeString, "RMA", True) AndAlso
                                             Utilities.StringsEqual(cusDemo.DemographicSubcodeString, "RMA", True) AndAlso
                                             cusDemo.UserD1 <= ServerDateTime.Date AndAlso (cusDemo.UserD2 = Date.MinValue OrElse _
                                             cusDemo.UserD2 >= ServerDateTime.Date) Select cusDemo)).FirstOrDefault

                                ' The matching row's UserN1 becomes RMAHours, and if demographics
                                ' exist but none is in effect, the copy gets 0. When there is no
                                ' main customer or no demographics, RMAHours keeps whatever AddNew
                                ' gave it.
                                If Not oCustomerDemographic Is Nothing Then
                                    .RMAHours = oCustomerDemographic.UserN1
                                Else
                                    .RMAHours = 0
                                End If
                            End If
                        End If
                    End If
                End With
            End If

            Return oTargetProject
        End Function

        ''' <summary>
        ''' Copies each service, and each service's activities under the new service, stamping the
        ''' target's ProjectId on every row and taking service and activity codes from the source.
        ''' Nothing happens if either project lacks a services collection. If the source collection
        ''' exists but is empty, the target ends with no services.
        ''' </summary>
        Private Sub CopyServiceCodeDetail(ByVal oSourceProject As User.UserDefinedInfo.UserDefinedTacProject, ByVal oTargetProject As User.UserDefinedInfo.UserDefinedTacProject)

            Dim service As User.UserDefinedInfo.UserDefinedTacProjectService
            Dim activity As User.UserDefinedInfo.UserDefinedTacProjectActivity

            If oTargetProject.UserDefinedTacProjectServices IsNot Nothing AndAlso Not oSourceProject.UserDefinedTacProjectServices Is Nothing Then
                ' The project type already gave the copy its services; the source's replace them.
                oTargetProject.UserDefinedTacProjectServices.RemoveAll()
                If oSourceProject.UserDefinedTacProjectServices.Count > 0 Then
                    For Each sourceProjservice As User.UserDefinedInfo.UserDefinedTacProjectService In oSourceProject.UserDefinedTacProjectServices
                        service = CType(oTargetProject.UserDefinedTacProjectServices.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectService)
                        If Not service Is Nothing Then
                            With service
                                .ProjectId = oTargetProject.ProjectId
                                .ServiceCode = sourceProjservice.ServiceCode


                                If (.UserDefinedTacProjectActivities IsNot Nothing AndAlso Not sourceProjservice.UserDefinedTacProjectActivities Is Nothing) Then
                                    If (sourceProjservice.UserDefinedTacProjectActivities.Count > 0) Then
                                        For Each sourceActivity As User.UserDefinedInfo.UserDefinedTacProjectActivity In sourceProjservice.UserDefinedTacProjectActivities
                                            ' Activities are added through the new service's own
                                            ' collection so each one stays under it. Each activity
                                            ' takes its ServiceCode from its own source row.
                                            activity = CType(.UserDefinedTacProjectActivities.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectActivity)
                                            If Not activity Is Nothing Then
                                                With activity
                                                    .ProjectId = oTargetProject.ProjectId
                                                    .ServiceCode = sourceActivity.ServiceCode
                                                    .ActivityCode = sourceActivity.ActivityCode
                                                End With
                                            End If
                                        Next
                                    End If
                                End If


                            End With
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Appends the source's links without clearing the target first, so any links already on
        ''' the target stay. Each copied link keeps the same LinkedProjectId and LinkType; only
        ''' ProjectId changes to the copy's.
        ''' </summary>
        Private Sub CopyLinkedProjectDetail(ByVal oSourceProject As User.UserDefinedInfo.UserDefinedTacProject, ByVal oTargetProject As User.UserDefinedInfo.UserDefinedTacProject)

            Dim linkProject As User.UserDefinedInfo.UserDefinedTacProjectLinkedProject

            If Not oTargetProject.UserDefinedTacProjectLinkedProjects Is Nothing AndAlso Not oSourceProject.UserDefinedTacProjectLinkedProjects Is Nothing Then
                If oSourceProject.UserDefinedTacProjectLinkedProjects.Count > 0 Then
                    For Each sourceLinkedProject As User.UserDefinedInfo.UserDefinedTacProjectLinkedProject In oSourceProject.UserDefinedTacProjectLinkedProjects
                        linkProject = CType(oTargetProject.UserDefinedTacProjectLinkedProjects.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectLinkedProject)
                        If Not linkProject Is Nothing Then
                            With linkProject
                                .ProjectId = oTargetProject.ProjectId
                                .LinkedProjectId = sourceLinkedProject.LinkedProjectId
                                .LinkType = sourceLinkedProject.LinkType
                            End With
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Copies the billing type and cycle, the amounts, the bill-to and attention customers, the
        ''' bill address, the PO number and the subsidiaries flag. These are the keys the bill-to,
        ''' attention and address lookups join on. Nothing happens if either project is Nothing.
        ''' </summary>
        Private Sub CopyBillingDetail(ByVal oSourceProject As User.UserDefinedInfo.UserDefinedTacProject, ByVal oTargetProject As User.UserDefinedInfo.UserDefinedTacProject)

            If Not oSourceProject Is Nothing AndAlso Not oTargetProject Is Nothing Then
                With oTargetProject
                    .ProjectBillingType = oSourceProject.ProjectBillingType
                    .ProjectBillingCycle = oSourceProject.ProjectBillingCycle
                    .FixedCapFloorAmount = oSourceProject.FixedCapFloorAmount
                    .EstimatedAmount = oSourceProject.EstimatedAmount
                    .BillMasterCustomerId = oSourceProject.BillMasterCustomerId
                    .BillSubcustomerId = oSourceProject.BillSubcustomerId
                    .AttentionMasterCustomerId = oSourceProject.AttentionMasterCustomerId
                    .AttentionSubcustomerId = oSourceProject.AttentionSubcustomerId
                    .BillAddressId = oSourceProject.BillAddressId
                    .PONumber = oSourceProject.PONumber
                    .BillSubsidiariesFlag = oSourceProject.BillSubsidiariesFlag
                End With
            End If
        End Sub

        ''' <summary>
        ''' Clears the target's rate codes and adds a copy of each source rate code. Under each new
        ''' rate code it adds copies of that code's pricing rows, with their currency, begin and end
        ''' dates and price. If the source collection is empty, nothing is added after the Clear; if
        ''' either side lacks the collection, the whole step is skipped.
        ''' </summary>
        Private Sub CopyPricingDetail(ByVal oSourceProject As UserDefinedTacProject, ByVal oTargetProject As UserDefinedTacProject)

            Dim rateCode As User.UserDefinedInfo.UserDefinedTacProjectRateCode = Nothing
            Dim pricing As User.UserDefinedInfo.UserDefinedTacProjectPricing = Nothing

            If Not oTargetProject.UserDefinedTacProjectRateCodes Is Nothing AndAlso Not oSourceProject.UserDefinedTacProjectRateCodes Is Nothing Then
                ' The product already gave the copy its rate codes; the source's replace them.
                oTargetProject.UserDefinedTacProjectRateCodes.Clear()
                If oSourceProject.UserDefinedTacProjectRateCodes.Count > 0 Then
                    For Each projRateCode As User.UserDefinedInfo.UserDefinedTacProjectRateCode In oSourceProject.UserDefinedTacProjectRateCodes
                        rateCode = CType(oTargetProject.UserDefinedTacProjectRateCodes.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectRateCode)
                        If Not rateCode Is Nothing Then
                            With rateCode
                                .ProjectId = oTargetProject.ProjectId
                                .ProductId = projRateCode.ProductId
                                .RateStructure = projRateCode.RateStructure
                                .RateCode = projRateCode.RateCode
                                .Description = projRateCode.Description

                            End With

                            ' Pricing rows belong to the new rate code, not to the project, so
                            ' they are added through rateCode's list. Each keeps the ProductId,
                            ' RateStructure and RateCode of its own source pricing row, while
                            ' ProjectId becomes the copy's.
                            If Not rateCode.UserDefinedTacProjectPricingList Is Nothing AndAlso Not projRateCode.UserDefinedTacProjectPricingList Is Nothing Then
                                If projRateCode.UserDefinedTacProjectPricingList.Count > 0 Then
                                    For Each projPricing As User.UserDefinedInfo.UserDefinedTacProjectPricing In projRateCode.UserDefinedTacProjectPricingList
                                        pricing = CType(rateCode.UserDefinedTacProjectPricingList.AddNew(), User.UserDefinedInfo.UserDefinedTacProjectPricing)
                                        If Not pricing Is Nothing Then
                                            With pricing
                                                .ProjectId = oTargetProject.ProjectId
                                                .ProductId = projPricing.ProductId
                                                .RateStructure = projPricing.RateStructure
                                                .RateCode = projPricing.RateCode
                                                .CurrencyCodeString = projPricing.CurrencyCodeString
                                                .PriceBeginDate = projPricing.PriceBeginDate
                                                .PriceEndDate = projPricing.PriceEndDate
                                                .Price = projPricing.Price
                                            End With
                                        End If
                                    Next

                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End Sub

    End Class
End Namespace
