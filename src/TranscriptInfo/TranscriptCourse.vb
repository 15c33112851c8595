Namespace TranscriptInfo

    ''' <summary>
    ''' Marked serializable; the SerializationInfo constructor lets the base class rebuild an
    ''' instance from serialized data.
    ''' </summary>
    <Serializable()>
    Public Class TranscriptCourse
        Inherits User.TranscriptInfo.TranscriptCourse
        Implements ITranscriptCourse


#Region " Construction "

        ''' <summary>
        ''' Constructs course from serialized data.
        ''' </summary>
        ''' <param name="info"></param>
        ''' <param name="context"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByRef Container As Core.IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByRef Container As Core.IBusinessObjectCollection, ByRef Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByRef Schema As Core.ISchema)
            MyBase.New(Schema)
        End Sub

#End Region
        ''' <summary>
        ''' Creates or Updates the web text for a given 
        ''' product using USR_USP_CREATE_WEB_TEXT stored procedure.
        ''' </summary> 
        ''' <returns></returns>
        ''' <remarks> </remarks>
        Public Function UpdateLinkedProductWebText(ByVal textTypeCode As String) As Boolean Implements ITranscriptCourse.UpdateLinkedProductWebText
            ' The user id comes from the persona of the current business context's org and org
            ' unit, while org and unit passed to the procedure come from this course.
            Return UpdateWebText(Me.OrganizationId, Me.OrganizationUnitId, Me.CourseCode, textTypeCode, TIMSS.Global.Personas(Me.BusinessContext.OrgId, Me.BusinessContext.OrgUnitId).UserId)
        End Function
        ''' <summary>
        ''' Creates or Updates the web text for a given 
        ''' product using USR_USP_CREATE_WEB_TEXT stored procedure.
        ''' </summary>
        ''' <param name="orgId">The Orgnization Id, Required.</param>
        ''' <param name="orgUnitId">The Organization Unit Id, Required.</param>
        ''' <param name="courseCode">The Product Code, Required.</param>
        ''' <param name="textTypeCode">The Web Text Type Code, Required.</param>
        ''' <param name="userId">The Persona Login User Id, Required</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function UpdateWebText(ByVal orgId As String, ByVal orgUnitId As String, ByVal courseCode As String, ByVal textTypeCode As String, ByVal userId As String) As Boolean
            Dim strError As String = String.Empty
            ' Starts as True and stays True when no ParameterReturnValues table comes back. A
            ' failed call, which returns no dataset, or a nonzero error number makes it False.
            Dim success As Boolean = True
            ' Save the web text for the specified course and text type
            Dim ospParam As New SqlObjects.StoredProcedureParameterItems
            ospParam.Add(New SqlObjects.StoredProcedureParameterItem("IP_ORG_ID", orgId, ParameterDirection.Input))
            ospParam.Add(New SqlObjects.StoredProcedureParameterItem("IP_ORG_UNIT_ID", orgUnitId, ParameterDirection.Input))
            ospParam.Add(New SqlObjects.StoredProcedureParameterItem("IP_COURSE_CODE", courseCode, ParameterDirection.Input))
            ospParam.Add(New SqlObjects.StoredProcedureParameterItem("IP_TEXT_TYPE_CODE", textTypeCode, ParameterDirection.Input))
            ospParam.Add(New SqlObjects.StoredProcedureParameterItem("IP_USER_ID", userId))
            ' Output values come back in the ParameterReturnValues table, not through these
            ' parameter items.
            ospParam.Add(New SqlObjects.StoredProcedureParameterItem("OP_ERROR_NO", "", ParameterDirection.Output))
            ospParam.Add(New SqlObjects.StoredProcedureParameterItem("OP_ERROR_MESSAGE", "", ParameterDirection.Output))
            Dim dsRet = TIMSS.OBNORACommon.ExecuteStoredProcedure("USR_USP_CREATE_WEB_TEXT", ospParam, strError)
            If dsRet IsNot Nothing AndAlso dsRet.Tables.Count > 0 AndAlso dsRet.Tables.Contains("ParameterReturnValues") Then
                ' Column 1 of row 0 is read as the error number. An empty value or "0" counts as
                ' success.
                If (String.IsNullOrEmpty((dsRet.Tables("ParameterReturnValues").Rows(0).Item(1)))) OrElse TIMSS.Common.Utilities.StringsEqual(dsRet.Tables("ParameterReturnValues").Rows(0).Item(1), "0") Then
                    success = True
                Else
                    ' Column 1 of row 1 is read as the error message. It is kept only in the local
                    ' strError, and callers receive just False.
                    strError = dsRet.Tables("ParameterReturnValues").Rows(1).Item(1)
                    success = False
                End If
            ElseIf dsRet Is Nothing Then
                success = False
            End If
            Return success
        End Function

    End Class

End Namespace
