''' <summary>
''' Copies every item of a Visual Basic Collection, in enumeration order, into a new generic List(Of
''' T).
''' </summary>
Public Module CollectionExtension
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToList(Of T)(parColecao As Collection) As List(Of T)

        Dim list As New List(Of T)
        For Each valor In parColecao
            list.Add(valor)
        Next
        Return list

    End Function
End Module
