' Stand-in for the TIMSS API: validation issues and their responses.
Imports TIMSS.Enumerations

Namespace TIMSS.API.Core.Validation

    Public Enum IssueSeverityEnum
        Warning
        VeryHigh
    End Enum

    Public Class IssueResponse
        Public ReadOnly Property StandardResponseValue As StandardResponseEnum
        Public ReadOnly Property Text As String
        Public Sub New(standardResponseValue As StandardResponseEnum, Optional tag As Object = Nothing, Optional text As String = Nothing)
            Me.StandardResponseValue = standardResponseValue
            Me.Text = text
        End Sub
    End Class

    Public Class IssueResponses
        Inherits List(Of IssueResponse)
        Public Property DefaultResponse As IssueResponse
    End Class

    ''' <summary>An issue of a business object, keyed "{Guid}:{full type name}:{IssueType}".</summary>
    <Serializable()>
    Public Class IssueBase
        Public ReadOnly Property Key As String
        Public ReadOnly Property BusinessObject As IBusinessObject
        Public Property Severity As IssueSeverityEnum
        Public Property ResponseRequired As Boolean
        Public Property Caption As String
        Public Property Message As String
        Public ReadOnly Property Responses As New IssueResponses()
        Public Property Response As IssueResponse

        Public Sub New(businessObject As IBusinessObject, Optional issueType As String = "")
            Me.BusinessObject = businessObject
            Key = $"{businessObject.Guid}:{Me.GetType().FullName}:{issueType}"
        End Sub

        Public ReadOnly Property Responded As Boolean
            Get
                Return Response IsNot Nothing
            End Get
        End Property
    End Class

    ''' <summary>A property marked required that is empty, or a text longer than its schema MaxLength.</summary>
    Public Class PropertyIssue
        Inherits IssueBase
        Public Sub New(businessObject As IBusinessObject, issueType As String, message As String)
            MyBase.New(businessObject, issueType)
            Severity = IssueSeverityEnum.VeryHigh
            Me.Message = message
        End Sub

        Friend Shared Sub Assert(expression As Boolean, businessObject As BusinessObject, issueType As String, message As String)
            Base.ProductInfo.InvalidDateIssue.Assert(expression, businessObject, New PropertyIssue(businessObject, issueType, message))
        End Sub
    End Class

    Public Class IssuesCollection
        Implements IEnumerable(Of IssueBase)
        Private ReadOnly _items As New List(Of IssueBase)

        ''' <summary>
        ''' An issue whose key is present replaces it. An issue that asks for a response is put to the
        ''' host's responder (Global.IssueResponder), where one is set.
        ''' </summary>
        Public Sub Add(issue As IssueBase)
            Remove(issue.Key)
            If issue.ResponseRequired AndAlso issue.Responses.Count > 0 AndAlso [Global].IssueResponder IsNot Nothing Then issue.Response = [Global].IssueResponder(issue)
            _items.Add(issue)
        End Sub

        Public Function Contains(key As String) As Boolean
            Return _items.Any(Function(i) i.Key = key)
        End Function

        Public Sub Remove(key As String)
            _items.RemoveAll(Function(i) i.Key = key)
        End Sub

        ''' <summary>Drops the issues of an object that left its collection.</summary>
        Friend Sub RemoveFor(businessObject As IBusinessObject)
            _items.RemoveAll(Function(i) i.BusinessObject Is businessObject)
        End Sub

        Default Public ReadOnly Property Item(key As String) As IssueBase
            Get
                Return _items.FirstOrDefault(Function(i) i.Key = key)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of IssueBase) Implements IEnumerable(Of IssueBase).GetEnumerator
            Return _items.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace

Namespace TIMSS.API.Base.ProductInfo

    ''' <summary>A price whose end date is before its begin date.</summary>
    Public Class InvalidDateIssue
        Inherits Core.Validation.IssueBase
        Public Sub New(businessObject As Core.IBusinessObject, issueType As Enumerations.ProductInfo.ProductInfoEnumerations.InvalidDateissueType)
            MyBase.New(businessObject, issueType.ToString())
            Severity = Core.Validation.IssueSeverityEnum.VeryHigh
            Message = "End Date must not be before Begin Date."
        End Sub

        Public Shared Sub Assert(expression As Boolean, businessObject As Core.BusinessObject, issueType As Enumerations.ProductInfo.ProductInfoEnumerations.InvalidDateissueType)
            Assert(expression, businessObject, New InvalidDateIssue(businessObject, issueType))
        End Sub

        Friend Shared Sub Assert(expression As Boolean, businessObject As Core.BusinessObject, issue As Core.Validation.IssueBase)
            If expression Then businessObject.ValidationIssues.Add(issue) Else businessObject.ValidationIssues.Remove(issue.Key)
        End Sub
    End Class

    ''' <summary>Price periods of one key that do not fit together.</summary>
    Public Class InvalidDateSetupIssue
        Inherits Core.Validation.IssueBase
        Public Sub New(businessObject As Core.IBusinessObject)
            MyBase.New(businessObject)
            Severity = Core.Validation.IssueSeverityEnum.VeryHigh
            Message = "The price dates of this rate overlap."
        End Sub

        Public Shared Sub Assert(expression As Boolean, businessObject As Core.BusinessObject)
            InvalidDateIssue.Assert(expression, businessObject, New InvalidDateSetupIssue(businessObject))
        End Sub
    End Class

End Namespace
