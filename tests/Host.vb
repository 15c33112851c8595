Imports TIMSS.API.Core

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Does the host's part for a test: a fresh database with a seed, and the collections the host hands out.</summary>
Friend Module Host

    Friend Const Org As String = "ORG1"
    Friend Const Unit As String = "UNIT1"

    ''' <summary>Initializes the stand-in on a new database file as user ADMIN and runs the seed SQL.</summary>
    Friend Sub Start(Optional seed As String = Nothing)
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), $"timss-test-{Guid.NewGuid():N}.db")
        TIMSS.Global.Initialize(file, "ADMIN", Org, Unit, "TIMSS.API.UserMSECPERSONIFY")
        If seed IsNot Nothing Then Sql(seed)
    End Sub

    ''' <summary>Runs SQL as the host's database would, returning the rows of its first statement.</summary>
    Friend Function Sql(text As String) As DataTable
        Return TIMSS.Global.App.GetData(New TIMSS.DataAccess.SimpleRequest("Sql", text, Nothing)).Unpack().Tables(0)
    End Function

    ''' <summary>The first value of a query as text, Nothing without a row.</summary>
    Friend Function Text(query As String) As String
        Dim t = Sql(query)
        Return If(t.Rows.Count = 0, Nothing, Convert.ToString(t.Rows(0)(0)))
    End Function

    Friend Function Collection(Of T)(name As String) As T
        Return CType(CObj(TIMSS.Global.GetCollection(Org, Unit, TIMSS.Enumerations.NamespaceEnum.USR, name)), T)
    End Function

    Friend Function Save(list As Object) As Boolean
        Return CType(list, BusinessObjectCollection).Save()
    End Function

End Module
