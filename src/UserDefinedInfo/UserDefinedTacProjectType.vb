' Project type business object that passes every constructor straight to its base class and
' changes one behaviour: the description is stored with leading and trailing white space removed.
Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo
Imports TIMSS.Common

Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacProjectType
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectType

#Region "Constructors"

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

        Public Overrides Property ProjectTypeDescription() As String
            Get
                Return MyBase.ProjectTypeDescription
            End Get
            Set(ByVal value As String)
                ' Trim is called on the value, so it must not be Nothing. For example, "  Audit  "
                ' is stored as "Audit".
                MyBase.ProjectTypeDescription = value.Trim
            End Set
        End Property

#End Region

    End Class
End Namespace
