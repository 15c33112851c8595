' Role entry of a project type that adds a read-only description of its role code for display.
' Constructors and all other members are left to the base class.
Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo
Imports TIMSS.Common

Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacProjectTypeRole
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTypeRole
        Implements IUserDefinedTacProjectTypeRole

#Region "Construtors"

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByRef Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByRef Container As IBusinessObjectCollection, ByRef Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByRef Schema As ISchema)
            MyBase.New(Schema)
        End Sub

#End Region

#Region "Properties"

        Public ReadOnly Property RoleCodeDesc() As String Implements IUserDefinedTacProjectTypeRole.RoleCodeDesc
            Get
                ' Checks the raw code string first, so RoleCode is read only when a code is set.
                ' Both Nothing and an empty string give an empty description.
                If RoleCodeString <> String.Empty Then
                    Return RoleCode.Description
                Else
                    Return String.Empty
                End If
            End Get
        End Property

#End Region

    End Class
End Namespace
