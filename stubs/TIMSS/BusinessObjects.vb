' Stand-in for the TIMSS API: DataRow-backed business objects and their collections.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.API.Core.Validation
Imports TIMSS.DataAccess
Imports TIMSS.Enumerations

Namespace TIMSS.API.Core

    Public Class BusinessContext
        Public ReadOnly Property OrgId As String
        Public ReadOnly Property OrgUnitId As String
        Public Sub New(orgId As String, orgUnitId As String)
            Me.OrgId = orgId
            Me.OrgUnitId = orgUnitId
        End Sub
    End Class

    Public Interface IBusinessObject
        ReadOnly Property SourceRow As DataRow
        ReadOnly Property Guid As Guid
        ReadOnly Property ObjectUniqueId As Integer
        ReadOnly Property ParentObject As IBusinessObject
        ReadOnly Property ValidationIssues As IssuesCollection
        ReadOnly Property IsNewObjectFlag As Boolean
        Property Required(name As String) As Boolean
        Property [ReadOnly](name As String) As Boolean
    End Interface

    <Serializable()>
    Public Class BusinessObject
        Implements IBusinessObject

        Private Shared _lastUniqueId As Integer
        Private _container As BusinessObjectCollection
        Private _row As DataRow
        Private _schema As ISchema
        Private ReadOnly _guid As Guid = Guid.NewGuid()
        Private ReadOnly _uniqueId As Integer = Threading.Interlocked.Increment(_lastUniqueId)
        Private ReadOnly _values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _lists As New Dictionary(Of String, KeyValuePair(Of String, Object))(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _required As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _readOnly As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _issues As New IssuesCollection()

        Public Sub New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection)
            _container = CType(Container, BusinessObjectCollection)
        End Sub

        Public Sub New(Container As IBusinessObjectCollection, Row As DataRow)
            _container = CType(Container, BusinessObjectCollection)
            _row = Row
        End Sub

        Public Sub New(Schema As ISchema)
            _schema = Schema
        End Sub

        Public ReadOnly Property SourceRow As DataRow Implements IBusinessObject.SourceRow
            Get
                Return _row
            End Get
        End Property

        Public ReadOnly Property Guid As Guid Implements IBusinessObject.Guid
            Get
                Return _guid
            End Get
        End Property

        Public ReadOnly Property ObjectUniqueId As Integer Implements IBusinessObject.ObjectUniqueId
            Get
                Return _uniqueId
            End Get
        End Property

        Protected ReadOnly Property Schema As ISchema
            Get
                Return If(_schema, _container?.Schema)
            End Get
        End Property

        Friend ReadOnly Property Container As BusinessObjectCollection
            Get
                Return _container
            End Get
        End Property

        Public ReadOnly Property ParentObject As IBusinessObject Implements IBusinessObject.ParentObject
            Get
                Return _container?.ParentObject
            End Get
        End Property

        ''' <summary>The top object of the parent chain.</summary>
        Public ReadOnly Property RootObject As IBusinessObject
            Get
                Dim o As IBusinessObject = Me
                While o.ParentObject IsNot Nothing
                    o = o.ParentObject
                End While
                Return o
            End Get
        End Property

        Public ReadOnly Property BusinessContext As BusinessContext
            Get
                Return New BusinessContext(If(_container?.OrgId, [Global].Context.OrgId), If(_container?.OrgUnitId, [Global].Context.OrgUnitId))
            End Get
        End Property

        ''' <summary>The issues of the root collection, or the object's own when it has none.</summary>
        Public ReadOnly Property ValidationIssues As IssuesCollection Implements IBusinessObject.ValidationIssues
            Get
                Return If(_container IsNot Nothing, _container.ValidationIssues, _issues)
            End Get
        End Property

        Public ReadOnly Property IsNewObjectFlag As Boolean Implements IBusinessObject.IsNewObjectFlag
            Get
                Return _row Is Nothing OrElse _row.RowState = DataRowState.Detached OrElse _row.RowState = DataRowState.Added
            End Get
        End Property

        Public ReadOnly Property ObjectState As BusinessObjectState
            Get
                If IsNewObjectFlag Then Return BusinessObjectState.Added
                Select Case _row.RowState
                    Case DataRowState.Modified : Return BusinessObjectState.Changed
                    Case DataRowState.Deleted : Return BusinessObjectState.Deleted
                    Case Else : Return BusinessObjectState.Unchanged
                End Select
            End Get
        End Property

        Public Property Required(name As String) As Boolean Implements IBusinessObject.Required
            Get
                Return _required.ContainsKey(name) AndAlso _required(name)
            End Get
            Set(value As Boolean)
                _required(name) = value
            End Set
        End Property

        Public Property [ReadOnly](name As String) As Boolean Implements IBusinessObject.ReadOnly
            Get
                Return _readOnly.ContainsKey(name) AndAlso _readOnly(name)
            End Get
            Set(value As Boolean)
                _readOnly(name) = value
            End Set
        End Property

        Public ReadOnly Property AddedBy As String
            Get
                Return RawText("ADDOPER")
            End Get
        End Property

        Public ReadOnly Property ChangedBy As String
            Get
                Return RawText("MODOPER")
            End Get
        End Property

        Public ReadOnly Property AddModOperatorAlias As String
            Get
                Return [Global].Context.UserId
            End Get
        End Property

        Public Property DisableNotifyPropertyChange As Boolean

        Private Function RawText(column As String) As String
            If _row Is Nothing OrElse Not _row.Table.Columns.Contains(column) OrElse IsDBNull(_row(column)) Then Return Nothing
            Return CStr(_row(column))
        End Function

        Private Function ColumnOf(name As String) As String
            Dim col = Schema?.Item(name)?.ColumnName
            Return If(col IsNot Nothing AndAlso _row IsNot Nothing AndAlso _row.Table.Columns.Contains(col), col, Nothing)
        End Function

        ''' <summary>The typed value of a property, or for a list property the related object or collection.</summary>
        Public Function Getter(name As String) As Object
            Dim info = Schema?.Item(name)
            If TypeOf info Is ListPropertyInfo Then Return GetList(CType(info, ListPropertyInfo))
            Dim col = ColumnOf(name)
            If col Is Nothing Then
                Dim v As Object = Nothing
                Return If(_values.TryGetValue(name, v), v, info?.DefaultValue)
            End If
            Return FromColumn(_row(col), info)
        End Function

        Public Sub Setter(name As String, value As Object)
            Dim info = Schema?.Item(name)
            Dim col = ColumnOf(name)
            If TypeOf info Is ListPropertyInfo Then
                _lists(name) = New KeyValuePair(Of String, Object)(ListKey(CType(info, ListPropertyInfo)), value)
            ElseIf col Is Nothing Then
                _values(name) = value
            Else
                If info.IsReadOnly.OnUpdate AndAlso Not IsNewObjectFlag Then Return
                Dim stored = ToColumn(value, _row.Table.Columns(col).DataType)
                If Not Equals(_row(col), stored) Then _row(col) = stored
            End If
        End Sub

        Private Shared Function FromColumn(raw As Object, info As PropertyInfo) As Object
            Dim isNull = raw Is Nothing OrElse IsDBNull(raw)
            If TypeOf info Is CodeValuePropertyInfo Then
                Dim ci = CType(info, CodeValuePropertyInfo)
                Return New Code(If(isNull, "", CStr(raw)), ci.Subsystem, ci.CodeType)
            End If
            Select Case info.Type
                Case GetType(Boolean) : Return Not isNull AndAlso (If(TypeOf raw Is Boolean, CBool(raw), String.Equals(CStr(raw), "Y", StringComparison.OrdinalIgnoreCase)))
                Case GetType(Date) : Return If(isNull, Date.MinValue, CDate(raw))
                Case GetType(Integer) : Return If(isNull, 0, CInt(raw))
                Case GetType(Long) : Return If(isNull, 0L, CLng(raw))
                Case GetType(Decimal) : Return If(isNull, 0D, CDec(raw))
                Case Else : Return If(isNull, "", CStr(raw))
            End Select
        End Function

        Private Shared Function ToColumn(value As Object, columnType As Type) As Object
            If TypeOf value Is ICode Then value = CType(value, ICode).Code
            If value Is Nothing OrElse (TypeOf value Is Date AndAlso CDate(value) = Date.MinValue) Then Return DBNull.Value
            If TypeOf value Is Boolean Then Return If(CBool(value), "Y", "N")
            Return Convert.ChangeType(value, columnType, Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Function ListKey(info As ListPropertyInfo) As String
            Return String.Join("|", info.Relationship.Select(Function(p) Convert.ToString(HostDb.ToDb(Getter(p.Source)), Globalization.CultureInfo.InvariantCulture)))
        End Function

        ''' <summary>Follows a relationship: the first related object for MaxOccurs 1, else the collection; loads again when the keys change.</summary>
        Private Function GetList(info As ListPropertyInfo) As Object
            Dim key = ListKey(info)
            Dim cached As KeyValuePair(Of String, Object) = Nothing
            If _lists.TryGetValue(info.Name, cached) AndAlso cached.Key = key Then Return cached.Value
            Dim isSingle = info.Relationship.MaxOccurs = 1
            Dim target = TypeResolver.Resolve(info.Relationship.TargetCollectionInterface)
            Dim parent = TryCast(ParentObject, BusinessObject)
            If isSingle AndAlso parent IsNot Nothing AndAlso parent.Container IsNot Nothing AndAlso target.IsInstanceOfType(parent.Container) AndAlso
               info.Relationship.All(Function(p) Equals(HostDb.ToDb(Getter(p.Source)), HostDb.ToDb(parent.Getter(p.Target)))) Then
                ' the related object is the parent this object belongs to
                _lists(info.Name) = New KeyValuePair(Of String, Object)(key, parent)
                Return parent
            End If
            Dim org = BusinessContext
            Dim list = CType(If(isSingle, Activator.CreateInstance(target, org.OrgId, org.OrgUnitId), Activator.CreateInstance(target, info.Name, CType(Me, IBusinessObject))), BusinessObjectCollection)
            If Not isSingle Then list.Relationship = info.Relationship
            Dim complete = True
            For Each pair In info.Relationship
                Dim v = Getter(pair.Source)
                Dim raw = HostDb.ToDb(v)
                If IsDBNull(raw) OrElse "".Equals(raw) Then complete = False
                list.Filter.Add(pair.Target, v)
            Next
            If complete Then list.Fill()
            Dim result As Object = If(isSingle, If(list.Count > 0, list.Item(0), Nothing), list)
            _lists(info.Name) = New KeyValuePair(Of String, Object)(key, result)
            Return result
        End Function

        ''' <summary>The child collections loaded so far.</summary>
        Friend ReadOnly Property Children As IEnumerable(Of BusinessObjectCollection)
            Get
                Return _lists.Values.Select(Function(v) TryCast(v.Value, BusinessObjectCollection)).Where(Function(c) c IsNot Nothing AndAlso c.ParentObject Is Me).ToList()
            End Get
        End Property

        Public Function IsPropertyValueChanged(name As String) As Boolean
            Dim col = ColumnOf(name)
            If col Is Nothing OrElse Not _row.HasVersion(DataRowVersion.Original) Then Return False
            Return Not Equals(_row(col, DataRowVersion.Current), _row(col, DataRowVersion.Original))
        End Function

        ''' <summary>The stored value the object was read with (Nothing for a new object or a NULL).</summary>
        Public Function GetOriginalPropertyValue(name As String) As Object
            Dim col = ColumnOf(name)
            If col Is Nothing OrElse Not _row.HasVersion(DataRowVersion.Original) Then Return Nothing
            Dim v = _row(col, DataRowVersion.Original)
            Return If(IsDBNull(v), Nothing, v)
        End Function

        Public Sub SetNull(name As String)
            Dim col = ColumnOf(name)
            If col IsNot Nothing Then _row(col) = DBNull.Value
        End Sub

        ''' <summary>Tells the host's user interface of a change; no user interface listens here.</summary>
        Protected Sub NotifyPropertyChanged(name As String)
        End Sub

        Public Overridable ReadOnly Property CanDelete As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overridable Sub OnFillComplete()
        End Sub

        ''' <summary>Checks the properties marked required and the texts' schema MaxLength, then validates the loaded child collections.</summary>
        Public Overridable Sub Validate()
            For Each name In _required.Keys
                Dim col = ColumnOf(name)
                Dim value = If(col Is Nothing, Getter(name), _row(col))
                Dim empty = value Is Nothing OrElse IsDBNull(value) OrElse "".Equals(value) OrElse Date.MinValue.Equals(value)
                PropertyIssue.Assert(_required(name) AndAlso empty, Me, name & "Required", $"{name} is required.")
            Next
            For Each info In If(TryCast(Schema, Core.Schema)?.All, {}).OfType(Of StringValuePropertyInfo)().Where(Function(i) i.MaxLength > 0)
                PropertyIssue.Assert(Len(CStr(Getter(info.Name))) > info.MaxLength, Me, info.Name & "MaxLength", $"{info.Name} holds more than {info.MaxLength} characters.")
            Next
            For Each child In Children
                child.Validate()
            Next
        End Sub

        ''' <summary>Gives a new row its generated key and who added it.</summary>
        Protected Overridable Sub BuildRow()
            Dim table = _container.Table
            If table.Identity Then _row(table.Keys(0)) = [Global].NextNumber(table.Name, table.Keys(0))
            If _row.Table.Columns.Contains("ADDOPER") Then _row("ADDOPER") = [Global].Context.UserId
            If _row.Table.Columns.Contains("ADDDATE") Then _row("ADDDATE") = [Global].ServerDateTime()
        End Sub

        Friend Sub Build()
            BuildRow()
        End Sub

        ''' <summary>This object's insert or update (changed columns, keyed by the primary key), then its child collections' commands.</summary>
        Public Overridable Function GetCommands() As Interfaces.IRequestSet
            Dim requests As New RequestSet()
            Dim table = _container.Table
            If IsNewObjectFlag Then
                Dim insert As New InsertRequest(table.Name)
                For Each c As DataColumn In _row.Table.Columns
                    If Not IsDBNull(_row(c)) Then insert.AddValue(c.ColumnName, _row(c))
                Next
                requests.Add(insert)
            ElseIf _row.RowState = DataRowState.Modified Then
                If _row.Table.Columns.Contains("MODOPER") Then _row("MODOPER") = [Global].Context.UserId
                If _row.Table.Columns.Contains("MODDATE") Then _row("MODDATE") = [Global].ServerDateTime()
                Dim update As New UpdateRequest(table.Name)
                For Each c As DataColumn In _row.Table.Columns
                    If Not Equals(_row(c, DataRowVersion.Current), _row(c, DataRowVersion.Original)) Then update.AddValue(c.ColumnName, _row(c))
                Next
                For Each k In table.Keys
                    update.AddKey(k, _row(k, DataRowVersion.Original))
                Next
                requests.Add(update)
            End If
            For Each child In Children
                requests.AddRange(child.GetCommands())
            Next
            Return requests
        End Function

        Friend Function DeleteCommand() As DeleteRequest
            Dim delete As New DeleteRequest(_container.Table.Name)
            For Each k In _container.Table.Keys
                delete.AddKey(k, _row(k, DataRowVersion.Original))
            Next
            Return delete
        End Function

        Friend Sub AcceptAll()
            If _row.RowState = DataRowState.Detached Then _row.Table.Rows.Add(_row)
            _row.AcceptChanges()
            For Each child In Children
                child.AcceptAll()
            Next
        End Sub

    End Class

    Public Interface IBusinessObjectCollection
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(index As Integer) As IBusinessObject
        ReadOnly Property Filter As FilterCollection
        ReadOnly Property SortProperties As SortProperties
        Property MaximumRows As Integer
        ReadOnly Property ValidationIssues As IssuesCollection
        Sub Fill()
        Sub ClearAll()
        Function Contains(item As IBusinessObject) As Boolean
        Sub Remove(item As IBusinessObject)
        Function IndexOfKey(key As Object) As Integer
    End Interface

    Public Interface IBusinessObjectCollection(Of T)
        Inherits IBusinessObjectCollection
        Default Shadows ReadOnly Property Item(index As Integer) As T
        Function AddNew() As T
    End Interface

    Public Class FilterItem
        Friend ReadOnly PropertyName As String
        Friend ReadOnly [Operator] As QueryOperatorEnum
        Friend ReadOnly Value As Object
        Friend ReadOnly Sql As String

        ''' <summary>A condition written as SQL.</summary>
        Public Sub New(sql As String)
            Me.Sql = sql
        End Sub

        Friend Sub New(propertyName As String, op As QueryOperatorEnum, value As Object)
            Me.PropertyName = propertyName
            Me.Operator = op
            Me.Value = value
        End Sub
    End Class

    Public Class FilterCollection
        Inherits List(Of FilterItem)
        Public Overloads Sub Add(propertyName As String, value As Object)
            Add(New FilterItem(propertyName, QueryOperatorEnum.Equals, value))
        End Sub
        Public Overloads Sub Add(propertyName As String, op As QueryOperatorEnum, value As Object)
            Add(New FilterItem(propertyName, op, value))
        End Sub
        Public Sub Reset()
            Clear()
        End Sub
    End Class

    Public Class SortProperties
        Inherits List(Of KeyValuePair(Of String, SortDirection))
        Public Overloads Sub Add(name As String, Optional direction As SortDirection = SortDirection.Ascending)
            Add(New KeyValuePair(Of String, SortDirection)(name, direction))
        End Sub
    End Class

    <Serializable()>
    Public Class BusinessObjectCollection
        Implements IBusinessObjectCollection

        Friend ReadOnly Items As New List(Of BusinessObject)
        Friend ReadOnly Deleted As New List(Of BusinessObject)
        Friend Relationship As RelationshipInfo
        Friend ReadOnly Table As TableAttribute
        Private ReadOnly _schema As New Schema()
        Private ReadOnly _issues As New IssuesCollection()
        Private ReadOnly _parent As IBusinessObject

        Public Property Dataset As New DataSet()
        Public ReadOnly Property Filter As New FilterCollection() Implements IBusinessObjectCollection.Filter
        Public ReadOnly Property SortProperties As New SortProperties() Implements IBusinessObjectCollection.SortProperties
        Public Property MaximumRows As Integer Implements IBusinessObjectCollection.MaximumRows
        Public ReadOnly Property OrgId As String
        Public ReadOnly Property OrgUnitId As String

        Public Sub New()
            Me.New([Global].Context.OrgId, [Global].Context.OrgUnitId)
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            Me.New()
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            Me.New()
            _parent = ParentObject
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            Me.OrgId = OrgId
            Me.OrgUnitId = OrgUnitId
            Dim itemType = ItemBaseType
            If itemType Is Nothing Then Return
            Table = CType(Attribute.GetCustomAttribute(itemType, GetType(TableAttribute)), TableAttribute)
            Dim t = Dataset.Tables.Add(Table.Name)
            For Each c In HostDb.ColumnTypes(Table.Name)
                t.Columns.Add(c.Key, HostDb.ClrType(c.Value))
            Next
            InitializeSchema()
        End Sub

        ''' <summary>The generated item class the collection holds.</summary>
        Friend Overridable ReadOnly Property ItemBaseType As Type
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Schema As ISchema
            Get
                Return _schema
            End Get
        End Property

        Protected Overridable Sub InitializeSchema()
            _schema.AddGenerated(ItemBaseType)
        End Sub

        Public ReadOnly Property ParentObject As IBusinessObject
            Get
                Return _parent
            End Get
        End Property

        ''' <summary>The issues of the root collection.</summary>
        Public ReadOnly Property ValidationIssues As IssuesCollection Implements IBusinessObjectCollection.ValidationIssues
            Get
                Return If(_parent IsNot Nothing, _parent.ValidationIssues, _issues)
            End Get
        End Property

        Private ReadOnly Property DataTable As DataTable
            Get
                Return Dataset.Tables(Table.Name)
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements IBusinessObjectCollection.Count
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As IBusinessObject Implements IBusinessObjectCollection.Item
            Get
                Return Items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.ToList().GetEnumerator()
        End Function

        Private Function CreateItem(row As DataRow) As BusinessObject
            Return CType(Activator.CreateInstance(TypeResolver.Resolve(ItemBaseType), CType(Me, IBusinessObjectCollection), row), BusinessObject)
        End Function

        ''' <summary>A new item on a new, still detached row: its key and defaults, then the parent's key values.</summary>
        Friend Function AddNewCore() As BusinessObject
            Dim entry = CreateItem(DataTable.NewRow())
            Items.Add(entry)
            entry.Build()
            If _parent IsNot Nothing AndAlso Relationship IsNot Nothing Then
                Dim parent = CType(_parent, BusinessObject)
                For Each pair In Relationship
                    entry.Setter(pair.Target, parent.Getter(pair.Source))
                Next
            End If
            Return entry
        End Function

        ''' <summary>One SELECT from Filter, SortProperties and MaximumRows; an item per row.</summary>
        Public Sub Fill() Implements IBusinessObjectCollection.Fill
            Dim where As New List(Of String)
            Dim values As New List(Of Object)
            For Each f In Filter
                If f.Sql IsNot Nothing Then
                    where.Add("(" & f.Sql & ")")
                    Continue For
                End If
                Dim col = If(_schema.ColumnOf(f.PropertyName), f.PropertyName)
                values.Add(If(f.Operator = QueryOperatorEnum.StartsWith, CObj(CStr(f.Value) & "%"), f.Value))
                Dim p = "@p" & (values.Count - 1)
                Select Case f.Operator
                    Case QueryOperatorEnum.Not : where.Add($"({col} IS NULL OR {col} <> {p})")
                    Case QueryOperatorEnum.StartsWith : where.Add($"{col} LIKE {p}")
                    Case QueryOperatorEnum.GreaterThanOrEquals : where.Add($"{col} >= {p}")
                    Case QueryOperatorEnum.SmallerThanOrEquals : where.Add($"{col} <= {p}")
                    Case QueryOperatorEnum.InString : where.Add($"instr({p}, '''' || {col} || '''') > 0")
                    Case Else : where.Add($"{col} = {p}")
                End Select
            Next
            Dim sql = "SELECT * FROM " & Table.Name
            If where.Count > 0 Then sql &= " WHERE " & String.Join(" AND ", where)
            If SortProperties.Count > 0 Then
                sql &= " ORDER BY " & String.Join(", ", SortProperties.Select(Function(s) If(_schema.ColumnOf(s.Key), s.Key) & If(s.Value = SortDirection.Descending, " DESC", "")))
            End If
            If MaximumRows > 0 Then sql &= " LIMIT " & MaximumRows
            Dim filled As New List(Of BusinessObject)
            For Each r As DataRow In HostDb.Query(sql, values.ToArray()).Rows
                Dim row = DataTable.NewRow()
                For Each c As DataColumn In DataTable.Columns
                    row(c) = HostDb.FromDb(r(c.ColumnName), c.DataType)
                Next
                DataTable.Rows.Add(row)
                row.AcceptChanges()
                filled.Add(CreateItem(row))
            Next
            Items.AddRange(filled)
            For Each entry In filled
                entry.OnFillComplete()
            Next
        End Sub

        Public Sub ClearAll() Implements IBusinessObjectCollection.ClearAll
            Items.Clear()
            Deleted.Clear()
            DataTable.Rows.Clear()
        End Sub

        Public Function Contains(entry As IBusinessObject) As Boolean Implements IBusinessObjectCollection.Contains
            Return Items.Contains(CType(entry, BusinessObject))
        End Function

        ''' <summary>Takes an item out when it CanDelete; a saved one is deleted on the next save.</summary>
        Public Sub Remove(entry As IBusinessObject) Implements IBusinessObjectCollection.Remove
            Dim bo = CType(entry, BusinessObject)
            If Not Items.Contains(bo) OrElse Not bo.CanDelete Then Return
            Items.Remove(bo)
            ValidationIssues.RemoveFor(bo)
            If Not bo.IsNewObjectFlag Then Deleted.Add(bo)
            If bo.SourceRow.RowState <> DataRowState.Detached Then bo.SourceRow.Delete()
        End Sub

        Public Sub RemoveAll()
            For Each entry In Items.ToList()
                Remove(entry)
            Next
        End Sub

        Public Sub Clear()
            RemoveAll()
        End Sub

        Public Function IndexOfKey(key As Object) As Integer Implements IBusinessObjectCollection.IndexOfKey
            Return Items.FindIndex(Function(i) Equals(Convert.ToString(i.SourceRow(Table.Keys(0))), Convert.ToString(key)))
        End Function

        Public Sub Sort(propertyName As String, direction As ListSortDirection)
            Dim sorted = Items.OrderBy(Function(i) i.Getter(propertyName)).ToList()
            If direction = ListSortDirection.Descending Then sorted = Items.OrderByDescending(Function(i) i.Getter(propertyName)).ToList()
            Items.Clear()
            Items.AddRange(sorted)
        End Sub

        ''' <summary>Validates every item; True when no issue is left.</summary>
        Protected Friend Overridable Function Validate() As Boolean
            For Each entry In Items.ToList()
                entry.Validate()
            Next
            Return ValidationIssues.Count = 0
        End Function

        Friend Function GetCommands() As RequestSet
            Dim requests As New RequestSet()
            For Each entry In Deleted
                requests.Add(entry.DeleteCommand())
            Next
            For Each entry In Items
                requests.AddRange(entry.GetCommands())
            Next
            Return requests
        End Function

        Friend Sub AcceptAll()
            Deleted.Clear()
            DataTable.AcceptChanges()
            For Each entry In Items
                entry.AcceptAll()
            Next
        End Sub

        ''' <summary>
        ''' The stand-in's own entry: validates, refuses to save while validation issues are present,
        ''' and otherwise runs all commands in one transaction and accepts the changes.
        ''' </summary>
        Public Function Save() As Boolean
            If Not Validate() Then Return False
            Dim requests = GetCommands()
            HostDb.Transaction = HostDb.Connection.BeginTransaction()
            Try
                For Each r In requests
                    CType(r, Request).Run()
                Next
                HostDb.Transaction.Commit()
            Catch
                HostDb.Transaction.Rollback()
                Throw
            Finally
                HostDb.Transaction = Nothing
            End Try
            AcceptAll()
            Return True
        End Function

    End Class

    <Serializable()>
    Public Class BusinessObjectCollection(Of TItem As BusinessObject, TInterface)
        Inherits BusinessObjectCollection
        Implements IBusinessObjectCollection(Of TInterface)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(Name As String, ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(OrgId As String, OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

        Friend Overrides ReadOnly Property ItemBaseType As Type
            Get
                Return GetType(TItem)
            End Get
        End Property

        Default Public Shadows ReadOnly Property Item(index As Integer) As TInterface Implements IBusinessObjectCollection(Of TInterface).Item
            Get
                Return DirectCast(CObj(Items(index)), TInterface)
            End Get
        End Property

        Public Overridable Function AddNew() As TInterface Implements IBusinessObjectCollection(Of TInterface).AddNew
            Return DirectCast(CObj(AddNewCore()), TInterface)
        End Function

    End Class

End Namespace
