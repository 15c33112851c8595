' Stand-in for the TIMSS API: the host's database, SQLite in-process instead of SQL Server.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Namespace TIMSS

    Friend Module HostDb

        Friend Connection As SqliteConnection
        Friend Transaction As SqliteTransaction
        Friend ScriptFolder As String
        Private ReadOnly _columnTypes As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        Private Const IsoFormat As String = "yyyy-MM-dd HH:mm:ss"

        Friend Sub Open(file As String)
            If Connection IsNot Nothing Then Connection.Dispose()
            _columnTypes.Clear()
            Connection = New SqliteConnection("Data Source=" & file)
            Connection.Open()
        End Sub

        ''' <summary>The value as SQLite stores it: flags Y/N, dates ISO text, Date.MinValue and Nothing NULL.</summary>
        Friend Function ToDb(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            If TypeOf value Is Date Then
                Dim d = CDate(value)
                ' SQLite has no date type, so unlike SQL Server a date is stored as invariant ISO
                ' text, and Date.MinValue is stored as NULL.
                Return If(d = Date.MinValue, DBNull.Value, CObj(d.ToString(IsoFormat, Globalization.CultureInfo.InvariantCulture)))
            End If
            If TypeOf value Is Boolean Then Return If(CBool(value), "Y", "N")
            If TypeOf value Is API.Core.ICode Then Return ToDb(CType(value, API.Core.ICode).Code)
            Return value
        End Function

        ''' <summary>SQL Server syntax the given SQL uses: the NOLOCK table hint is dropped.</summary>
        Friend Function Normalize(sql As String) As String
            ' SQLite rejects SQL Server's WITH (NOLOCK) table hint, so the hint is removed
            ' whatever its case or spacing; no other SQL Server syntax is rewritten.
            Return Regex.Replace(sql, "WITH\s*\(\s*NOLOCK\s*\)", "", RegexOptions.IgnoreCase)
        End Function

        Friend Function NewCommand(sql As String, values As IEnumerable(Of Object)) As SqliteCommand
            Dim cmd = Connection.CreateCommand()
            cmd.CommandText = Normalize(sql)
            cmd.Transaction = Transaction
            Dim i = 0
            For Each v In values
                cmd.Parameters.AddWithValue("@p" & i, ToDb(v))
                i += 1
            Next
            Return cmd
        End Function

        ''' <summary>Runs a query whose parameters are @p0, @p1, ... and returns its rows.</summary>
        Friend Function Query(sql As String, ParamArray values() As Object) As DataTable
            Using cmd = NewCommand(sql, values), reader = cmd.ExecuteReader()
                Return ReadTable(reader, "Table")
            End Using
        End Function

        Friend Function Execute(sql As String, ParamArray values() As Object) As Integer
            Using cmd = NewCommand(sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Friend Function ReadTable(reader As SqliteDataReader, name As String) As DataTable
            Dim t As New DataTable(name)
            For i = 0 To reader.FieldCount - 1
                Dim col = reader.GetName(i)
                While t.Columns.Contains(col)
                    col &= "1"
                End While
                t.Columns.Add(col, GetType(Object))
            Next
            While reader.Read()
                Dim values(reader.FieldCount - 1) As Object
                reader.GetValues(values)
                t.Rows.Add(values)
            End While
            Return t
        End Function

        ''' <summary>Declared column types of a table or view, by column name.</summary>
        Friend Function ColumnTypes(table As String) As Dictionary(Of String, String)
            Dim result As Dictionary(Of String, String) = Nothing
            If Not _columnTypes.TryGetValue(table, result) Then
                result = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each r As DataRow In Query("SELECT name, type FROM pragma_table_info(@p0)", table).Rows
                    result(CStr(r(0))) = CStr(r(1)).ToUpperInvariant()
                Next
                _columnTypes(table) = result
            End If
            Return result
        End Function

        Friend Function IsDateColumn(table As String, column As String) As Boolean
            Dim t As String = Nothing
            Return ColumnTypes(table).TryGetValue(column, t) AndAlso t.StartsWith("DATE")
        End Function

        ''' <summary>A text written to a date column is stored in ISO form; an empty text is NULL.</summary>
        Friend Function DateText(value As Object) As Object
            If TypeOf value Is String Then
                If String.IsNullOrWhiteSpace(CStr(value)) Then Return DBNull.Value
                Dim d As Date
                If Date.TryParse(CStr(value), Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, d) OrElse
                   Date.TryParse(CStr(value), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return ToDb(d)
            End If
            Return ToDb(value)
        End Function

        ''' <summary>Same, for a value written as SQL: a quoted literal is rewritten in ISO form.</summary>
        Friend Function DateLiteral(sql As String) As String
            Dim m = Regex.Match(If(sql, ""), "^\s*'(.*)'\s*$", RegexOptions.Singleline)
            If Not m.Success Then Return sql
            Dim v = DateText(m.Groups(1).Value.Replace("''", "'"))
            Return If(TypeOf v Is DBNull, "NULL", "'" & CStr(v) & "'")
        End Function

        ''' <summary>Converts a stored value to the DataTable column's type.</summary>
        Friend Function FromDb(value As Object, type As Type) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            If type Is GetType(Date) Then Return Date.Parse(CStr(value), Globalization.CultureInfo.InvariantCulture)
            Return Convert.ChangeType(value, type, Globalization.CultureInfo.InvariantCulture)
        End Function

        Friend Function ClrType(declared As String) As Type
            If declared.StartsWith("DATE") Then Return GetType(Date)
            If declared.StartsWith("INT") Then Return GetType(Long)
            If declared.StartsWith("DEC") OrElse declared.StartsWith("NUM") OrElse declared.StartsWith("REAL") Then Return GetType(Decimal)
            Return GetType(String)
        End Function

        Friend Sub RunScript(file As String)
            Using cmd = NewCommand(System.IO.File.ReadAllText(file), Array.Empty(Of Object)())
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Friend Function ProcedureFile(name As String) As String
            If String.IsNullOrEmpty(ScriptFolder) OrElse Not Regex.IsMatch(name, "^\w+$") Then Return Nothing
            Dim file = Path.Combine(ScriptFolder, name & ".sql")
            Return If(System.IO.File.Exists(file), file, Nothing)
        End Function

        ''' <summary>
        ''' Runs a procedure script. Its first line lists its parameters in order ("-- PARAMETERS: A, B");
        ''' inputs are bound by name, outputs live in the temporary table SP_OUTPUT (NAME, VALUE) that the
        ''' script updates. Each SELECT gives a result table; the outputs come back as ParameterReturnValues.
        ''' </summary>
        Friend Function RunProcedure(file As String, inputs As Dictionary(Of String, Object), outputs As List(Of KeyValuePair(Of String, Object))) As DataSet
            ' SQLite has no stored procedures, so a procedure is a script file: inputs are bound
            ' as @name parameters, and outputs go into the temporary SP_OUTPUT table and are read
            ' back from it, rather than being returned as SQL Server output parameters.
            Dim ds As New DataSet()
            Execute("CREATE TEMP TABLE IF NOT EXISTS SP_OUTPUT (NAME TEXT PRIMARY KEY, VALUE)")
            Execute("DELETE FROM SP_OUTPUT")
            For Each o In outputs
                Execute("INSERT INTO SP_OUTPUT (NAME, VALUE) VALUES (@p0, @p1)", o.Key, o.Value)
            Next
            Using cmd = NewCommand(System.IO.File.ReadAllText(file), Array.Empty(Of Object)())
                For Each i In inputs
                    cmd.Parameters.AddWithValue("@" & i.Key, ToDb(i.Value))
                Next
                Using reader = cmd.ExecuteReader()
                    Do
                        If reader.FieldCount > 0 Then ds.Tables.Add(ReadTable(reader, "Table" & If(ds.Tables.Count = 0, "", CStr(ds.Tables.Count))))
                    Loop While reader.NextResult()
                End Using
            End Using
            If outputs.Count > 0 Then
                Dim ret = New DataTable("ParameterReturnValues")
                ret.Columns.Add("Name", GetType(Object))
                ret.Columns.Add("Value", GetType(Object))
                For Each o In outputs
                    Dim t = Query("SELECT VALUE FROM SP_OUTPUT WHERE NAME = @p0", o.Key)
                    ret.Rows.Add(o.Key, If(t.Rows.Count > 0, t.Rows(0)(0), DBNull.Value))
                Next
                ds.Tables.Add(ret)
            End If
            Return ds
        End Function

        ''' <summary>The parameter names listed on a procedure script's first line.</summary>
        Friend Function ProcedureParameters(file As String) As String()
            Dim first = System.IO.File.ReadLines(file).First()
            Return first.Substring(first.IndexOf(":"c) + 1).Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s <> "").ToArray()
        End Function

    End Module

End Namespace
