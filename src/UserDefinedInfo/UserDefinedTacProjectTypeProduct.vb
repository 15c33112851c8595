' Product link of a project type. It exposes the related product and subgroup customer through
' Getter, and their display names, which fall back to empty strings when either is absent.
' ValidateSubgroup checks the parent project type's product collection for an entry with the same
' subgroup master and sub customer ids. It then asserts or clears the subgroup issue on this
' object and reports whether the link is allowed.
Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo
Imports TIMSS.Common

Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacProjectTypeProduct
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTypeProduct
        Implements IUserDefinedTacProjectTypeProduct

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

        Public ReadOnly Property ProjectProductInfo() As TIMSS.API.ProductInfo.IProduct Implements IUserDefinedTacProjectTypeProduct.ProjectProductInfo
            Get
                Return Getter("ProjectProductInfo")
            End Get
        End Property

        ''' <summary>
        ''' Returns the product's ShortName, or String.Empty when ProjectProductInfo is Nothing.
        ''' SubgroupLabelName below follows the same rule for the customer's LabelName.
        ''' </summary>
        Public ReadOnly Property ProjectProductName() As String Implements IUserDefinedTacProjectTypeProduct.ProjectProductName
            Get
                If ProjectProductInfo IsNot Nothing Then
                    Return ProjectProductInfo.ShortName
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property SubgroupCustomerInfo() As TIMSS.API.CustomerInfo.ICustomer Implements IUserDefinedTacProjectTypeProduct.SubgroupCustomerInfo
            Get
                Return Getter("SubgroupCustomerInfo")
            End Get
        End Property

        Public ReadOnly Property SubgroupLabelName() As String Implements IUserDefinedTacProjectTypeProduct.SubgroupLabelName
            Get
                If SubgroupCustomerInfo IsNot Nothing Then
                    Return SubgroupCustomerInfo.LabelName
                Else
                    Return String.Empty
                End If
            End Get
        End Property

#End Region

#Region "Functions"

        ''' <summary>
        ''' ParentObject must be a UserDefinedTacProjectType of this namespace for the assignment to
        ''' work. Example: if an entry holds master id "M1" with sub id 0, ValidateSubgroup("M1", 0)
        ''' finds it, asserts the issue and returns False. With no match, or an empty or missing
        ''' collection, the issue is cleared and True is returned.
        ''' </summary>
        Public Overridable Function ValidateSubgroup(masterCustomerId As String, subCustomerId As Long) As Boolean Implements IUserDefinedTacProjectTypeProduct.ValidateSubgroup

            Dim blnExist As Boolean = False

            Dim oProjectType As UserDefinedTacProjectType = ParentObject

            If oProjectType.UserDefinedTacProjectTypeProducts IsNot Nothing AndAlso oProjectType.UserDefinedTacProjectTypeProducts.Count > 0 Then

                ' Master ids are compared through Utilities.StringsEqual and sub ids as Long
                ' values. Any stops at the first match.
                blnExist = (From oUserDefinedTacProjectTypeProduct As UserDefinedTacProjectTypeProduct In oProjectType.UserDefinedTacProjectTypeProducts
                              Where Utilities.StringsEqual(oUserDefinedTacProjectTypeProduct.SubgroupMasterCustomerId, masterCustomerId) AndAlso oUserDefinedTacProjectTypeProduct.SubgroupSubcustomerId = subCustomerId
                              Select oUserDefinedTacProjectTypeProduct).Any

                If blnExist Then
                    ProjectTypeProductSubgroupValidationIssues.Assert(True, Me)
                End If
            End If
            ' Runs on every path, so an issue raised earlier is removed once no duplicate remains.
            ProjectTypeProductSubgroupValidationIssues.Assert(blnExist, Me)
            Return Not blnExist

        End Function

#End Region

    End Class
End Namespace
