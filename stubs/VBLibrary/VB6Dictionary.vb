' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Collections.Specialized

''' <summary>VB6's Scripting.Dictionary: items by key (keys compared as they are, text case
''' counting), kept in the order added. Reading or setting a missing key adds it; For Each gives
''' the keys.</summary>
<VB6Object("Scripting.Dictionary")>
Public Class VB6Dictionary
    Implements IEnumerable

    Private _itens As New OrderedDictionary()
    Private _modo As Scripting.CompareMethod = Scripting.CompareMethod.BinaryCompare

    ''' <summary>Scripting CompareMode: TextCompare finds text keys whatever their case; it can
    ''' change only while the dictionary is empty (error 5 otherwise).</summary>
    Public Property CompareMode As Scripting.CompareMethod
        Get
            Return _modo
        End Get
        Set(value As Scripting.CompareMethod)
            If _itens.Count > 0 Then Err.Raise(5, , "Invalid procedure call or argument")
            _modo = value
            _itens = New OrderedDictionary(If(value = Scripting.CompareMethod.BinaryCompare, Nothing, StringComparer.CurrentCultureIgnoreCase))
        End Set
    End Property

    ''' <summary>Adds an item; a key already there is an error.</summary>
    Public Sub Add(ByVal Key As Object, ByVal Item As Object)
        _itens.Add(Key, Item)
    End Sub

    Default Public Property Item(ByVal Key As Object) As Object
        Get
            If Not _itens.Contains(Key) Then _itens.Add(Key, Nothing)
            Return _itens(Key)
        End Get
        Set(value As Object)
            _itens(Key) = value
        End Set
    End Property

    Public Function Exists(ByVal Key As Object) As Boolean
        Return _itens.Contains(Key)
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return _itens.Count
        End Get
    End Property

    ''' <summary>The items, in the order added.</summary>
    Public Function Items() As Object()
        Dim vetor(_itens.Count - 1) As Object
        _itens.Values.CopyTo(vetor, 0)
        Return vetor
    End Function

    Public Sub Remove(ByVal Key As Object)
        _itens.Remove(Key)
    End Sub

    Public Sub RemoveAll()
        _itens.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _itens.Keys.GetEnumerator()
    End Function
End Class

Namespace Scripting
    ''' <summary>How a Scripting.Dictionary compares its keys.</summary>
    Public Enum CompareMethod
        BinaryCompare = 0
        TextCompare = 1
        DatabaseCompare = 2
    End Enum
End Namespace
