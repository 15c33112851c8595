' Extends the base project-type activities collection with one read-write string property,
' ActivityCodeDesc, which defaults to an empty string. Construction is passed straight to the
' base. Unlike the services, time-slip and role collections, this one does not override AddNew, so
' new rows are left in whatever state the base returns them.
Imports TIMSS.Enumerations
Imports TIMSS.API.Core

Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacProjectTypeActivities
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTypeActivities

#Region "Constructors"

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


        Protected Overrides Sub InitializeSchema()
            ' The base schema is built first so the added property sits alongside, not in place
            ' of, the base definitions.
            MyBase.InitializeSchema()
            Dim strProp As New StringValuePropertyInfo
            With strProp
                .Name = "ActivityCodeDesc"
                .Caption = "ActivityCodeDesc"
                .Description = "ActivityCodeDesc"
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
