' Extends the base project rate-code collection only so that AddNew attaches each new rate-code
' row to the shared dataset; the four constructors forward unchanged to the base.
Imports TIMSS.API.Core
Imports System.Runtime.Serialization

Namespace UserDefinedInfo

    <Serializable()> Public Class UserDefinedTacProjectRateCodes
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectRateCodes

#Region "Constructors"

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub
#End Region

#Region "Methods"

        Public Overrides Function AddNew() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectRateCode
            Dim oUserDefinedTacProjectRateCode As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectRateCode
            oUserDefinedTacProjectRateCode = MyBase.AddNew()

            ' Adding a Detached row to the dataset table of the same name marks it Added so it is
            ' saved; skipping attached rows avoids the exception a second add raises.
            If oUserDefinedTacProjectRateCode.SourceRow.RowState = DataRowState.Detached Then
                Me.Dataset.Tables(oUserDefinedTacProjectRateCode.SourceRow.Table.TableName).Rows.Add(oUserDefinedTacProjectRateCode.SourceRow)
            End If
            Return oUserDefinedTacProjectRateCode
        End Function


#End Region
    End Class

End Namespace
