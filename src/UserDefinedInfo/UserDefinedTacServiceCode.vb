' Service code record that trims both its code and its description on every set, so values written
' through these setters carry no leading or trailing white space. Reads return the base values
' unchanged, and each constructor passes its arguments to the base class.
Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo
Imports TIMSS.Common

Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacServiceCode
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacServiceCode
        Implements IUserDefinedTacServiceCode

#Region "Constructors"

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As IBusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As TIMSS.API.Core.ISchema)
            MyBase.New(Schema)
        End Sub

#End Region

#Region "Properties"

        <ComponentModel.Bindable(True)> _
        Public Overrides Property ServiceCode() As String
            Get
                Return MyBase.ServiceCode
            End Get
            Set(ByVal value As String)
                ' The value must not be Nothing, because Trim is called on it directly. For
                ' example, " S1 " is stored as "S1".
                MyBase.ServiceCode = value.Trim
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overrides Property Description() As String
            Get
                Return MyBase.Description
            End Get
            Set(ByVal value As String)
                ' Same precondition as the code setter: the description must not be Nothing, and
                ' surrounding white space is stripped before storing.
                MyBase.Description = value.Trim
            End Set
        End Property

#End Region

    End Class
End Namespace
