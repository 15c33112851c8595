' Extends the base project-activity collection: AddNew makes sure a new item's row sits in the
' shared dataset, and InitializeSchema adds one private string value property, ActivityCodeDesc,
' defaulting to an empty string. Constructors only forward to the base.
Imports TIMSS.API.Core
Imports System.Runtime.Serialization

Namespace UserDefinedInfo

    <Serializable()> Public Class UserDefinedTacProjectActivities
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectActivities
#Region "Constructors"

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Overrides Function AddNew() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectActivity

            Dim oUserDefinedTacProjectActivity As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectActivity
            oUserDefinedTacProjectActivity = MyBase.AddNew()

            ' A freshly created row may still be Detached; adding it to the dataset's table of
            ' that name marks it Added so it is saved with the dataset, while an already attached
            ' row is left as is, since adding it twice throws.
            If oUserDefinedTacProjectActivity.SourceRow.RowState = DataRowState.Detached Then

                Me.Dataset.Tables(oUserDefinedTacProjectActivity.SourceRow.Table.TableName).Rows.Add(oUserDefinedTacProjectActivity.SourceRow)
            End If
            Return oUserDefinedTacProjectActivity
        End Function
        Protected Overrides Sub InitializeSchema()
            ' Base properties are registered before the extra one, so the inherited schema is kept
            ' intact.
            MyBase.InitializeSchema()

            Dim oStringValuePropertyInfo As StringValuePropertyInfo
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
