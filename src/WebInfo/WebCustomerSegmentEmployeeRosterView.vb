' Exposes six read-only values of one roster row as typed properties, each fetched by name through
' the inherited Getter and converted with CStr or CBool. The names passed to Getter are the same
' names that WebCustomerSegmentEmployeeRosterViewList registers in its schema, so each property
' resolves only if the list has added the matching entry. The constructors add no logic and hand
' their arguments straight to the generated base class.
Imports TIMSS.API.Core
Imports System.Runtime.Serialization

Namespace WebInfo

    ''' <summary>
    ''' The Serializable attribute and the SerializationInfo constructor below are both needed for
    ''' runtime serializers to rebuild an instance.
    ''' </summary>
    <Serializable()> _
    Public Class WebCustomerSegmentEmployeeRosterView
        Inherits TIMSS.API.Generated.WebInfo.WebCustomerSegmentEmployeeRosterView
        Implements IWebCustomerSegmentEmployeeRosterView

#Region " Constructors "

        ''' <summary>
        ''' Constructor used during de-serialization.
        ''' </summary>
        ''' <param name="info">Holds the serialized object data.</param>
        ''' <param name="context">Contains the contextual information.</param>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Binds the item to an existing DataRow as well as to its owning collection.
        ''' </summary>
        Public Sub New(Container As IBusinessObjectCollection, Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As ISchema)
            MyBase.New(Schema)
        End Sub

#End Region

        Public Overridable ReadOnly Property CensusContactRelationshipCode As String _
        Implements IWebCustomerSegmentEmployeeRosterView.CensusContactRelationshipCode
            Get
                ' The key string must match the schema entry's Name exactly, so renaming either
                ' side alone breaks the lookup.
                Return CStr(Getter("CensusContactRelationshipCode"))
            End Get
        End Property

        Public Overridable ReadOnly Property CensusContactRelationshipCodeString As String _
        Implements IWebCustomerSegmentEmployeeRosterView.CensusContactRelationshipCodeString
            Get
                Return CStr(Getter("CensusContactRelationshipCodeString"))
            End Get
        End Property

        Public Overridable ReadOnly Property JobFunctionCodeString As String _
        Implements IWebCustomerSegmentEmployeeRosterView.JobFunctionCodeString
            Get
                Return CStr(Getter("JobFunctionCodeString"))
            End Get
        End Property

        Public Overridable ReadOnly Property HasOBNORAServicesRelationship As Boolean _
        Implements IWebCustomerSegmentEmployeeRosterView.HasOBNORAServicesRelationship
            Get
                ' If Getter returns Nothing, CBool yields False, so a missing value reads as no
                ' relationship.
                Return CBool(Getter("HasOBNORAServicesRelationship"))
            End Get
        End Property

        Public Overridable ReadOnly Property HasOBNORASurveyInfoRelationship As Boolean _
        Implements IWebCustomerSegmentEmployeeRosterView.HasOBNORASurveyInfoRelationship
            Get
                Return CBool(Getter("HasOBNORASurveyInfoRelationship"))
            End Get
        End Property

        Public Overridable ReadOnly Property HasOBNORAWebAccessRelationship As Boolean _
        Implements IWebCustomerSegmentEmployeeRosterView.HasOBNORAWebAccessRelationship
            Get
                Return CBool(Getter("HasOBNORAWebAccessRelationship"))
            End Get
        End Property

    End Class

End Namespace
