' Extends the platform security-user contract with project-role edits, owner time-slip collections
' and review operations: fill with filters, reset, and add validation. IPersonaSecurityUsers adds
' nothing beyond its platform collection contract.
#Region "Namespaces"

Imports TIMSS.API.Core
Imports TIMSS.API.User.UserDefinedInfo
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo

#End Region

Namespace PersonaSecurityInfo

#Region "Interfaces"

    Public Interface IPersonaSecurityUser
        Inherits TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUser

#Region "Methods"

        ''' <summary>
        ''' Add and remove take the same single code string, so each call changes at most the role
        ''' that code names.
        ''' </summary>
        Sub AddUserProjectRoles(ByVal ProjectRoleCode As String)
        Sub RemoveUserProjectRoles(ByVal ProjectRoleCode As String)
#End Region

#Region "Properties"

        ReadOnly Property IsProjectRolesAssigned() As Boolean

        ''' <summary>
        ''' This is the only settable time-slip collection here; TACProjectOwnerTimeSlipList below
        ''' has the same type but is read-only.
        ''' </summary>
        Property UserDefinedTacProjectOwnerTimeSlips() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips

        Function GetObjectUniqueId(oldTimeslip As UserDefinedInfo.IUserDefinedTacProjectTimeSlip, timeSlipCollection As UserDefinedInfo.IUserDefinedTacProjectTimeSlips) As Integer

        ''' <summary>
        ''' Takes a Long id but returns an Integer position.
        ''' </summary>
        Function GetIndexOfTimeSlip(timeSlipId As Long) As Integer

        ReadOnly Property TACProjectOwnerTimeSlipList() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips


        ''' <summary>
        ''' All filters are strings except the two dates. Date is a value type, so a bound can't be
        ''' omitted, and passing Nothing yields Date.MinValue.
        ''' </summary>
        Sub FillTACProjectOwnerTimeSlipForReview(ByVal strProjectCode As String, ByVal strProjectType As String, ByVal strMemberId As String, ByVal strMemberName As String, ByVal strStaff As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal strStatus As String)

        Sub ResetTACProjectOwnerTimeSlipForReview()

        Sub AddTimeSlipReviewValidation()

#End Region
    End Interface

    Public Interface IPersonaSecurityUsers
        Inherits TIMSS.API.PersonaSecurityInfo.IPersonaSecurityUsers
    End Interface

#End Region

End Namespace
