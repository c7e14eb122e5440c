''' <summary>
''' Base for typed lists: holds a List(Of T) and forwards adds, searches, removals and sorts to it,
''' leaving only OrdenaPadrao to derived classes. The constructor and AtribuiLista keep the caller's
''' list object itself, and RetornaLista and ToList hand back that same object, so changes show on
''' both sides. The OrderBy methods instead replace the field with a new sorted list; references
''' taken earlier then no longer follow this object.
''' </summary>
Public MustInherit Class clsListaObj(Of T)
    Protected glpLista As System.Collections.Generic.List(Of T)

    Public Sub New(pLista As System.Collections.Generic.List(Of T))
        Me.glpLista = pLista
    End Sub

    Public MustOverride Sub OrdenaPadrao()

    Public Sub LimpaLista()
        Me.glpLista.Clear()
    End Sub

    Public Sub Adiciona(pItem As T)
        Me.glpLista.Add(pItem)
    End Sub

    Public Sub AddRange(pList As System.Collections.Generic.List(Of T))
        Me.glpLista.AddRange(pList)
    End Sub

    Public Function Find(match As Predicate(Of T)) As T
        Return Me.glpLista.Find(match)
    End Function

    Public Function FindAll(match As Predicate(Of T)) As List(Of T)
        Return Me.glpLista.FindAll(match)
    End Function

    Public Function Exists(match As Predicate(Of T)) As Boolean
        Return Me.glpLista.Exists(match)
    End Function

    Public Function RetornaLista() As System.Collections.Generic.List(Of T)
        Return Me.glpLista
    End Function

    Public Function ToList() As System.Collections.Generic.List(Of T)
        Return Me.glpLista
    End Function

    ''' <summary>
    ''' Throws ArgumentOutOfRangeException for an index outside 0 to count minus one.
    ''' </summary>
    Public Function RetornaItemListaPorIndice(pIndice As Integer) As T
        Return Me.glpLista.Item(pIndice)
    End Function

    ''' <summary>
    ''' Returns the first item equal to pObjeto, or the default of T (Nothing for classes) when none
    ''' matches.
    ''' </summary>
    Public Function RetornaItemListaPorObjeto(pObjeto As T) As T
        Return Me.glpLista.Find( _
            Function(x As T) x.Equals(pObjeto) _
        )
    End Function

    Public Function RetornaNumeroRegistros() As Integer
        Return Me.glpLista.Count()
    End Function

    Public Sub AtribuiLista(pLista As System.Collections.Generic.List(Of T))
        Me.glpLista = pLista
    End Sub

    Public Sub RemoveAt(pIndice As Integer)
        Me.glpLista.RemoveAt(pIndice)
    End Sub

    Public Sub RemoveWhere(match As Func(Of T, Boolean))
        Me.glpLista.RemoveWhere(match)
    End Sub

    Public Function IndexOf(pItem As T) As Integer
        Return Me.glpLista.IndexOf(pItem)
    End Function

    ''' <summary>
    ''' Returns -1 when no item is equal.
    ''' </summary>
    Public Function FindIndex(pItem As T) As Integer
        Return Me.glpLista.FindIndex( _
            Function(x As T) x.Equals(pItem) _
        )
    End Function

    Public Function FindIndex(match As Predicate(Of T)) As Integer
        Return Me.glpLista.FindIndex(match)
    End Function

    Public Function PossuiRegistros() As Boolean
        Return Me.glpLista.Count > 0
    End Function

    ''' <summary>
    ''' LINQ First throws InvalidOperationException on an empty list; check PossuiRegistros first.
    ''' </summary>
    Public Function First() As T
        Return Me.glpLista.First
    End Function

    Public Sub OrderBy(x As Func(Of T, Object))
        Me.glpLista = Me.glpLista _
                        .OrderBy(x) _
                        .ToList()
    End Sub

    ''' <summary>
    ''' The second sort is stable and applied last, so y becomes the main key and x only orders
    ''' items with equal y; the same holds for the two-key OrderByDesc.
    ''' </summary>
    Public Sub OrderBy(x As Func(Of T, Object), y As Func(Of T, Object))
        Me.glpLista = Me.glpLista _
                        .OrderBy(x) _
                        .OrderBy(y) _
                        .ToList()
    End Sub

    Public Sub OrderByDesc(x As Func(Of T, Object))
        Me.glpLista = Me.glpLista _
                        .OrderByDescending(x) _
                        .ToList()
    End Sub

    Public Sub OrderByDesc(x As Func(Of T, Object), y As Func(Of T, Object))
        Me.glpLista = Me.glpLista _
                        .OrderByDescending(x) _
                        .OrderByDescending(y) _
                        .ToList()
    End Sub

End Class
