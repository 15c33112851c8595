Imports TIMSS.API.UserMSECPERSONIFY.UserDefinedInfo

Public Class ProjectTests

    Private Const Seed As String = "
INSERT INTO APP_CODE (SUBSYSTEM, TYPE, CODE, DESCR, OPTION_3) VALUES ('USR', 'PROJECT_STATUS', 'PENDING_APPROVAL', 'Pending', 'N'), ('USR', 'PROJECT_STATUS', 'CLOSED', 'Closed', 'Y');
INSERT INTO USR_TAC_SERVICE_CODE (ORG_ID, SERVICE_CODE, DESCRIPTION) VALUES ('ORG1', 'AUDIT', 'Audit'), ('ORG1', 'TRAIN', 'Training');
INSERT INTO USR_TAC_ACTIVITY_CODE (SERVICE_CODE, ACTIVITY_CODE, DESCRIPTION) VALUES ('AUDIT', 'FIELD', 'Field work'), ('AUDIT', 'REPORT', 'Report'), ('TRAIN', 'CLASS', 'Class');
INSERT INTO USR_TAC_PROJECT_TYPE (PROJECT_TYPE_ID, PROJECT_TYPE_CODE) VALUES (1, 'CONSULTING');
INSERT INTO USR_TAC_PROJECT_TYPE_SERVICE (PROJECT_TYPE_ID, SERVICE_CODE) VALUES (1, 'AUDIT'), (1, 'TRAIN');
INSERT INTO USR_TAC_PROJECT_TYPE_ACTIVITY (PROJECT_TYPE_ID, SERVICE_CODE, ACTIVITY_CODE) VALUES (1, 'AUDIT', 'FIELD'), (1, 'AUDIT', 'REPORT'), (1, 'TRAIN', 'CLASS');
"

    <Fact>
    Public Sub NewProjectGetsItsTypesServicesAndActivitiesAndSaves()
        Start(Seed)
        Dim projects = Collection(Of UserDefinedTacProjects)("UserDefinedTacProjects")
        Dim project = CType(projects.AddNew(), UserDefinedTacProject)
        project.ProjectCode = " P1 "
        project.ProjectType = "CONSULTING"

        Assert.Equal("P1", project.ProjectCode)
        Assert.Equal("PENDING_APPROVAL", project.ProjectStatusString)
        Assert.Equal({"AUDIT", "TRAIN"}, project.UserDefinedTacProjectServices.Cast(Of UserDefinedTacProjectService)().Select(Function(s) s.ServiceCode))
        Assert.True(Save(projects))
        Assert.Equal("AUDIT FIELD,AUDIT REPORT,TRAIN CLASS", Text("SELECT group_concat(SERVICE_CODE || ' ' || ACTIVITY_CODE) FROM (SELECT * FROM USR_TAC_PROJECT_ACTIVITY ORDER BY 1, 2, 3)"))
        Assert.Equal("P1", Text("SELECT PROJECT_CODE FROM USR_TAC_PROJECT"))
    End Sub

End Class
