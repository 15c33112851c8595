' Stand-in for the TIMSS API: the host's services (Global, App, CacheLoader, cached application data).
Imports System.IO
Imports System.Reflection
Imports TIMSS.API.Core
Imports TIMSS.Enumerations
Imports TIMSS.SqlObjects

Namespace TIMSS

    ''' <summary>The signed-in user and business context.</summary>
    Public Class Context
        Public Property UserId As String
        Public Property OrgId As String
        Public Property OrgUnitId As String
    End Class

    Public Class ApplicationRuntimeParameters
        Public Property DefaultMaxQuerySize As Integer = 500
    End Class

    Public Class Application
        Public ReadOnly Property Context As New Context()
        Public ReadOnly Property ApplicationRuntimeParameters As New ApplicationRuntimeParameters()

        Public Function ServerDateTime() As Date
            Return Date.Now
        End Function

        ''' <summary>Runs a select or exists request; never throws on a SQL error.</summary>
        Public Function Execute(request As ISelectRequest) As IQueryResult
            Return CType(request, SelectRequest).Run()
        End Function

        ''' <summary>Runs a stored procedure; never throws on a SQL error.</summary>
        Public Function Execute(request As QueryRequest) As IQueryResult
            Return request.Run()
        End Function

        Public Function GetData(request As DataAccess.SimpleRequest) As DataAccess.DataResult
            Dim result = QueryResult.Run(Sub(r) r.DataSet = request.Execute())
            Return New DataAccess.DataResult(result.DataSet)
        End Function
    End Class

    ''' <summary>The signed-in user as a persona, with the access points granted in PSM_USER_ACCESS_POINT.</summary>
    Public Class Persona
        Public ReadOnly Property UserId As String
        Friend Sub New(userId As String)
            Me.UserId = userId
        End Sub
        Public Function HasAccesspointPermission(accessPoint As String) As Boolean
            Return HostDb.Query("SELECT 1 FROM PSM_USER_ACCESS_POINT WHERE USER_ID = @p0 AND ACCESS_POINT = @p1", UserId, accessPoint).Rows.Count > 0
        End Function
    End Class

    Public Module [Global]

        Public ReadOnly Property App As New Application()
        Private ReadOnly _handedOut As New Dictionary(Of String, Long)(StringComparer.OrdinalIgnoreCase)

        Friend ReadOnly Property Context As Context
            Get
                Return App.Context
            End Get
        End Property

        ''' <summary>The stand-in's own hook: how the host answers an issue that asks for a response (Nothing: unanswered).</summary>
        Public Property IssueResponder As Func(Of Validation.IssueBase, Validation.IssueResponse)

        ''' <summary>
        ''' The stand-in's own initializer: opens the SQLite database, creates the host's tables (Host.sql)
        ''' and the project's (Database/Schema.sql, procedures in Database/), signs the user in, and names
        ''' the customization layer whose classes are created first.
        ''' </summary>
        Public Sub Initialize(databaseFile As String, userId As String, orgId As String, orgUnitId As String, customizationLayer As String)
            HostDb.Open(databaseFile)
            HostDb.ScriptFolder = Path.Combine(AppContext.BaseDirectory, "Database")
            HostDb.RunScript(Path.Combine(AppContext.BaseDirectory, "Host.sql"))
            HostDb.RunScript(Path.Combine(HostDb.ScriptFolder, "Schema.sql"))
            App.Context.UserId = userId
            App.Context.OrgId = orgId
            App.Context.OrgUnitId = orgUnitId
            TypeResolver.Layer = Assembly.Load(customizationLayer)
            _handedOut.Clear()
            IssueResponder = Nothing
        End Sub

        Public Function ServerDateTime() As Date
            Return App.ServerDateTime()
        End Function

        Public Function GetCollection(orgId As String, orgUnitId As String, ns As NamespaceEnum, name As String) As IBusinessObjectCollection
            Return CType(Activator.CreateInstance(TypeResolver.Find("UserDefinedInfo", name), orgId, orgUnitId), IBusinessObjectCollection)
        End Function

        Public Function GetCollectionReadOnly(orgId As String, orgUnitId As String, ns As NamespaceEnum, name As String) As IBusinessObjectCollection
            Return GetCollection(orgId, orgUnitId, ns, name)
        End Function

        Public Function Personas(orgId As String, orgUnitId As String) As Persona
            Return New Persona(App.Context.UserId)
        End Function

        ''' <summary>A number above the column's highest value and above every number handed out before.</summary>
        Public Function NextNumber(table As String, column As String) As Long
            Dim t = HostDb.Query($"SELECT COALESCE(MAX(CAST({column} AS INTEGER)), 0) FROM {table}")
            Dim key = table & "." & column
            Dim last As Long = 0
            _handedOut.TryGetValue(key, last)
            Dim result = Math.Max(CLng(t.Rows(0)(0)), last) + 1
            _handedOut(key) = result
            Return result
        End Function

    End Module

    ''' <summary>Creates the most derived class: the customization layer's, then User, then Base/Generated.</summary>
    Friend Module TypeResolver

        Friend Layer As Assembly

        Friend Function Resolve(type As Type) As Type
            Dim name = type.Name
            If type.IsInterface AndAlso name.StartsWith("I") Then name = name.Substring(1)
            Return Find(type.Namespace.Split("."c).Last(), name)
        End Function

        Friend Function Find(area As String, name As String) As Type
            Dim found = Layer?.GetTypes().FirstOrDefault(Function(t) t.Name = name AndAlso t.Namespace IsNot Nothing AndAlso t.Namespace.EndsWith("." & area))
            If found IsNot Nothing Then Return found
            For Each ns In {"TIMSS.API.User.", "TIMSS.API.Base.", "TIMSS.API.Generated."}
                found = GetType(TypeResolver).Assembly.GetType(ns & area & "." & name)
                If found IsNot Nothing AndAlso Not found.IsInterface Then Return found
            Next
            Throw New TypeLoadException($"No class for {area}.{name}")
        End Function

    End Module

    Public Class CacheFilterItem
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object
        Public Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub
    End Class

    Public Class CacheLoader

        ''' <summary>
        ''' The most derived collection filled with the rows whose properties equal every filter item. An
        ''' item that names no property is a constant test that holds when its name equals its value.
        ''' </summary>
        Public Shared Function LoadBOCFromCache(type As Type, filters As CacheFilterItem()) As IBusinessObjectCollection
            Dim list = CType(Activator.CreateInstance(TypeResolver.Resolve(type), [Global].Context.OrgId, [Global].Context.OrgUnitId), BusinessObjectCollection)
            For Each f In If(filters, Array.Empty(Of CacheFilterItem)())
                If list.Schema.ContainsProperty(f.Name) Then
                    list.Filter.Add(f.Name, f.Value)
                ElseIf Not Equals(f.Name, Convert.ToString(f.Value)) Then
                    Return list
                End If
            Next
            list.Fill()
            Return list
        End Function

    End Class

