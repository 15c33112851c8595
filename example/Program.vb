' The start: does the host's part. It initializes the stand-in host on a database file, loads a small seed, and
' then works through the project's own classes as the host would: a new project of a type, saved and read back.
Imports TIMSS.API.Core
Imports TIMSS.API.User.UserDefinedInfo

Module Program

    Sub Main(args As String())
        ' The database path is the first argument when one is given, otherwise a fixed file in the
        ' temp folder. Any existing file is deleted first, so every run starts on an empty
        ' database before the seed is loaded.
        Dim file = If(args.Length > 0, args(0), IO.Path.Combine(IO.Path.GetTempPath(), "timss-example.db"))
        If IO.File.Exists(file) Then IO.File.Delete(file)
        TIMSS.Global.Initialize(file, "ADMIN", "ORG1", "UNIT1", "TIMSS.API.UserMSECPERSONIFY")
        ' Seed.sql is read from the program's output folder and sent as a single request. This
        ' happens before any collection is read, so the seeded rows are in place for the project
        ' created below.
        TIMSS.Global.App.GetData(New TIMSS.DataAccess.SimpleRequest("Seed", IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "Seed.sql")), Nothing))

        Dim projects = CType(TIMSS.Global.GetCollection("ORG1", "UNIT1", TIMSS.Enumerations.NamespaceEnum.USR, "UserDefinedTacProjects"), IUserDefinedTacProjects)
        Dim project = projects.AddNew()
        ' The code is given with leading and trailing spaces, but the read-back below filters on
        ' the exact text DEMO-1. The row is found there only if the stored code ends up trimmed.
        project.ProjectCode = " DEMO-1 "
        project.ProjectDescription = "Demonstration project"
        project.ProjectType = "CONSULTING"
        project.ProjectStartDate = New Date(2026, 1, 1)
        Console.WriteLine($"New project {project.ProjectCode} of type {project.ProjectType}, status {project.ProjectStatusString}")
        ' This loop lists the services and activities the new project holds right after its type
        ' is set, before anything is saved.
        For Each service As IUserDefinedTacProjectService In project.UserDefinedTacProjectServices
            Console.WriteLine($"  service {service.ServiceCode}: {String.Join(", ", service.UserDefinedTacProjectActivities.Cast(Of IUserDefinedTacProjectActivity)().Select(Function(a) a.ActivityCode))}")
        Next
        ' Save returns False and writes nothing when validation leaves issues. A database error
        ' rolls back the transaction and propagates out of Main.
        Console.WriteLine($"Saved: {CType(projects, BusinessObjectCollection).Save()}")

        ' A second, fresh collection is used so the project is read from the database rather than
        ' taken from the collection just saved.
        Dim saved = CType(TIMSS.Global.GetCollection("ORG1", "UNIT1", TIMSS.Enumerations.NamespaceEnum.USR, "UserDefinedTacProjects"), IUserDefinedTacProjects)
        saved.Filter.Add("ProjectCode", "DEMO-1")
        saved.Fill()
        ' If the filter matched no row, the collection is empty and saved(0) throws, so the run
        ' stops here when the save did not store the project.
        Dim read = saved(0)
        Console.WriteLine($"Read back project {read.ProjectId} {read.ProjectCode} ({read.ProjectDescription}), {read.ProjectType}, {read.ProjectStatusString}, from {read.ProjectStartDate:yyyy-MM-dd}")
        For Each service As IUserDefinedTacProjectService In read.UserDefinedTacProjectServices
            Console.WriteLine($"  service {service.ServiceCode}: {String.Join(", ", service.UserDefinedTacProjectActivities.Cast(Of IUserDefinedTacProjectActivity)().Select(Function(a) a.ActivityCode))}")
        Next
    End Sub

End Module
