' Stand-in for the TIMSS API: SQL request objects and data-access requests, run on the SQLite host database.
Imports System.Text
Imports System.Text.RegularExpressions

Namespace TIMSS.Interfaces

    Public Interface IRequest
    End Interface

    Public Interface IRequestSet
        Inherits IEnumerable(Of IRequest)
        Sub Add(request As IRequest)
    End Interface

End Namespace

Namespace TIMSS.SqlObjects

    Public Enum QueryOperatorType
        Equals
        NotEqual
        GreaterThan
        GreaterThanEquals
        GreaterThanOrEqual
        LessThanEquals
        LessThanOrEqual
        IsNull
    End Enum

    Public Enum ConjunctionType
        [And]
        [Or]
    End Enum

    Public Interface IQueryResult
        ReadOnly Property Success As Boolean
        ReadOnly Property DataSet As DataSet
        ReadOnly Property ValidationMessages As List(Of String)
    End Interface

    Public Class QueryResult
        Implements IQueryResult
        Public Property Success As Boolean Implements IQueryResult.Success
        Public Property DataSet As New DataSet() Implements IQueryResult.DataSet
        ''' <summary>Nothing until there is a message.</summary>
        Public Property ValidationMessages As List(Of String) Implements IQueryResult.ValidationMessages

        ''' <summary>Runs the action; a failure becomes Success = False with its message.</summary>
        Friend Shared Function Run(action As Action(Of QueryResult)) As QueryResult
            Dim result As New QueryResult()
            Try
                action(result)
                result.Success = True
            Catch ex As Exception
                result.ValidationMessages = New List(Of String) From {ex.Message}
            End Try
            Return result
        End Function
    End Class

    Public Class ResultColumns
        Inherits List(Of KeyValuePair(Of String, String))
        Public Overloads Sub Add(column As String, Optional [alias] As String = Nothing)
            Add(New KeyValuePair(Of String, String)(column, If([alias], column)))
        End Sub
    End Class

    Public Class TableItem
        Public ReadOnly Property Name As String
        Public ReadOnly Property [Alias] As String
        Public ReadOnly Property ResultColumns As New ResultColumns()
        Public Sub New(name As String, [alias] As String)
            Me.Name = name
            Me.Alias = If([alias], name)
        End Sub
    End Class

    Public Class TableItems
        Inherits List(Of TableItem)
        Public Overloads Sub Add(name As String, Optional [alias] As String = Nothing)
            Add(New TableItem(name, [alias]))
        End Sub
        Default Public Overloads ReadOnly Property Item(name As String) As TableItem
            Get
                Return Me.First(Function(t) String.Equals(t.Alias, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class ColumnJoins
        Inherits List(Of KeyValuePair(Of String, String))
        Public Overloads Sub Add(leftColumn As String, rightColumn As String)
            Add(New KeyValuePair(Of String, String)(leftColumn, rightColumn))
        End Sub
    End Class

    Public Class TableJoin
        Public ReadOnly Property Name As String
        Public ReadOnly Property LeftTable As String
        Public ReadOnly Property RightTable As String
        Public ReadOnly Property ColumnJoins As New ColumnJoins()
        Public Sub New(name As String, leftTable As String, rightTable As String)
            Me.Name = name
            Me.LeftTable = leftTable
            Me.RightTable = rightTable
        End Sub
    End Class

    Public Class TableJoins
        Inherits List(Of TableJoin)
        Public Overloads Sub Add(name As String, leftTable As String, rightTable As String)
            Add(New TableJoin(name, leftTable, rightTable))
        End Sub
        Default Public Overloads ReadOnly Property Item(name As String) As TableJoin
            Get
                Return Me.First(Function(j) String.Equals(j.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class ParameterItem
        Public Property TableName As String
        Public Property ColumnName As String
        Public Property Name As String
        Public Property Value As Object
        Public Property Direction As ParameterDirection
        Public Property QueryOperator As QueryOperatorType
        Public Property ConjunctionType As ConjunctionType
        Public Property ParentheseOpen As Boolean
        Public Property ParentheseClose As Boolean
        Public Sub New(tableName As String, columnName As String, name As String, value As Object,
                       Optional direction As ParameterDirection = ParameterDirection.Input,
                       Optional queryOperator As QueryOperatorType = QueryOperatorType.Equals,
                       Optional conjunctionType As ConjunctionType = ConjunctionType.And,
                       Optional parentheseOpen As Boolean = False, Optional parentheseClose As Boolean = False)
            Me.TableName = tableName
            Me.ColumnName = columnName
            Me.Name = name
            Me.Value = value
            Me.Direction = direction
            Me.QueryOperator = queryOperator
            Me.ConjunctionType = conjunctionType
            Me.ParentheseOpen = parentheseOpen
            Me.ParentheseClose = parentheseClose
        End Sub
    End Class

    Public Class ParameterItems
        Inherits List(Of ParameterItem)
        Public Overloads Sub Add(tableName As String, columnName As String, name As String, value As Object,
                                 Optional direction As ParameterDirection = ParameterDirection.Input,
                                 Optional queryOperator As QueryOperatorType = QueryOperatorType.Equals)
            Add(New ParameterItem(tableName, columnName, name, value, direction, queryOperator))
        End Sub
        Default Public Overloads ReadOnly Property Item(name As String) As ParameterItem
            Get
                Return Me.First(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class OrderByColumns
        Inherits List(Of Tuple(Of String, String, Boolean))
        Public Overloads Sub Add(tableName As String, columnName As String, ascending As Boolean)
            Add(Tuple.Create(tableName, columnName, ascending))
        End Sub
    End Class

    Public Interface ISelectRequest
        ReadOnly Property Name As String
        ReadOnly Property Tables As TableItems
        ReadOnly Property TableJoins As TableJoins
        ReadOnly Property Parameters As ParameterItems
        ReadOnly Property QueryParameters As ParameterItems
        Property Distinct As Boolean
        Property MaxRows As Integer
        ReadOnly Property OrderByColumns As OrderByColumns
    End Interface

    ''' <summary>One SELECT over the tables, joins, parameters and order; the result table is named after the request.</summary>
    Public Class SelectRequest
        Implements ISelectRequest
        Public ReadOnly Property Name As String Implements ISelectRequest.Name
        Public ReadOnly Property Tables As New TableItems() Implements ISelectRequest.Tables
        Public ReadOnly Property TableJoins As New TableJoins() Implements ISelectRequest.TableJoins
        Public ReadOnly Property Parameters As New ParameterItems() Implements ISelectRequest.Parameters
        Public ReadOnly Property QueryParameters As ParameterItems Implements ISelectRequest.QueryParameters
            Get
                Return Parameters
            End Get
        End Property
        Public Property Distinct As Boolean Implements ISelectRequest.Distinct
        Public Property MaxRows As Integer Implements ISelectRequest.MaxRows
        Public ReadOnly Property OrderByColumns As New OrderByColumns() Implements ISelectRequest.OrderByColumns

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Protected Overridable Function ColumnList() As String
            Dim cols = Tables.SelectMany(Function(t) t.ResultColumns.Select(Function(c) $"{t.Alias}.{c.Key} AS ""{c.Value}"""))
            Return If(cols.Any(), String.Join(", ", cols), "*")
        End Function

        Friend Function Run() As QueryResult
            Return QueryResult.Run(
                Sub(result)
                    Dim sql As New StringBuilder("SELECT ")
                    If Distinct Then sql.Append("DISTINCT ")
                    sql.Append(ColumnList()).Append(" FROM ")
                    sql.Append(String.Join(", ", Tables.Select(Function(t) $"{t.Name} {t.Alias}")))
                    Dim where As New List(Of String)
                    For Each j In TableJoins
                        For Each c In j.ColumnJoins
                            where.Add($"{j.LeftTable}.{c.Key} = {j.RightTable}.{c.Value}")
                        Next
                    Next
                    Dim values As New List(Of Object)
                    If Parameters.Count > 0 Then
                        Dim p As New StringBuilder()
                        For Each item In Parameters
                            If p.Length > 0 Then p.Append(If(item.ConjunctionType = ConjunctionType.Or, " OR ", " AND "))
                            If item.ParentheseOpen Then p.Append("(")
                            p.Append(Condition($"{item.TableName}.{item.ColumnName}", item.QueryOperator, item.Value, values))
                            If item.ParentheseClose Then p.Append(")")
                        Next
                        where.Add("(" & p.ToString() & ")")
                    End If
                    If where.Count > 0 Then sql.Append(" WHERE ").Append(String.Join(" AND ", where))
                    If OrderByColumns.Count > 0 Then
                        sql.Append(" ORDER BY ").Append(String.Join(", ", OrderByColumns.Select(Function(o) $"{o.Item1}.{o.Item2}{If(o.Item3, "", " DESC")}")))
                    End If
                    If MaxRows > 0 Then sql.Append(" LIMIT ").Append(MaxRows)
                    Dim rows = HostDb.Query(sql.ToString(), values.ToArray())
                    rows.TableName = Name
                    result.DataSet.Tables.Add(rows)
                End Sub)
        End Function

        Friend Shared Function Condition(column As String, op As QueryOperatorType, value As Object, values As List(Of Object)) As String
            If op = QueryOperatorType.IsNull Then Return column & " IS NULL"
            values.Add(value)
            Return $"{column} {OperatorSql(op)} @p{values.Count - 1}"
        End Function

        Private Shared Function OperatorSql(op As QueryOperatorType) As String
            Select Case op
                Case QueryOperatorType.NotEqual : Return "<>"
                Case QueryOperatorType.GreaterThan : Return ">"
                Case QueryOperatorType.GreaterThanEquals, QueryOperatorType.GreaterThanOrEqual : Return ">="
                Case QueryOperatorType.LessThanEquals, QueryOperatorType.LessThanOrEqual : Return "<="
                Case Else : Return "="
            End Select
        End Function
    End Class

    ''' <summary>Whether any row matches: the result table has one row or none.</summary>
    Public Class ExistsRequest
        Inherits SelectRequest
        Public Sub New(name As String)
            MyBase.New(name)
            MaxRows = 1
        End Sub
        Protected Overrides Function ColumnList() As String
            Return "1"
        End Function
    End Class

    Public Class StoredProcedureParameterItem
        Public Property Name As String
        Public Property Value As Object
        Public Property Direction As ParameterDirection
        Public Sub New(name As String, value As Object, Optional direction As ParameterDirection = ParameterDirection.Input)
            Me.Name = name
            Me.Value = value
            Me.Direction = direction
        End Sub
    End Class

    Public Class StoredProcedureParameterItems
        Inherits List(Of StoredProcedureParameterItem)
    End Class

    Public Interface IStoredProcedureRequest
        ReadOnly Property Name As String
        ReadOnly Property InvocationParameters As StoredProcedureParameterItems
    End Interface

    Public Class StoredProcedureRequest
        Implements IStoredProcedureRequest
        Public ReadOnly Property Name As String Implements IStoredProcedureRequest.Name
        Public ReadOnly Property InvocationParameters As New StoredProcedureParameterItems() Implements IStoredProcedureRequest.InvocationParameters
        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class QueryRequest
        Public ReadOnly Property StoredProcedure As IStoredProcedureRequest
        Public Sub New(storedProcedure As IStoredProcedureRequest, parameters As Object)
            Me.StoredProcedure = storedProcedure
        End Sub

        Friend Function Run() As QueryResult
            Return QueryResult.Run(
                Sub(result)
                    Dim file = HostDb.ProcedureFile(StoredProcedure.Name)
                    If file Is Nothing Then Throw New InvalidOperationException("Unknown procedure " & StoredProcedure.Name)
                    Dim inputs As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                    Dim outputs As New List(Of KeyValuePair(Of String, Object))
                    For Each p In StoredProcedure.InvocationParameters
                        If p.Direction = ParameterDirection.Input Then inputs(p.Name) = p.Value Else outputs.Add(New KeyValuePair(Of String, Object)(p.Name, p.Value))
                    Next
                    result.DataSet = HostDb.RunProcedure(file, inputs, outputs)
                End Sub)
        End Function
    End Class

End Namespace

Namespace TIMSS.DataAccess

    Public MustInherit Class Request
        Implements Interfaces.IRequest
        Friend MustOverride Sub Run()
    End Class

    Public Class RequestSet
        Inherits List(Of Interfaces.IRequest)
        Implements Interfaces.IRequestSet
        Public Overloads Sub Add(request As Interfaces.IRequest) Implements Interfaces.IRequestSet.Add
            If request IsNot Nothing Then MyBase.Add(request)
        End Sub
        Private Function GetEnumerator1() As IEnumerator(Of Interfaces.IRequest) Implements IEnumerable(Of Interfaces.IRequest).GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>Base of insert, update and delete: columns with values, and conditions.</summary>
    Public MustInherit Class TableRequest
        Inherits Request
        Public Property TableName As String
        Protected ReadOnly Columns As New List(Of Tuple(Of String, String, Object))
        Protected ReadOnly Conditions As New List(Of String)
        Protected ReadOnly Values As New List(Of Object)
        Private ReadOnly Keys As New List(Of Object)

        ''' <summary>Without quote the value is SQL as written; with quote it is a string literal, Nothing NULL.</summary>
        Public Sub AddColumn(column As String, value As Object, Optional quote As Boolean = False)
            If quote Then
                Columns.Add(Tuple.Create(column, CStr(Nothing), If(value Is Nothing, Nothing, CObj(CStr(value)))))
            Else
                Columns.Add(Tuple.Create(column, CStr(value), CObj(Nothing)))
            End If
        End Sub

        ''' <summary>The stand-in's own typed value, bound as a parameter.</summary>
        Friend Sub AddValue(column As String, value As Object)
            Columns.Add(Tuple.Create(column, CStr(Nothing), If(value, CObj(DBNull.Value))))
        End Sub

        Public Sub AddCondition(condition As String)
            Conditions.Add(condition)
        End Sub

        Friend Sub AddKey(column As String, value As Object)
            Keys.Add(value)
            Conditions.Add($"{column} = @k{Keys.Count - 1}")
        End Sub

        ''' <summary>Each column's SQL; a text written to a date column is stored in ISO form.</summary>
        Protected Function ColumnSql() As List(Of String)
            Dim result As New List(Of String)
            For Each c In Columns
                Dim isDate = HostDb.IsDateColumn(TableName, c.Item1)
                If c.Item2 IsNot Nothing Then
                    result.Add(If(isDate, HostDb.DateLiteral(c.Item2), c.Item2))
                Else
                    Values.Add(If(isDate, HostDb.DateText(c.Item3), c.Item3))
                    result.Add($"@p{Values.Count - 1}")
                End If
            Next
            Return result
        End Function

        ''' <summary>The conditions; key values are bound after the column values.</summary>
        Protected Function WhereSql() As String
            Dim where = If(Conditions.Count = 0, "", " WHERE " & String.Join(" AND ", Conditions.Select(Function(c) "(" & c & ")")))
            For i = Keys.Count - 1 To 0 Step -1
                where = where.Replace($"@k{i}", $"@p{Values.Count + i}")
            Next
            Values.AddRange(Keys)
            Return where
        End Function
    End Class

    Public Class InsertRequest
        Inherits TableRequest
        Public Sub New(Optional tableName As String = Nothing)
            Me.TableName = tableName
        End Sub
        Friend Overrides Sub Run()
            Dim sql = ColumnSql()
            HostDb.Execute($"INSERT INTO {TableName} ({String.Join(", ", Columns.Select(Function(c) c.Item1))}) VALUES ({String.Join(", ", sql)})", Values.ToArray())
        End Sub
    End Class

    Public Class UpdateRequest
        Inherits TableRequest
        Public Sub New(Optional tableName As String = Nothing)
            Me.TableName = tableName
        End Sub
        Friend Overrides Sub Run()
            Dim sql = ColumnSql()
            Dim sets = Columns.Select(Function(c, i) $"{c.Item1} = {sql(i)}").ToList()
            Dim where = WhereSql()
            HostDb.Execute($"UPDATE {TableName} SET {String.Join(", ", sets)}{where}", Values.ToArray())
        End Sub
    End Class

    Public Class DeleteRequest
        Inherits TableRequest
        Public Sub New(Optional tableName As String = Nothing)
            Me.TableName = tableName
        End Sub
        Friend Overrides Sub Run()
            HostDb.Execute($"DELETE FROM {TableName}{WhereSql()}", Values.ToArray())
        End Sub
    End Class

    ''' <summary>
    ''' SQL as written. A statement that is a procedure name followed by literal arguments runs that
    ''' procedure with the arguments bound in order.
    ''' </summary>
    Public Class SimpleRequest
        Inherits Request
        Public ReadOnly Property Name As String
        Public ReadOnly Property Sql As String
        Public Sub New(name As String, sql As String, parameters As Object)
            Me.Name = name
            Me.Sql = sql
        End Sub

        Friend Overrides Sub Run()
            Execute()
        End Sub

        Friend Function Execute() As DataSet
            Dim m = Regex.Match(Sql, "^\s*(\w+)\s+(.*)$", RegexOptions.Singleline)
            Dim file = If(m.Success, HostDb.ProcedureFile(m.Groups(1).Value), Nothing)
            If file IsNot Nothing Then
                Dim args = Regex.Matches(m.Groups(2).Value, "'((?:[^']|'')*)'|[^,\s]+").Cast(Of Match)().
                    Select(Function(a) If(a.Groups(1).Success, CObj(a.Groups(1).Value.Replace("''", "'")), CObj(a.Value))).ToList()
                Dim names = HostDb.ProcedureParameters(file)
                Dim inputs As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                Dim outputs As New List(Of KeyValuePair(Of String, Object))
                For i = 0 To names.Length - 1
                    Dim v = If(i < args.Count, args(i), Nothing)
                    If names(i).StartsWith("OP_", StringComparison.OrdinalIgnoreCase) Then outputs.Add(New KeyValuePair(Of String, Object)(names(i), v)) Else inputs(names(i)) = v
                Next
                Return HostDb.RunProcedure(file, inputs, outputs)
            End If
            Dim ds As New DataSet()
            Dim t = HostDb.Query(Sql)
            t.TableName = Name
            ds.Tables.Add(t)
            Return ds
        End Function
    End Class

    Public Class DataResult
        Private ReadOnly _data As DataSet
        Friend Sub New(data As DataSet)
            _data = data
        End Sub
        Public Function Unpack() As DataSet
            Return _data
        End Function
    End Class

End Namespace
