#Region "Namespaces"

Imports TIMSS.API.Core

#End Region

Namespace WebInfo

#Region "Interfaces"

    Public Interface IWebCustomerSegmentEmployeeRosterView
        Inherits TIMSS.API.WebInfo.IWebCustomerSegmentEmployeeRosterView

#Region "Methods"

#End Region

#Region "Properties"

        ''' <summary>
        ''' This and CensusContactRelationshipCode both return String. The interface does not say
        ''' how they differ, so check the implementation before using one in place of the other.
        ''' </summary>
        ReadOnly Property CensusContactRelationshipCodeString() As String

        ReadOnly Property CensusContactRelationshipCode() As String

        ReadOnly Property JobFunctionCodeString() As String

        ''' <summary>
        ''' Determine weather the employee has a contact relationship for OBNORA-Services code or not.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property HasOBNORAServicesRelationship() As Boolean

        ''' <summary>
        ''' Determine weather the employee has a contact relationship for OBNORA-SurveyInfo code or not.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property HasOBNORASurveyInfoRelationship() As Boolean
        ''' <summary>
        ''' Determine weather the employee has a contact relationship for OBNORA-WebAccess code or not.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property HasOBNORAWebAccessRelationship() As Boolean

#End Region

    End Interface

#End Region

End Namespace
