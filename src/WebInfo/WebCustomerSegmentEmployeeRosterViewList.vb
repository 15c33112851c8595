' Extends the list's inherited schema with six read-only data properties: three string values and
' three flags. Each is tied to a database column and to the property name that the item class
' reads through Getter. Construction only forwards to the base list, and all added behavior sits
' in the InitializeSchema override. That override first runs the base schema setup, then adds each
' property only if the schema lacks one of that name. Definitions already present are therefore
' left untouched, and repeated runs add no duplicates.
Imports System.Runtime.Serialization
Imports TIMSS.API.Base.WebInfo
Imports TIMSS.API.Core
Imports TIMSS.Enumerations

Namespace WebInfo

    <Serializable()>
    Public Class WebCustomerSegmentEmployeeRosterViewList
        Inherits Base.WebInfo.WebCustomerSegmentEmployeeRosterViewList

#Region " Constructors "

        ''' <summary>
        ''' Constructor used during de-serialization.
        ''' </summary>
        ''' <param name="info">Holds the serialized object data.</param>
        ''' <param name="context">Contains the contextual information.</param>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Passes the list name and its parent business object to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As IBusinessObject)

            MyBase.New(Name, ParentObject)
        End Sub

#End Region

#Region " Override Properties "

        ''' <summary>
        ''' The base call comes first so the ContainsProperty checks below see what the base already
        ''' declared, and only the gaps are filled.
        ''' </summary>
        Protected Overrides Sub InitializeSchema()
            MyBase.InitializeSchema()

            ' Each block follows the same pattern: build a property info, fill it in, then Add it.
            ' If a property of this name already exists, its existing definition wins and this
            ' block does nothing.
            If Not Schema.ContainsProperty("CensusContactRelationshipCode") Then
                Dim pi As New StringValuePropertyInfo
                With pi
                    .Name = "CensusContactRelationshipCode"
                    ' ColumnName ties the property to the data column, while Name is the key the
                    ' item's Getter uses, so both must stay in step with their counterparts.
                    .ColumnName = "CENSUS_CONTACT_RELATIONSHIP_CODE"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.DataValue
                    .Caption = "Census Contact Relationship Code"
                    .Description = "This property displays the Census Contact Relationship Code String."
                    .IsValueType = True
                    .IsRequired = False
                    ' Read_Only matches the item class, which exposes these values only through
                    ' ReadOnly properties with no setters.
                    .AccessModifier = AccessModifiers.Read_Only
                    .TypeRef = "CENSUS_CONTACT_RELATIONSHIP_CODE"
                End With
                Schema.Add(pi)
            End If
            If Not Schema.ContainsProperty("CensusContactRelationshipCodeString") Then
                Dim pi As New StringValuePropertyInfo
                With pi
                    .Name = "CensusContactRelationshipCodeString"
                    ' Unlike the entry above, this one reads the column ending in _DESCR, so the
                    ' two census properties return different columns of the same row.
                    .ColumnName = "CENSUS_CONTACT_RELATIONSHIP_CODE_DESCR"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.DataValue
                    .Caption = "Census Contact Relationship Code String"
                    .Description = "This property displays the Census Contact Relationship Code String."
                    .IsValueType = True
                    .IsRequired = False
                    .AccessModifier = AccessModifiers.Read_Only
                    .TypeRef = "CENSUS_CONTACT_RELATIONSHIP_CODE_DESCR"
                End With
                Schema.Add(pi)
            End If
            If Not Schema.ContainsProperty("JobFunctionCodeString") Then
                Dim pi As New StringValuePropertyInfo
                With pi
                    .Name = "JobFunctionCodeString"
                    ' This property is read from the JOB_FUNCTION_CODE column directly, and no
                    ' separate code property is registered for job function here.
                    .ColumnName = "JOB_FUNCTION_CODE"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.DataValue
                    .Caption = "Job Function Code String"
                    .Description = "This property displays the Job Function Code String."
                    .IsValueType = True
                    .IsRequired = False
                    .AccessModifier = AccessModifiers.Read_Only
                    .TypeRef = "JOB_FUNCTION_CODE"
                End With
                Schema.Add(pi)
            End If

            If Not Schema.ContainsProperty("HasOBNORAServicesRelationship") Then
                ' The three flags use BooleanValuePropertyInfo with Type Boolean, matching the
                ' CBool conversion in the item's getters.
                Dim pi As New BooleanValuePropertyInfo
                With pi
                    .Name = "HasOBNORAServicesRelationship"
                    .ColumnName = "HAS_OBNORA_SERVICES_RELATIONSHIP"
                    .Type = GetType(Boolean)
                    .PropertyType = PropertyTypeEnum.DataValue
                    .Caption = "Has OBNORA Services Relationship"
                    .Description = "This property is Y if the customer has OBNORA Services Relationship"
                    .IsValueType = True
                    .IsRequired = False
                    .AccessModifier = AccessModifiers.Read_Only
                    .TypeRef = "HAS_OBNORA_SERVICES_RELATIONSHIP"
                End With
                Schema.Add(pi)
            End If
            If Not Schema.ContainsProperty("HasOBNORASurveyInfoRelationship") Then
                Dim pi As New BooleanValuePropertyInfo
                With pi
                    .Name = "HasOBNORASurveyInfoRelationship"
                    .ColumnName = "HAS_OBNORA_SURVEY_INFO_RELATIONSHIP"
                    .Type = GetType(Boolean)
                    .PropertyType = PropertyTypeEnum.DataValue
                    .Caption = "Has OBNORA Survey Info Relationship"
                    .Description = "This property is Y if the customer has OBNORA Survey Info Relationship"
                    .IsValueType = True
                    .IsRequired = False
                    .AccessModifier = AccessModifiers.Read_Only
                    .TypeRef = "HAS_OBNORA_SURVEY_INFO_RELATIONSHIP"
                End With
                Schema.Add(pi)
            End If
            If Not Schema.ContainsProperty("HasOBNORAWebAccessRelationship") Then
                Dim pi As New BooleanValuePropertyInfo
                With pi
                    .Name = "HasOBNORAWebAccessRelationship"
                    .ColumnName = "HAS_OBNORA_WEB_ACCESS_RELATIONSHIP"
                    .Type = GetType(Boolean)
                    .PropertyType = PropertyTypeEnum.DataValue
                    .Caption = "Has OBNORA Web Access Relationship"
                    .Description = "This property is Y if the customer has OBNORA Web Access Relationship"
                    .IsValueType = True
                    .IsRequired = False
                    .AccessModifier = AccessModifiers.Read_Only
                    .TypeRef = "HAS_OBNORA_WEB_ACCESS_RELATIONSHIP"
                End With
                ' This is the last of the six additions. Once all six are present, every property
                ' the item class reads by name through Getter has a matching schema entry.
                Schema.Add(pi)
            End If

        End Sub

#End Region

    End Class

End Namespace
