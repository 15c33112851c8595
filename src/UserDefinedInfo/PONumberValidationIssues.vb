' Holds two validation issue classes that business-object code raises and clears with a boolean.
' Each class's shared Assert builds a key from the object's Guid and the class's full type name.
' When the condition is true and no issue is held under that key, Assert adds a new issue to the
' object's ValidationIssues. When the condition is false, it removes the issue held under that
' key. Both constructors set VeryHigh severity, require a response and use fixed caption and
' message text.
Imports TIMSS.API.Core.Validation

Namespace UserDefinedInfo
    <Serializable()>
    Public Class PONumberValidationIssues
        Inherits IssueBase

#Region "Constructor"

        ''' <summary>
        ''' Severity, the response flag, the caption and the message are all fixed here, so every
        ''' instance of this class reads the same.
        ''' </summary>
        Public Sub New(ByVal BusinessObject As Core.IBusinessObject)
            MyBase.New(BusinessObject)

            Severity = IssueSeverityEnum.VeryHigh
            ResponseRequired = True

            Caption = "Invalid Date Issue"
            Message = "Begin Date must be less than End Date."

        End Sub

#End Region

        ''' <summary>
        ''' The key is the Guid, a colon, the full type name and a trailing colon. It names only the
        ''' object and the class, so each object has a single slot for this issue.
        ''' </summary>
        Public Shared Function GetKey(ByVal BusinessObject As API.Core.IBusinessObject) As String
            Return String.Format("{0}:{1}:", BusinessObject.Guid, GetType(PONumberValidationIssues).FullName)
        End Function
        ''' <summary>
        ''' Repeating a call with the same condition changes nothing: a true condition never adds a
        ''' second issue, and a false one with no issue held does nothing.
        ''' </summary>
        Public Shared Sub Assert(ByVal Expression As Boolean, ByVal BusinessObject As API.Core.BusinessObject)
            Dim strKey As String = GetKey(BusinessObject)
            If Expression Then

                If Not BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Add(New PONumberValidationIssues(BusinessObject))
                End If

            Else
                If BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Remove(strKey)
                End If
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Uses the same add-or-remove scheme as the class above under its own type name, so its key
    ''' differs from the first class's key on the same object.
    ''' </summary>
    <Serializable()>
    Public Class PONumberDateOverlappingValidationIssues
        Inherits IssueBase

#Region "Constructor"

        Public Sub New(ByVal BusinessObject As API.Core.IBusinessObject)
            MyBase.New(BusinessObject)

            Severity = IssueSeverityEnum.VeryHigh
            ResponseRequired = True

            Caption = "Purchase Order already exists"
            Message = "Same Purchase Order Number already exists with same date range."

        End Sub

#End Region

        Public Shared Function GetKey(ByVal BusinessObject As API.Core.IBusinessObject) As String
            Return String.Format("{0}:{1}:", BusinessObject.Guid, GetType(PONumberDateOverlappingValidationIssues).FullName)
        End Function
        Public Shared Sub Assert(ByVal Expression As Boolean, ByVal BusinessObject As API.Core.BusinessObject)
            Dim strKey As String = GetKey(BusinessObject)
            If Expression Then

                If Not BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Add(New PONumberDateOverlappingValidationIssues(BusinessObject))
                End If

            Else
                If BusinessObject.ValidationIssues.Contains(strKey) Then
                    BusinessObject.ValidationIssues.Remove(strKey)
                End If
            End If
        End Sub

    End Class
End Namespace
