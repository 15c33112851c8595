' Extends the base project-services collection with the same four ways of construction as its
' base. Rows created through AddNew are kept attached to the collection's dataset. The schema
' gains a read-write string property, ServiceCodeDesc, whose default is empty. The base schema is
' set up first and the new property is appended after it.
Imports TIMSS.API.Core
Imports TIMSS.Enumerations


Namespace UserDefinedInfo

    <Serializable()>
    Public Class UserDefinedTacProjectServices
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectServices

#Region "Constructors"

        ''' <summary>
        ''' Deserialization constructor, needed because the class is marked Serializable; the stored
        ''' state goes straight to the base.
        ''' </summary>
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


        Public Overrides Function AddNew() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectService

            Dim o As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectService = MyBase.AddNew()
            ' Rows.Add throws for a row that already belongs to a table, so only a Detached row is
            ' added, to the table with the same name in Dataset. Once added, its RowState becomes
            ' Added and the table holds it like any other row.
            If (o.SourceRow.RowState = DataRowState.Detached) Then Dataset.Tables(o.SourceRow.Table.TableName).Rows.Add(o.SourceRow)

            Return o
        End Function

        Protected Overrides Sub InitializeSchema()
            MyBase.InitializeSchema()

            Dim strProp As New StringValuePropertyInfo
            With strProp
                .Name = "ServiceCodeDesc"
                .Caption = "ServiceCodeDesc"
                .Description = "ServiceCodeDesc"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.String
                .IsValueType = True
                .DefaultValue = String.Empty
                .AccessModifier = AccessModifiers.ReadWrite
                .PropertyType = PropertyTypeEnum.String
            End With
            Schema.Add(strProp)

        End Sub

    End Class
End Namespace
