Imports TIMSS.API.Core
Imports TIMSS.API.User
Imports TIMSS.API.User.UserDefinedInfo


Namespace UserDefinedInfo

    <Serializable()> Public Class UserDefinedTacActivityCode
        Inherits User.UserDefinedInfo.UserDefinedTacActivityCode
        Implements UserDefinedInfo.IUserDefinedTacActivityCode

#Region "Class Inheritance"

        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching base constructor, so this
        ''' class adds no setup of its own; this overload lets a serialized instance be rebuilt.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Passes both the owning collection and the data row straight to the base.
        ''' </summary>
        Public Sub New(ByVal Container As IBusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As ISchema)
            MyBase.New(Schema)
        End Sub

#End Region

        ''' <summary>
        ''' All three setters trim the value before storing it, so stray spaces from input never
        ''' reach the stored code or description. Passing Nothing throws on Trim, so callers must
        ''' supply a string.
        ''' </summary>
        Public Overrides Property ServiceCode As String
            Get
                ' The getter returns the base value unchanged, so only values assigned through
                ' these setters are trimmed here.
                Return MyBase.ServiceCode
            End Get
            Set(value As String)
                MyBase.ServiceCode = value.Trim()
            End Set
        End Property

        Public Overrides Property ActivityCode As String
            Get
                Return MyBase.ActivityCode
            End Get
            Set(value As String)
                ' For example, " A1 " is stored as "A1".
                MyBase.ActivityCode = value.Trim()
            End Set
        End Property

        Public Overrides Property Description As String
            Get
                Return MyBase.Description
            End Get
            Set(value As String)
                ' Trim removes only leading and trailing white space, so "  Site  visit " becomes
                ' "Site  visit" with its inner double space kept.
                MyBase.Description = value.Trim()
            End Set
        End Property

    End Class

End Namespace
