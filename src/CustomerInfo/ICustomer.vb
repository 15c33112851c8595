' Extends the platform customer contract with read-only solicitation flags and two time-slip
' views. Code holding this type sees both the base customer members and these additions.
#Region "Namespaces"

Imports System.Collections.Generic
Imports System.Data
Imports TIMSS.API.UserMSECPERSONIFY.OrderInfo
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo

#End Region

Namespace CustomerInfo

#Region "Interfaces"

    Public Interface ICustomer
        Inherits TIMSS.API.CustomerInfo.ICustomer

#Region "Properties"

        ReadOnly Property CanShowSolicitationBlockedMessage() As Boolean

        ReadOnly Property AllowSolicitationControlToEmployee() As Boolean

        ReadOnly Property TimeSlipsForMainPage() As DataSet

        ''' <summary>
        ''' Unlike TimeSlipsForMainPage, which returns an untyped DataSet, this returns typed
        ''' time-slip objects.
        ''' </summary>
        ReadOnly Property TimeSlipsForDetailPage() As List(Of UserDefinedTacProjectTimeSlip)

#End Region

    End Interface

#End Region

End Namespace
