' Validation issue for a project's begin and end dates, raised and cleared through Assert under a
' key unique to the business object and this class. Every instance carries VeryHigh severity,
' requires a response and shows the same caption and message.
Imports TIMSS.API.Core.Validation

Namespace UserDefinedInfo
    <Serializable()>
    Public Class ProjectBeginEndDateValidationIssues
        Inherits IssueBase

#Region "Constructor"

        Public Sub New(ByVal BusinessObject As Core.IBusinessObject)
            MyBase.New(BusinessObject)

            Severity = IssueSeverityEnum.VeryHigh
            ResponseRequired = True

            Caption = "Invalid Date Issue"
            Message = "Begin Date must be less than End Date."

        End Sub

#End Region

        Public Shared Function GetKey(ByVal BusinessObject As API.Core.IBusinessObject) As String
            Return String.Format("{0}:{1}:", BusinessObject.Guid, GetType(ProjectBeginEndDateValidationIssues).FullName)
        End Function
        ''' <summary>
        ''' Pass True when the dates are invalid. The issue is then added once, and a later call
        ''' with False removes it, so callers can assert again after every edit.
        ''' </summary>
        Public Shared Sub Assert(ByVal Expression As Boolean, ByVal BusinessObject As API.Core.BusinessObject)
            Dim strKey As String = GetKey(BusinessObject)
            If Expression Then

                If Not BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Add(New ProjectBeginEndDateValidationIssues(BusinessObject))
                End If

            Else
                If BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Remove(strKey)
                End If
            End If
        End Sub

    End Class
End Namespace
