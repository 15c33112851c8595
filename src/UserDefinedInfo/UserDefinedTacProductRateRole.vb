' Extends the framework's TAC product rate role record with description lookups and a checked
' activity code. RoleCodeDesc turns the stored role code into display text from the RoleCode list.
' ActivityCodeDesc and the ActivityCode setter both use the cached activity code list, so reading
' the description or setting the code loads that list on first use.
Imports System.ComponentModel
Imports TIMSS.API.Core
Imports TIMSS.API.User
Imports TIMSS.API.User.UserDefinedInfo
Imports TIMSS.Common

Namespace UserDefinedInfo
    ''' <summary>
    '''This class inherits from a base class in Framework
    '''New properties and methods should be added to this class ONLY
    '''</summary> 
    <Serializable()> _
    Public Class UserDefinedTacProductRateRole
        Inherits User.UserDefinedInfo.UserDefinedTacProductRateRole
        Implements IUserDefinedTacProductRateRole

#Region "Class Inheritance"

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As IBusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As ISchema)
            MyBase.New(Schema)
        End Sub

#End Region


        ''' <summary>
        ''' Cache for each record, filled by ActivityCodeList on its first read and Nothing until
        ''' then, so read the property rather than the field.
        ''' </summary>
        Private _activityCodeList As ICodeList = Nothing

        Public ReadOnly Property RoleCodeDesc As String Implements IUserDefinedTacProductRateRole.RoleCodeDesc
            Get
                Dim sRoleCodeDesc As String = String.Empty

                If Not String.IsNullOrEmpty(RoleCodeString) Then
                    ' Looks up the description of the entry whose code equals RoleCodeString. When
                    ' no entry matches, FirstOrDefault yields Nothing, so the property returns
                    ' Nothing in that case but String.Empty when RoleCodeString is empty.
                    Dim oRoleCode = RoleCode.List.Where(Function(oCodeEntry As ICodeEntry) Utilities.StringsEqual(oCodeEntry.Code, RoleCodeString)).Select(Function(oCodeEntry) oCodeEntry.Description)
                    sRoleCodeDesc = oRoleCode.FirstOrDefault
                End If

                Return sRoleCodeDesc
            End Get
        End Property

        Public Overridable ReadOnly Property ActivityCodeList As ICodeList Implements IUserDefinedTacProductRateRole.ActivityCodeList
            Get
                ' GetActivityCodes is called lazily, on the first read, because this property is
                ' bound to a control (ComboBox).
                If _activityCodeList Is Nothing Then

                    ' After this assignment, every later read on this record returns the same list
                    ' object without calling GetActivityCodes again.
                    _activityCodeList = OBNORACommon.GetActivityCodes(Nothing)

                End If

                Return _activityCodeList
            End Get
        End Property

        Public ReadOnly Property ActivityCodeDesc As String Implements IUserDefinedTacProductRateRole.ActivityCodeDesc
            Get
                Dim sActivityCodeDesc As String = String.Empty

                If Not String.IsNullOrEmpty(ActivityCode) Then
                    ' Reading ActivityCodeList here can set off the lazy load, and the description
                    ' then comes from the list cached for this record.
                    sActivityCodeDesc = OBNORACommon.GetActivityCodeDesc(ActivityCode, ActivityCodeList)
                End If

                Return sActivityCodeDesc
            End Get
        End Property

        <Bindable(True)>
        Public Overrides Property ActivityCode() As String
            Get
                Return MyBase.ActivityCode
            End Get
            Set
                ' A trimmed code, or Nothing, that finds an entry with an empty code stores
                ' Nothing, so only codes in the list are kept.
                Dim oCodeEntry As ICodeEntry = ActivityCodeList.Item(Trim(value))

                ' For example, a value of " ABC " is looked up as "ABC", and if the entry found
                ' has a non-empty code, "ABC" is stored. value.Trim() is only reached once such an
                ' entry was found.
                If Not String.IsNullOrEmpty(oCodeEntry.Code) Then
                    MyBase.ActivityCode = value.Trim()
                Else
                    MyBase.ActivityCode = Nothing
                End If


            End Set
        End Property

    End Class

End Namespace
