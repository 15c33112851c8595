' Extends the base time-slip collection with five many-to-one links, each allowing zero or one
' target: member and subsidiary customers, the project, the project owner's user and the billed
' order line. It also adds report and bill time, each split into integer hours and string minutes,
' and two boolean flags. It narrows the maximum length of four string properties when the base
' schema defines them. AddNew attaches new detached rows to the collection's dataset table.
' InitializeSchema must call the base first because the later length changes look up entries the
' base has already added.
Imports TIMSS.Enumerations
Imports TIMSS.API.Core

Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacProjectTimeSlips
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTimeSlips
        Implements IUserDefinedTacProjectTimeSlips

#Region "Constructors"

        ''' <summary>
        ''' Deserialization constructor required by the Serializable attribute; the stored state is
        ''' handed to the base unchanged.
        ''' </summary>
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

        Public Overrides Function AddNew() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTimeSlip
            Dim o As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTimeSlip = MyBase.AddNew()
            ' Only a row still Detached is added to the dataset table of the same name, because
            ' Rows.Add throws for a row that already belongs to a table. After the add, the row's
            ' state is Added.
            If (o.SourceRow.RowState = DataRowState.Detached) Then Dataset.Tables(o.SourceRow.Table.TableName).Rows.Add(o.SourceRow)

            Return o
        End Function

        Protected Overrides Sub InitializeSchema()
            ' Must run before the code below, since the MaxLength adjustments further down only
            ' find ServiceCode, ActivityCode, Contact and Description if the base has put them
            ' into Schema.
            MyBase.InitializeSchema()


            ' Resolves the member customer from two key parts: MemberMasterCustomerId matches
            ' MasterCustomerId and MemberSubcustomerId matches SubcustomerId. Both pairs form the
            ' key, and MaxOccurs of 1 allows at most one customer per slip.
            Dim lpi As New ListPropertyInfo
            With lpi
                .Name = "MemberInfo"
                .Type = GetType(TIMSS.API.CustomerInfo.ICustomer)
                .PropertyType = PropertyTypeEnum.ListOfIBusinessObject
                .Caption = "Member Info"
                .Description = "This list property displays the Member information."
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(TIMSS.API.CustomerInfo.ICustomers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("MemberMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.Add(New RelationshipPair("MemberSubcustomerId", "SubcustomerId", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.ReadWrite
            End With
            Schema.Add(lpi)


            ' Same two-part customer key as MemberInfo, but read from the Subsidiary columns, so a
            ' slip can point at a member and a subsidiary that differ.
            Dim spi As New ListPropertyInfo
            With spi
                .Name = "SubsidiaryInfo"
                .Type = GetType(TIMSS.API.CustomerInfo.ICustomer)
                .PropertyType = PropertyTypeEnum.ListOfIBusinessObject
                .Caption = "Subsidiary Info"
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(TIMSS.API.CustomerInfo.ICustomers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("SubsidiaryMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.Add(New RelationshipPair("SubsidiarySubcustomerId", "SubCustomerId", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.ReadWrite
            End With
            Schema.Add(spi)

            ' Single-column link: the slip's ProjectId is matched to ProjectId in the project
            ' collection, giving zero or one project.
            Dim ppi As New ListPropertyInfo
            With ppi
                .Name = "ProjectInfo"
                .Type = GetType(TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProject)
                .PropertyType = PropertyTypeEnum.ListOfIBusinessObject
                .Caption = "Project Info"
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjects)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("ProjectId", "ProjectId", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.ReadWrite
            End With
            Schema.Add(ppi)

            ' Hours are a whole Integer with a declared range of 0 to 24 inclusive and a default
            ' of 0. The minutes for the same time are held separately in ReportMinutes.
            Dim intProp As New IntegerValuePropertyInfo
            With intProp
                .Name = "ReportHours"
                .ColumnName = Nothing
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.String
                .Caption = "Report Hours"
                .Description = "Report Hours."
                .IsValueType = True
                .AccessModifier = AccessModifiers.ReadWrite
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 24
            End With
            Schema.Add(intProp)

            ' Declared without an instance of its own beyond this first use, because the same
            ' variable is reused below to point at base schema entries whose MaxLength is changed.
            Dim strProp As StringValuePropertyInfo
            strProp = New StringValuePropertyInfo
            With strProp
                .Name = "ReportMinutes"
                .Caption = "Report Minutes"
                .Description = "Report Minutes"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.String
                .IsValueType = True
                ' Minutes are kept as text with a two-character default of "00". No range is
                ' declared here, unlike the hours property above.
                .DefaultValue = "00"
                .AccessModifier = AccessModifiers.ReadWrite
                .PropertyType = PropertyTypeEnum.String
            End With
            Schema.Add(strProp)

            ' Same shape as ReportHours, so billed time is stored independently of reported time.
            ' A slip can report 8 hours and bill 6, for example.
            Dim intProp2 As New IntegerValuePropertyInfo
            With intProp2
                .Name = "BillHours"
                .ColumnName = Nothing
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.String
                .Caption = "Bill Hours"
                .Description = "Bill Hours."
                .IsValueType = True
                .AccessModifier = AccessModifiers.ReadWrite
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 24
            End With
            Schema.Add(intProp2)

            Dim strProp2 As StringValuePropertyInfo
            strProp2 = New StringValuePropertyInfo
            With strProp2
                .Name = "BillMinutes"
                .Caption = "Bill Minutes"
                .Description = "Bill Minutes"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.String
                .IsValueType = True
                .DefaultValue = "00"
                .AccessModifier = AccessModifiers.ReadWrite
                .PropertyType = PropertyTypeEnum.String
            End With
            Schema.Add(strProp2)

            ' Both flags default to False and carry empty caption and description.
            Dim booProp As New BooleanValuePropertyInfo
            With booProp
                .Name = "IsTransfered"
                .Caption = ""
                .Description = ""
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.String
                .IsValueType = True
                .DefaultValue = False
                .AccessModifier = AccessModifiers.ReadWrite
                .PropertyType = PropertyTypeEnum.String
            End With
            Schema.Add(booProp)

            Dim booProp2 As New BooleanValuePropertyInfo
            With booProp2
                .Name = "IsBilled"
                .Caption = ""
                .Description = ""
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.String
                .IsValueType = True
                .DefaultValue = False
                .AccessModifier = AccessModifiers.ReadWrite
                .PropertyType = PropertyTypeEnum.String
            End With
            Schema.Add(booProp2)

            ' Each of these four blocks is guarded twice. The entry must exist, and it must be a
            ' StringValuePropertyInfo so the CType cannot fail. If either check fails, that
            ' property is left as the base defined it. A passing block changes the entry already
            ' in Schema rather than adding a new one.
            If Schema.Item("ServiceCode") IsNot Nothing AndAlso TypeOf Schema.Item("ServiceCode") Is StringValuePropertyInfo Then
                strProp = CType(Schema.Item("ServiceCode"), StringValuePropertyInfo)
                With strProp
                    .MaxLength = 24
                End With
            End If

            If Schema.Item("ActivityCode") IsNot Nothing AndAlso TypeOf Schema.Item("ActivityCode") Is StringValuePropertyInfo Then
                strProp = CType(Schema.Item("ActivityCode"), StringValuePropertyInfo)
                With strProp
                    .MaxLength = 24
                End With
            End If

            ' Contact is capped at 50 characters and Description at 250, against 24 for the two
            ' code properties above.
            If Schema.Item("Contact") IsNot Nothing AndAlso TypeOf Schema.Item("Contact") Is StringValuePropertyInfo Then
                strProp = CType(Schema.Item("Contact"), StringValuePropertyInfo)
                With strProp
                    .MaxLength = 50
                End With
            End If

            If Schema.Item("Description") IsNot Nothing AndAlso TypeOf Schema.Item("Description") Is StringValuePropertyInfo Then
                strProp = CType(Schema.Item("Description"), StringValuePropertyInfo)
                With strProp
                    .MaxLength = 250
                End With
            End If

            ' Links the slip's ProjectOwner value to UserId in the persona-security user
            ' collection, giving zero or one owner.
            Dim ppoi As New ListPropertyInfo
            With ppoi
                .Name = "ProjectOwnerInfo"
                .Type = GetType(TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUser)
                .PropertyType = PropertyTypeEnum.ListOfIBusinessObject
                .Caption = "ProjectOwnerInfo"
                .Description = "ProjectOwnerInfo"
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUsers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("ProjectOwner", "UserId", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.ReadWrite
            End With
            Schema.Add(ppoi)

            ' Ties the slip to the order line it was billed on. BilledOrderNumber and
            ' BilledLineNumber must both match OrderNumber and OrderLineNumber of an order detail.
            ' While these are unset, MinOccurs of 0 permits no match.
            Dim oi As New ListPropertyInfo
            With oi
                .Name = "OrderInfo"
                .Type = GetType(TIMSS.API.OrderInfo.IOrderDetail)
                .PropertyType = PropertyTypeEnum.ListOfIBusinessObject
                .Caption = "OrderInfo"
                .Description = "OrderInfo"
                .IsValueType = False
                .Relationship.TargetCollectionInterface = GetType(TIMSS.API.OrderInfo.IOrderDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.Add(New RelationshipPair("BilledOrderNumber", "OrderNumber", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.Add(New RelationshipPair("BilledLineNumber", "OrderLineNumber", True, ValuePropogationFlags.InitialPopulationOnly))
                .Relationship.RelationshipType = RelationshipTypeEnum.ManyToOne
                .AccessModifier = AccessModifiers.ReadWrite
            End With
            Schema.Add(oi)

        End Sub

    End Class

End Namespace
