' Activity entry of a project type whose activity code is checked against a code list that depends
' on its service code. The list is loaded lazily for the current ServiceCode and cached in a
' field. The ServiceCode setter drops the cache when the code changes, so the next read reloads
' it. Because the ActivityCode setter validates against that list, ServiceCode should be set
' before ActivityCode.
Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo
Imports TIMSS.Common

Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacProjectTypeActivity
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTypeActivity
        Implements IUserDefinedTacProjectTypeActivity

#Region "Objects"

        ''' <summary>
        ''' Cached activity codes for the service code in force when the list was loaded; Nothing
        ''' means the list has not been loaded yet.
        ''' </summary>
        Private _ActivityCodeList As ICodeList

#End Region


#Region "Constructors"

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByRef Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByRef Container As IBusinessObjectCollection, ByRef Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByRef Schema As ISchema)
            MyBase.New(Schema)
        End Sub

#End Region

#Region "Properties"

        <ComponentModel.Bindable(True)> _
        Public Overrides Property ServiceCode() As String
            Get
                Return MyBase.ServiceCode
            End Get
            Set(ByVal value As String)
                ' Compares with the trimmed value before storing it. Setting the same code again
                ' keeps the cached list, while a different code forces a reload on next use.
                If Not Utilities.StringsEqual(MyBase.ServiceCode, value.Trim) Then
                    _ActivityCodeList = Nothing
                End If
                MyBase.ServiceCode = value.Trim

            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overrides Property ActivityCode() As String
            Get
                Return MyBase.ActivityCode
            End Get
            Set(ByVal value As String)
                ' The list is indexed by the trimmed code. An entry whose Code is empty marks an
                ' unknown activity, and the stored code is then cleared to Nothing.
                If ActivityCodeList(Trim(value)).Code <> String.Empty Then
                    MyBase.ActivityCode = value.Trim
                Else
                    MyBase.ActivityCode = Nothing
                End If
            End Set
        End Property

        Public Overridable ReadOnly Property ActivityCodeList() As ICodeList Implements IUserDefinedTacProjectTypeActivity.ActivityCodeList
            Get
                If _ActivityCodeList Is Nothing Then
                    _ActivityCodeList = OBNORACommon.GetActivityCodes(ServiceCode)
                End If
                Return _ActivityCodeList
            End Get
        End Property

        Public Overridable ReadOnly Property ActivityCodeDesc() As String Implements IUserDefinedTacProjectTypeActivity.ActivityCodeDesc
            Get
                Dim strActivityDesc As String = String.Empty
                ' In Visual Basic an unset ActivityCode, whether Nothing or empty, compares equal
                ' to String.Empty. The description therefore stays empty and no lookup is made.
                If ActivityCode <> String.Empty Then
                    strActivityDesc = OBNORACommon.GetActivityCodeDesc(ActivityCode, ActivityCodeList)
                End If
                Return strActivityDesc
            End Get
        End Property

#End Region

    End Class
End Namespace
