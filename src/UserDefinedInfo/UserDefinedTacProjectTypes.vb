' Extends the framework's TAC project types collection so that ProjectTypeCode can be entered when
' a row is inserted but is locked once the row exists. The constructors only pass their arguments
' to the base class.
Imports TIMSS.API.Core
Imports TIMSS.API.User
Imports TIMSS.API.User.UserDefinedInfo

Namespace UserDefinedInfo

    ''' <summary>
    ''' This class inherits from a base class in Framework
    ''' New properties and methods should be added to this class ONLY
    ''' </summary>
    <Serializable()> _
    Public Class UserDefinedTacProjectTypes
        Inherits User.UserDefinedInfo.UserDefinedTacProjectTypes

#Region "Class Inheritance"

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

#End Region

#Region "Initialization"

        Protected Overrides Sub InitializeSchema()
            MyBase.InitializeSchema()

            ' The flags change only when the schema has a ProjectTypeCode entry of type
            ' StringValuePropertyInfo; otherwise the base settings stay as they are.
            ' MyBase.InitializeSchema runs first so that the entry exists to be adjusted.
            If Schema("ProjectTypeCode") IsNot Nothing AndAlso TypeOf (Schema("ProjectTypeCode")) Is StringValuePropertyInfo Then
                Schema("ProjectTypeCode").IsReadOnly.OnInsert = False
                Schema("ProjectTypeCode").IsReadOnly.OnUpdate = True
            End If

        End Sub

#End Region

    End Class

End Namespace
