' Validation issue raised when a product subgroup is linked to a project type more than once. It
' uses the one-per-object key scheme with VeryHigh severity and a required response.
' ValidateSubgroup in the project type product class asserts it.
Imports TIMSS.API.Core.Validation

Namespace UserDefinedInfo
    <Serializable()>
    Public Class ProjectTypeProductSubgroupValidationIssues
        Inherits IssueBase

#Region "Constructor"

        Public Sub New(ByVal BusinessObject As Core.IBusinessObject)
            MyBase.New(BusinessObject)

            Severity = IssueSeverityEnum.VeryHigh
            ResponseRequired = True

            Caption = "Default Flag Issue"
            Message = "Selected subgroup is already linked. A subgroup can be linked only once."

        End Sub

#End Region

        Public Shared Function GetKey(ByVal BusinessObject As API.Core.IBusinessObject) As String
            Return String.Format("{0}:{1}:", BusinessObject.Guid, GetType(ProjectTypeProductSubgroupValidationIssues).FullName)
        End Function
        ''' <summary>
        ''' True adds the issue unless the object already holds it under GetKey's key, and False
        ''' clears it. Re-running the check after a change never leaves a second copy.
        ''' </summary>
        Public Shared Sub Assert(ByVal Expression As Boolean, ByVal BusinessObject As API.Core.BusinessObject)
            Dim strKey As String = GetKey(BusinessObject)
            If Expression Then

                If Not BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Add(New ProjectTypeProductSubgroupValidationIssues(BusinessObject))
                End If

            Else
                If BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Remove(strKey)
                End If
            End If
        End Sub

    End Class
End Namespace
