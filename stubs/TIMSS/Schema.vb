' Stand-in for the TIMSS API: schema and property infos of the business objects.
Imports TIMSS.Enumerations

Namespace TIMSS.API.Core

    ''' <summary>The stand-in's own: maps a typed property of the generated layer to its column (and a code to its APP_CODE subsystem/type).</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class ColumnAttribute
        Inherits Attribute
        Public ReadOnly Name As String
        Public ReadOnly CodeType As String
        Public Sub New(name As String, Optional codeType As String = Nothing)
            Me.Name = name
            Me.CodeType = codeType
        End Sub
    End Class

    ''' <summary>The stand-in's own: a list property, pairs "This=Target,..."; with a target collection it holds one object, else it is a child collection.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class ListAttribute
        Inherits Attribute
        Public ReadOnly Pairs As String
        Public ReadOnly Target As Type
        Public Sub New(pairs As String, Optional target As Type = Nothing)
            Me.Pairs = pairs
            Me.Target = target
        End Sub
    End Class

    ''' <summary>The stand-in's own: the table of an item class and its key columns; Identity when the first key is a generated number.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class TableAttribute
        Inherits Attribute
        Public ReadOnly Name As String
        Public ReadOnly Keys As String()
        Public ReadOnly Identity As Boolean
        Public Sub New(name As String, keys As String, Optional identity As Boolean = False)
            Me.Name = name
            Me.Keys = keys.Split(","c)
            Me.Identity = identity
        End Sub
    End Class

    Public Class ReadOnlySettings
        Public Property OnInsert As Boolean
        Public Property OnUpdate As Boolean
    End Class

    Public Class PropertyInfo
        Public Property Name As String
        Public Property ColumnName As String
        Public Property Type As Type
        Public Property PropertyType As PropertyTypeEnum
        Public Property Caption As String
        Public Property Description As String
        Public Property IsValueType As Boolean
        Public Property IsRequired As Boolean
        Public Property AccessModifier As AccessModifiers
        Public Property DefaultValue As Object
        Public Property TypeRef As String
        Public ReadOnly Property IsReadOnly As New ReadOnlySettings()
    End Class

    Public Class StringValuePropertyInfo
        Inherits PropertyInfo
        Public Property MaxLength As Integer
    End Class

    Public Class BooleanValuePropertyInfo
        Inherits PropertyInfo
    End Class

    Public Class IntegerValuePropertyInfo
        Inherits PropertyInfo
        Public Property MinValue As Long
        Public Property MaxValue As Long
    End Class

    Public Class DecimalValuePropertyInfo
        Inherits PropertyInfo
        Public Property MinValue As Decimal
    End Class

    Public Class DateValuePropertyInfo
        Inherits PropertyInfo
    End Class

    ''' <summary>A code-typed property: an ICode over its column, with the codes of APP_CODE subsystem/type.</summary>
    Public Class CodeValuePropertyInfo
        Inherits PropertyInfo
        Public Property Subsystem As String
        Public Property CodeType As String
    End Class

    Public Class RelationshipPair
        Public ReadOnly Property Source As String
        Public ReadOnly Property Target As String
        Public Sub New(source As String, target As String, isKey As Boolean, flags As ValuePropogationFlags)
            Me.Source = source
            Me.Target = target
        End Sub
    End Class

    Public Class RelationshipInfo
        Inherits List(Of RelationshipPair)
        Public Property TargetCollectionInterface As Type
        Public Property MinOccurs As Integer
        Public Property MaxOccurs As Integer
        Public Property RelationshipType As RelationshipTypeEnum
    End Class

    Public Class ListPropertyInfo
        Inherits PropertyInfo
        Public ReadOnly Property Relationship As New RelationshipInfo()
    End Class

    Public Interface ISchema
        Default ReadOnly Property Item(name As String) As PropertyInfo
        Sub Add(info As PropertyInfo)
        Function ContainsProperty(name As String) As Boolean
    End Interface

    ''' <summary>Property infos by name, matched case-insensitively.</summary>
    <Serializable()>
    Public Class Schema
        Implements ISchema
        Private ReadOnly _items As New Dictionary(Of String, PropertyInfo)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(name As String) As PropertyInfo Implements ISchema.Item
            Get
                Dim info As PropertyInfo = Nothing
                _items.TryGetValue(If(name, ""), info)
                Return info
            End Get
        End Property

        Public Sub Add(info As PropertyInfo) Implements ISchema.Add
            _items(info.Name) = info
        End Sub

        Public Function ContainsProperty(name As String) As Boolean Implements ISchema.ContainsProperty
            Return _items.ContainsKey(name)
        End Function

        Friend ReadOnly Property All As IEnumerable(Of PropertyInfo)
            Get
                Return _items.Values
            End Get
        End Property

        ''' <summary>The column a property or column name stands for, or Nothing.</summary>
        Friend Function ColumnOf(name As String) As String
            Dim info = Item(name)
            If info IsNot Nothing Then Return info.ColumnName
            Return If(_items.Values.Any(Function(i) String.Equals(i.ColumnName, name, StringComparison.OrdinalIgnoreCase)), name, Nothing)
        End Function

        ''' <summary>Registers a property info for each typed property of a generated item class.</summary>
        Friend Sub AddGenerated(itemType As Type)
            For Each p In itemType.GetProperties()
                Dim col = CType(Attribute.GetCustomAttribute(p, GetType(ColumnAttribute)), ColumnAttribute)
                Dim list = CType(Attribute.GetCustomAttribute(p, GetType(ListAttribute)), ListAttribute)
                Dim info As PropertyInfo
                If list IsNot Nothing Then
                    Dim lpi As New ListPropertyInfo()
                    lpi.Relationship.TargetCollectionInterface = If(list.Target, p.PropertyType)
                    lpi.Relationship.MaxOccurs = If(list.Target Is Nothing, 0, 1)
                    For Each pair In list.Pairs.Split(","c)
                        Dim parts = pair.Split("="c)
                        lpi.Relationship.Add(New RelationshipPair(parts(0), parts(1), True, ValuePropogationFlags.UserOnly))
                    Next
                    info = lpi
                ElseIf col Is Nothing Then
                    Continue For
                ElseIf col.CodeType IsNot Nothing Then
                    Dim parts = col.CodeType.Split("/"c)
                    info = New CodeValuePropertyInfo() With {.Subsystem = parts(0), .CodeType = parts(1)}
                ElseIf p.PropertyType Is GetType(String) Then
                    info = New StringValuePropertyInfo()
                ElseIf p.PropertyType Is GetType(Boolean) Then
                    info = New BooleanValuePropertyInfo()
                ElseIf p.PropertyType Is GetType(Decimal) Then
                    info = New DecimalValuePropertyInfo()
                ElseIf p.PropertyType Is GetType(Date) Then
                    info = New DateValuePropertyInfo()
                Else
                    info = New IntegerValuePropertyInfo()
                End If
                info.Name = p.Name
                info.ColumnName = col?.Name
                info.Type = p.PropertyType
                Add(info)
            Next
        End Sub
    End Class

End Namespace
