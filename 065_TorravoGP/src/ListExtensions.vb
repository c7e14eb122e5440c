' Copies a list item by item into new instances of T created with Activator.CreateInstance, which
' needs a public parameterless constructor, and marks every item of a DominioBase list as
' unmodified.
Imports System.Reflection

Imports GP.Dominio

Public Module ListExtensions

    <Runtime.CompilerServices.Extension>
    Public Function ClonarLista(Of T)(lista As List(Of T)) As List(Of T)

        Dim listaClone As New List(Of T)

        For Each item In lista
            Dim itemClone As T = Activator.CreateInstance(GetType(T))
            listaClone.Add(itemClone)
            CloneProperties(item, itemClone)
        Next

        Return listaClone

    End Function

    Private Sub CloneProperties(item As Object, itemClone As Object)

        Dim props = item.GetType().GetProperties()
        Dim beans = props.Where(Function(p) p.CanWrite).ToList()

        For Each o In beans
            ' Values are assigned as they are, so reference-type properties end up shared between
            ' the original and the clone.
            o.SetValue(itemClone, o.GetValue(item))
        Next

    End Sub

    <Runtime.CompilerServices.Extension()>
    Public Sub SetarParaNaoModificado(Of T As DominioBase)(lista As List(Of T), Optional ByVal forcarEstado As Boolean = False)
        lista.ForEach(Sub(x) x.SetarParaNaoModificado(forcarEstado))
    End Sub

End Module
