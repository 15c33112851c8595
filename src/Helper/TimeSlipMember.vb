' Holds the member and subsidiary customer keys read from the first row of a data set's first
' table. Objects are built through the shared NewTimeSlipMember factory.
Imports TIMSS.API.Core
Namespace Helper
    <Serializable()> _
Public Class TimeSlipMember

        Public Property MemberMasterCustomerId As String
        Public Property MemberSubCustomerId As Integer
        Public Property SubsidiaryMasterCustomerId As String
        Public Property SubsidiarySubCustomerId As Integer


        ''' <summary>
        ''' Returns a new object even for a Nothing or empty data set, with unset keys left at
        ''' Nothing and 0. Each sub ID is parsed only when its master ID is non-empty, so a blank
        ''' master leaves the sub at 0. A non-numeric sub ID makes Int32.Parse throw.
        ''' </summary>
        Public Shared Function NewTimeSlipMember(ByVal ds As DataSet) As TimeSlipMember
            Dim oTimeSlipMember As TimeSlipMember = Nothing
            oTimeSlipMember = New TimeSlipMember()
            If oTimeSlipMember IsNot Nothing AndAlso ds IsNot Nothing Then
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        If Not String.IsNullOrEmpty(ds.Tables(0).Rows(0)("MEMBER_MASTER_CUSTOMER_ID").ToString()) Then
                            oTimeSlipMember.MemberMasterCustomerId = ds.Tables(0).Rows(0)("MEMBER_MASTER_CUSTOMER_ID").ToString()
                            oTimeSlipMember.MemberSubCustomerId = Int32.Parse(ds.Tables(0).Rows(0)("MEMBER_SUB_CUSTOMER_ID"))
                        End If
                        If Not String.IsNullOrEmpty(ds.Tables(0).Rows(0)("SUBSIDIARY_MASTER_CUSTOMER_ID").ToString()) Then
                            oTimeSlipMember.SubsidiaryMasterCustomerId = ds.Tables(0).Rows(0)("SUBSIDIARY_MASTER_CUSTOMER_ID").ToString()
                            oTimeSlipMember.SubsidiarySubCustomerId = Int32.Parse(ds.Tables(0).Rows(0)("SUBSIDIARY_SUB_CUSTOMER_ID"))
                        End If
                    End If
                End If
            End If
            Return oTimeSlipMember
        End Function

    End Class
End Namespace
