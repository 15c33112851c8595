' Extends the base project-type roles collection with a read-write string property, RoleCodeDesc,
' that defaults to an empty string. It also overrides AddNew so a newly created role row ends up
' inside the collection's dataset table. Constructors pass through to the base, and the schema
' override runs the base setup before appending its property.
Imports TIMSS.API.Core
Imports TIMSS.Enumerations


Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacProjectTypeRoles
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTypeRoles
        Implements IUserDefinedTacProjectTypeRoles

#Region "Constructors"

        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As TIMSS.API.Core.IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

#End Region

        Protected Overrides Sub InitializeSchema()
            ' The base schema has to be in place first; the added property is appended after it.
            MyBase.InitializeSchema()

            Dim strProp As New StringValuePropertyInfo
            With strProp
                .Name = "RoleCodeDesc"
                .Caption = "RoleCodeDesc"
                .Description = "RoleCodeDesc"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.String
                .IsValueType = True
                .DefaultValue = String.Empty
                .AccessModifier = AccessModifiers.ReadWrite
                .PropertyType = PropertyTypeEnum.String
            End With
            Schema.Add(strProp)

        End Sub

        Public Overrides Function AddNew() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeRole

            Dim o As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTypeRole = MyBase.AddNew()
            ' Rows.Add throws if the row already belongs to a table, so only a Detached row is
            ' added, to the dataset table whose name matches the row's table. Its RowState then
            ' becomes Added.
            If (o.SourceRow.RowState = DataRowState.Detached) Then Dataset.Tables(o.SourceRow.Table.TableName).Rows.Add(o.SourceRow)

            Return o
        End Function

    End Class

End Namespace
