' Service entry of a project type whose service code is accepted only when the service code list
' has a known entry for it. The list is fetched once per object on first use and kept in a field.
' ServiceCodeDesc looks up the stored code in that same list to produce a description.
Imports TIMSS.API.Core
Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo
Imports TIMSS.Common

Namespace UserDefinedInfo
    <Serializable()>
    Public Class UserDefinedTacProjectTypeService
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectTypeService
        Implements IUserDefinedTacProjectTypeService

#Region "Objects"

        ''' <summary>
        ''' Filled on the first read of ServiceCodeList and then reused for the object's lifetime,
        ''' since nothing here resets it.
        ''' </summary>
        Private _ServiceCodeList As ICodeList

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
                ' An entry with an empty Code counts as unknown and clears the service code, as
                ' Nothing does. Otherwise the trimmed input is stored.
                If Not ServiceCodeList(Trim(value)).Code = String.Empty Then
                    MyBase.ServiceCode = value.Trim
                Else
                    MyBase.ServiceCode = Nothing
                End If
            End Set
        End Property

        Public Overridable ReadOnly Property ServiceCodeList() As ICodeList Implements IUserDefinedTacProjectTypeService.ServiceCodeList
            Get
                If _ServiceCodeList Is Nothing Then
                    _ServiceCodeList = OBNORACommon.GetServiceCodes
                End If
                Return _ServiceCodeList
            End Get
        End Property

        ''' <summary>
        ''' A Nothing or empty ServiceCode gives an empty string. Otherwise the first entry whose
        ''' Code equals ServiceCode supplies the Description. With no match, FirstOrDefault returns
        ''' Nothing rather than an empty string.
        ''' </summary>
        Public ReadOnly Property ServiceCodeDesc() As String Implements IUserDefinedTacProjectTypeService.ServiceCodeDesc
            Get
                Dim strServiceDesc As String = String.Empty
                If ServiceCode <> String.Empty Then
                    strServiceDesc = (From oCodeEntry As ICodeEntry In ServiceCodeList Where oCodeEntry.Code = ServiceCode Select oCodeEntry.Description).FirstOrDefault
                End If
                Return strServiceDesc
            End Get
        End Property

#End Region

    End Class
End Namespace
