' Validation issue saying a default project already exists for the selected member on the chosen
' start date. It follows the one-issue-per-object key scheme: Assert adds it when the condition is
' true and removes it when false, with VeryHigh severity and a required response.
Imports TIMSS.API.Core.Validation

Namespace UserDefinedInfo
    <Serializable()>
    Public Class ProjectDefaultFlagValidationIssues
        Inherits IssueBase

#Region "Constructor"

        Public Sub New(ByVal BusinessObject As Core.IBusinessObject)
            MyBase.New(BusinessObject)

            Severity = IssueSeverityEnum.VeryHigh
            ResponseRequired = True

            Caption = "Default Flag Issue"
            Message = "A default project for selected member is already exists on selected Project Start Date."

        End Sub

#End Region

        Public Shared Function GetKey(ByVal BusinessObject As API.Core.IBusinessObject) As String
            Return String.Format("{0}:{1}:", BusinessObject.Guid, GetType(ProjectDefaultFlagValidationIssues).FullName)
        End Function
        ''' <summary>
        ''' The key from GetKey is built before the branch and is the one Contains and Remove look
        ''' up, so the add and clear paths both target the same entry for this object.
        ''' </summary>
        Public Shared Sub Assert(ByVal Expression As Boolean, ByVal BusinessObject As API.Core.BusinessObject)
            Dim strKey As String = GetKey(BusinessObject)
            If Expression Then

                If Not BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Add(New ProjectDefaultFlagValidationIssues(BusinessObject))
                End If

            Else
                If BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Remove(strKey)
                End If
            End If
        End Sub

    End Class
End Namespace
