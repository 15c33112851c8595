' Extends the framework's TAC service codes collection in three ways. ServiceCode is writable on
' insert but read-only on update, and AddNew makes sure each new item's row sits in the
' collection's dataset. GetObjectUniqueId finds an item's id by its organization and service code.
Imports TIMSS.API.Core
Imports TIMSS.API.User.UserDefinedInfo
Imports TIMSS.Common


Namespace UserDefinedInfo

    ''' <summary>
    '''This class inherits from a base class in Framework
    '''New properties and methods should be added to this class ONLY
    '''</summary> 
    <Serializable()> Public Class UserDefinedTacServiceCodes
        Inherits User.UserDefinedInfo.UserDefinedTacServiceCodes
        Implements UserDefinedInfo.IUserDefinedTacServiceCodes

#Region "Class Inheritance"

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)

        End Sub

        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

#End Region

#Region "Initialization"

        Protected Overrides Sub InitializeSchema()
            MyBase.InitializeSchema()

            ' The entry is adjusted only if it exists and is a StringValuePropertyInfo, and only
            ' after MyBase.InitializeSchema has built it.
            If Schema("ServiceCode") IsNot Nothing AndAlso TypeOf (Schema("ServiceCode")) Is StringValuePropertyInfo Then
                Schema("ServiceCode").IsReadOnly.OnInsert = False
                Schema("ServiceCode").IsReadOnly.OnUpdate = True
            End If

        End Sub

#End Region

        Public Overrides Function AddNew() As User.UserDefinedInfo.IUserDefinedTacServiceCode
            Dim oUserDefinedTacServiceCode As User.UserDefinedInfo.IUserDefinedTacServiceCode = MyBase.AddNew()

            ' A Detached row belongs to no table yet, so it is added to the dataset table with the
            ' same name. A row that is already attached is left alone, so it is not added twice.
            If oUserDefinedTacServiceCode.SourceRow.RowState = DataRowState.Detached Then
                Dataset.Tables(oUserDefinedTacServiceCode.SourceRow.Table.TableName).Rows.Add(oUserDefinedTacServiceCode.SourceRow)
            End If

            Return oUserDefinedTacServiceCode
        End Function

        Public Function GetObjectUniqueId(orgId As String, serviceCode As String) As Integer Implements UserDefinedInfo.IUserDefinedTacServiceCodes.GetObjectUniqueId
            Dim iServiceCodeObjectUniqueId As Integer = 0

            ' An empty collection skips the query and returns 0. FirstOrDefault also gives 0 when
            ' no item matches both the organization id and the service code, and the first match
            ' wins if several do.
            If Count > 0 Then
                iServiceCodeObjectUniqueId = (From oServiceCode As IUserDefinedTacServiceCode In Me
                                      Where Utilities.StringsEqual(oServiceCode.OrganizationId, orgId, True) _
                                       AndAlso Utilities.StringsEqual(oServiceCode.ServiceCode, serviceCode, True)
                                      Select oServiceCode.ObjectUniqueId).FirstOrDefault
            End If

            Return iServiceCodeObjectUniqueId
        End Function
    End Class
End Namespace
