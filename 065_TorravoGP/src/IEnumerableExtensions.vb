' Extension helpers for sequences: sorting by a property named at run time through reflection,
' copying a list item by item through ICloneable, and filtering DominioBase items whose Excluido
' flag is set. GetObjectByGridRowIndex builds on NotDeletedObjects, so grid rows map only onto
' items that are not marked deleted.
#Region "usings"

Imports GP.Dominio

#End Region

Public Module IEnumerableExtensions

    Public Enum ListOrderByDirection As Integer
        Asc = 0
        Desc = 1
        Ascendant = Asc
        Descendant = Desc
    End Enum

    ''' <summary>
    ''' Ordena a lista pela propriedade passada
    ''' </summary>    
    <System.Runtime.CompilerServices.Extension()>
    Public Function OrderByPropertyName(Of T)(list As IEnumerable(Of T), orderByProperty As String, Optional sortDirection As ListOrderByDirection = ListOrderByDirection.Asc) As IEnumerable(Of T)

        ' An empty sequence or an empty property name returns the input unchanged and unsorted.
        If Not list.Any OrElse String.IsNullOrEmpty(orderByProperty) Then
            Return list
        End If

        ' The property is found on the runtime type of the first element, not on T, and the match
        ' ignores case, so "nome" finds Nome.
        Dim typ As Type = list.First().[GetType]()
        Dim propInfo As System.Reflection.PropertyInfo = typ.GetProperty(orderByProperty, Reflection.BindingFlags.[Public] Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)

        Select Case sortDirection
            Case ListOrderByDirection.Asc
                Return list.OrderBy(Function(x) propInfo.GetValue(x, Nothing))

            ' Any value other than Asc sorts descending, including the Desc and Descendant
            ' aliases. Both branches sort lazily, when the result is enumerated.
            Case Else 'ListOrderByDirection.Desc
                Return list.OrderByDescending(Function(x) propInfo.GetValue(x, Nothing))
        End Select

    End Function

    ''' <summary>
    ''' Clona Objetos da lista
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Clone(Of T As ICloneable)(ByVal listToClone As List(Of T)) As List(Of T)
        ' Builds a new list from each item's Clone result cast back to T. How deep each copy goes
        ' depends on the item's own Clone.
        Return listToClone.Select(Of T)(Function(item As T) CType(item.Clone, T)).ToList
    End Function

    ''' <summary>
    ''' Quantidade de objetos que não estão excluídos
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function CountNotDeleted(Of T As DominioBase)(lista As IEnumerable(Of T)) As Integer
        ' Counts only items whose Excluido is False.
        Return lista.Where(Function(x) Not x.Excluido).Count
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function GetObjectByGridRowIndex(Of T As DominioBase)(lista As IList(Of T), gridRowIndex As Integer) As T
        ' Grid rows are 1-based over non-deleted items. For example, with [A deleted, B, C], row 2
        ' gives index 1, which is C. A row outside that range throws from the list indexer.
        Return NotDeletedObjects(Of T)(lista)(gridRowIndex - 1)
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function NotDeletedObjects(Of T As DominioBase)(lista As IList(Of T)) As List(Of T)
        Return lista.Where(Function(x) Not x.Excluido).ToList
    End Function

End Module
