' Time-slip validation issues keyed by an issue-type string as well as by the object and the
' class, so one time slip can hold several distinct issues at once. The constructor picks the
' message from the issue type. Assert adds or removes the issue for one type without touching the
' others.
Imports TIMSS.API.Core.Validation

Namespace UserDefinedInfo
    <Serializable()>
    Public Class ProjectTimeSlipValidationIssues
        Inherits IssueBase

#Region "Constructor"

        Public Sub New(ByVal BusinessObject As Core.IBusinessObject, ByVal IssueType As String)
            MyBase.New(BusinessObject, IssueType)

            Severity = IssueSeverityEnum.VeryHigh
            ResponseRequired = True

            Caption = "Time Slip Issue"
            ' "ReportedHoursAreZero" and "ReportedHoursMoreThan24" share one message. Any other
            ' IssueType string matches no case, so this constructor sets no Message for it.
            Select Case IssueType
                Case "ReportedHoursAreZero", "ReportedHoursMoreThan24"
                    Message = "Hours must be between 0 and 24."
                Case "InvalidServiceCode"
                    Message = "Invalid Service Code entered."
                Case "InvalidActivityCode"
                    Message = "Invalid Activity Code entered."
                Case "InvalidTimeSlipDate"
                    Message = "Time Slip Date must be between Project Start Date and End Date."
                Case "TimeSlipDeleteError"
                    Message = "You do not have permission to delete this time slip."
            End Select

        End Sub

#End Region

        ''' <summary>
        ''' The key ends in the issue type, for example the Guid, the type name and then
        ''' "InvalidServiceCode". Asserting False for one type therefore leaves another type's issue
        ''' in place.
        ''' </summary>
        Public Shared Function GetKey(ByVal BusinessObject As API.Core.IBusinessObject, ByVal IssueType As String) As String
            Return String.Format("{0}:{1}:{2}", BusinessObject.Guid, GetType(ProjectTimeSlipValidationIssues).FullName, IssueType)
        End Function
        Public Shared Sub Assert(ByVal Expression As Boolean, ByVal BusinessObject As API.Core.BusinessObject, ByVal IssueType As String)
            If Expression Then
                If Not BusinessObject.ValidationIssues.Contains(GetKey(BusinessObject, IssueType)) Then
                    BusinessObject.ValidationIssues.Add(New ProjectTimeSlipValidationIssues(BusinessObject, IssueType))
                End If
            Else
                Dim strKey As String = GetKey(BusinessObject, IssueType)
                If BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Remove(strKey)
                End If
            End If
        End Sub

    End Class
End Namespace
