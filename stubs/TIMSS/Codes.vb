' Stand-in for the TIMSS API: code lists and codes.
Namespace TIMSS.API.Core

    Public Interface ICode
        ReadOnly Property Code As String
        ReadOnly Property Description As String
        ReadOnly Property List As ICodeList
    End Interface

    Public Interface ICodeEntry
        ReadOnly Property Code As String
        ReadOnly Property Description As String
        Function ToCodeObject() As ICode
    End Interface

    Public Interface ICodeList
        Inherits IEnumerable(Of ICodeEntry)
        Sub Add(code As String, description As String)
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(index As Integer) As ICodeEntry
        Default ReadOnly Property Item(code As String) As ICodeEntry
    End Interface

    ''' <summary>A code of a list; an entry whose Code is empty stands for a code not in the list.</summary>
    <Serializable()>
    Public Class Code
        Implements ICode, ICodeEntry
        Private ReadOnly _subsystem As String
        Private ReadOnly _type As String
        Private _list As ICodeList

        Public Sub New(code As String, description As String)
            Me.Code = code
            _description = description
        End Sub

        Friend Sub New(code As String, subsystem As String, type As String)
            Me.Code = code
            _subsystem = subsystem
            _type = type
        End Sub

        Public ReadOnly Property Code As String Implements ICode.Code, ICodeEntry.Code

        Public ReadOnly Property Description As String Implements ICode.Description, ICodeEntry.Description
            Get
                If _description Is Nothing AndAlso _type IsNot Nothing Then _description = List(Code).Description
                Return _description
            End Get
        End Property
        Private _description As String

        ''' <summary>The codes the value may take: the active APP_CODE rows of its subsystem and type.</summary>
        Public ReadOnly Property List As ICodeList Implements ICode.List
            Get
                If _list Is Nothing Then
                    _list = New CodeList()
                    If _type IsNot Nothing Then
                        For Each c As ApplicationInfo.IApplicationCode In CachedApplicationData.ApplicationDataCache.ApplicationCodes(_subsystem, _type)
                            If c.ActiveFlag Then _list.Add(c.Code, c.Description)
                        Next
                    End If
                End If
                Return _list
            End Get
        End Property

        Public Function ToCodeObject() As ICode Implements ICodeEntry.ToCodeObject
            Return Me
        End Function
    End Class

    <Serializable()>
    Public Class CodeList
        Implements ICodeList
        Private ReadOnly _items As New List(Of ICodeEntry)

        Public Sub Add(code As String, description As String) Implements ICodeList.Add
            _items.Add(New Code(code, description))
        End Sub

        Public ReadOnly Property Count As Integer Implements ICodeList.Count
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As ICodeEntry Implements ICodeList.Item
            Get
                Return _items(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(code As String) As ICodeEntry Implements ICodeList.Item
            Get
                Return If(_items.FirstOrDefault(Function(c) code IsNot Nothing AndAlso String.Equals(c.Code, code, StringComparison.OrdinalIgnoreCase)), New Code("", ""))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ICodeEntry) Implements IEnumerable(Of ICodeEntry).GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
