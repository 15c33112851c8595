' Extends the base rate-role collection: AddNew attaches each new item's row to the shared
' dataset, and InitializeSchema registers two private string value properties, RoleCodeDesc and
' ActivityCodeDesc, after the inherited schema. The constructors only forward to the base class,
' which does all loading and parent wiring.
Imports TIMSS.API.Core
Imports System.Runtime.Serialization

Namespace UserDefinedInfo

    <Serializable()> Public Class UserDefinedTacProductRateRoles
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProductRateRoles

#Region "Constructors"

        ''' <summary>
        ''' Hands serialized state straight to the base; this signature is what lets deserialization
        ''' construct this subclass.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub


        Public Sub New(ByVal Name As String, ByVal ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub


        Public Overrides Function AddNew() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProductRateRole
            Dim oUserDefinedTacProductRateRole As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProductRateRole
            oUserDefinedTacProductRateRole = MyBase.AddNew()

            ' The base may return an item whose row is in no table yet; adding it to the dataset
            ' table of the same name gives it RowState Added, so it is tracked and saved. An
            ' attached row is skipped because adding it again would throw.
            If oUserDefinedTacProductRateRole.SourceRow.RowState = DataRowState.Detached Then
                Me.Dataset.Tables(oUserDefinedTacProductRateRole.SourceRow.Table.TableName).Rows.Add(oUserDefinedTacProductRateRole.SourceRow)
            End If
            Return oUserDefinedTacProductRateRole
        End Function

        Protected Overrides Sub InitializeSchema()
            ' The base schema is registered first so every inherited property stays; the two
            ' additions default to an empty string and differ only in their name texts.
            MyBase.InitializeSchema()

            Dim oStringValuePropertyInfo As StringValuePropertyInfo
            oStringValuePropertyInfo = New StringValuePropertyInfo()
            With oStringValuePropertyInfo
                .Name = "RoleCodeDesc"
                .Caption = "RoleCodeDesc"
                .Description = "RoleCodeDesc"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.ValueProperty
                .IsValueType = True
                .DefaultValue = String.Empty
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private_Modifier
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.ValueProperty
            End With
            Schema.Add(oStringValuePropertyInfo)


            oStringValuePropertyInfo = New StringValuePropertyInfo()
            With oStringValuePropertyInfo
                .Name = "ActivityCodeDesc"
                .Caption = "ActivityCodeDesc"
                .Description = "ActivityCodeDesc"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.ValueProperty
                .IsValueType = True
                .DefaultValue = String.Empty
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private_Modifier
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.ValueProperty
            End With
            Schema.Add(oStringValuePropertyInfo)


        End Sub
#End Region


    End Class

End Namespace
