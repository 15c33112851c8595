' Extends the framework's TAC staff project roles collection so that AddNew places each new role's
' row into the collection's dataset. The constructors only forward to the base class.
Imports TIMSS.API.Core
Imports TIMSS.API.User
Imports TIMSS.API.User.UserDefinedInfo

Namespace UserDefinedInfo

    ''' <summary>
    '''This class inherits from a base class in Framework
    '''New properties and methods should be added to this class ONLY
    '''</summary> 
    <Serializable()> _
 Public Class UserDefinedTacStaffProjectRoles
        Inherits User.UserDefinedInfo.UserDefinedTacStaffProjectRoles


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

        Public Overrides Function AddNew() As User.UserDefinedInfo.IUserDefinedTacStaffProjectRole
            Dim oUserDefinedTacStaffProjectRole As User.UserDefinedInfo.IUserDefinedTacStaffProjectRole = MyBase.AddNew()

            ' Only a Detached row, which belongs to no table yet, is added to the dataset table
            ' named like its own table. Without this step, the new role's row would not be in the
            ' dataset. An attached row is skipped so that it is not added twice.
            If oUserDefinedTacStaffProjectRole.SourceRow.RowState = DataRowState.Detached Then
                Dataset.Tables(oUserDefinedTacStaffProjectRole.SourceRow.Table.TableName).Rows.Add(oUserDefinedTacStaffProjectRole.SourceRow)
            End If

            Return oUserDefinedTacStaffProjectRole
        End Function

#End Region

    End Class
End Namespace
