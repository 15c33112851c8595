' Extends the base linked-project collection with a navigation from each link to the project it
' points at, and makes AddNew attach new link rows to the shared dataset. Constructors only
' forward to the base; the relationship is declared in InitializeSchema after the inherited
' schema.
Imports TIMSS.API.Core
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations
Imports TIMSS.API.User.UserDefinedInfo

Namespace UserDefinedInfo

    <Serializable()> Public Class UserDefinedTacProjectLinkedProjects
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectLinkedProjects

#Region "Constructors"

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
        Protected Overrides Sub InitializeSchema()
            MyBase.InitializeSchema()
            Dim oListPropertyInfo As ListPropertyInfo

            ' LinkedProjectInfo is a private, zero-or-one, one-to-one relationship into the
            ' project collection, so a link resolves to at most one project.
            oListPropertyInfo = New ListPropertyInfo()
            With oListPropertyInfo
                .Name = "LinkedProjectInfo"
                .Type = GetType(IUserDefinedTacProject)
                .PropertyType = PropertyTypeEnum.ListProperty
                .Caption = "Linked Project Info"
                .Description = "This list property displays linked project information."
                .IsValueType = False

                .Relationship.TargetCollectionInterface = GetType(IUserDefinedTacProjects)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1

                ' The link's LinkedProjectId is paired with the project's ProjectId under the
                ' SetBothways propagation flag; this single pair is the whole join key.
                .Relationship.Add(New RelationshipPair("LinkedProjectId", "ProjectId", True, Enumerations.ValuePropogationFlags.SetBothways))
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.OneToOne
                .AccessModifier = AccessModifiers.Private_Modifier
            End With
            Schema.Add(oListPropertyInfo)

        End Sub

        Public Overrides Function AddNew() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectLinkedProject
            Dim oProjectLink As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectLinkedProject
            oProjectLink = MyBase.AddNew

            ' A detached new link row is added to its table so it is tracked as Added; rows
            ' already in a table are not added again.
            If oProjectLink.SourceRow.RowState = DataRowState.Detached Then
                Me.Dataset.Tables(oProjectLink.SourceRow.Table.TableName).Rows.Add(oProjectLink.SourceRow)
            End If
            Return oProjectLink
        End Function
#End Region

    End Class

End Namespace