End Namespace

Namespace TIMSS.API

    Public Class ApplicationOrganization
        Public Property CurrencyCodeString As String
    End Class

    ''' <summary>Application codes, subcodes and the organization's currency, read from APP_CODE, APP_SUBCODE and ORGANIZATION.</summary>
    Public Class CachedApplicationData

        Public Shared ReadOnly Property ApplicationDataCache As New CachedApplicationData()

        Public Function ApplicationCodes(subsystem As String, type As String) As ApplicationInfo.IApplicationCodes
            Return CType(CacheLoader.LoadBOCFromCache(GetType(ApplicationInfo.IApplicationCodes), {New CacheFilterItem("Subsystem", subsystem), New CacheFilterItem("Type", type)}), ApplicationInfo.IApplicationCodes)
        End Function

        Public Function ApplicationCode(subsystem As String, type As String, code As String) As ApplicationInfo.IApplicationCode
            Dim list = CacheLoader.LoadBOCFromCache(GetType(ApplicationInfo.IApplicationCodes), {New CacheFilterItem("Subsystem", subsystem), New CacheFilterItem("Type", type), New CacheFilterItem("Code", code)})
            Return If(list.Count > 0, CType(list(0), ApplicationInfo.IApplicationCode), Nothing)
        End Function

        Public Function ApplicationSubCodes(subsystem As String, type As String, code As String) As ApplicationInfo.IApplicationSubcodes
            Return CType(CacheLoader.LoadBOCFromCache(GetType(ApplicationInfo.IApplicationSubcodes), {New CacheFilterItem("Subsystem", subsystem), New CacheFilterItem("Type", type), New CacheFilterItem("Code", code)}), ApplicationInfo.IApplicationSubcodes)
        End Function

        Public Function ApplicationOrganization(orgId As String) As ApplicationOrganization
            Dim t = HostDb.Query("SELECT CURRENCY_CODE FROM ORGANIZATION WHERE ORG_ID = @p0", orgId)
            Return New ApplicationOrganization() With {.CurrencyCodeString = If(t.Rows.Count > 0, CStr(t.Rows(0)(0)), Nothing)}
        End Function

    End Class

End Namespace
