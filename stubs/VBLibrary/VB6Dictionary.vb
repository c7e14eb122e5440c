' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Collections.Specialized

''' <summary>VB6's Scripting.Dictionary: items by key (keys compared as they are, text case
''' counting), kept in the order added. Reading or setting a missing key adds it; For Each gives
''' the keys.</summary>
<VB6Object("Scripting.Dictionary")>
Public Class VB6Dictionary
    Implements IEnumerable

    Private ReadOnly _itens As New OrderedDictionary()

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
