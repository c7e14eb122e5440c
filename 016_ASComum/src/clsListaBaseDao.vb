''' <summary>
''' Classe para criação e gravação de novos registros em lote
''' </summary>
Public Class clsListaBaseDao

    ''' <summary>Lista de itens que serão gravados em lote</summary>
    Private glfListaDados As New List(Of clsBaseDAO)
    '''<summary>Adiciona a conta a lista para os dados serem gravados em lote</summary>
    Public Sub AdicionaItemListaExecutaGrava(pItem As clsBaseDAO)
        glfListaDados.Add(pItem)

        ' Flushes once the list reaches 10001 items. Rows saved this way are always flagged as
        ' conversion.
        If glfListaDados.Count > 10000 Then
            clsBaseDAOServices.GravaLote(Nothing, glfListaDados, True)
            Me.LimpaLista()
        End If
    End Sub

    Public Sub FinalizaExecutaGrava()
        ' An empty list is accepted, because ExecutaGravaLote returns at once.
        clsBaseDAOServices.GravaLote(Nothing, glfListaDados, True)
        Me.LimpaLista()
    End Sub

    Private Sub LimpaLista()
        For i As Integer = glfListaDados.Count - 1 To 0 Step -1
            glfListaDados(i) = Nothing
        Next
        ' ExecutaGravaLote has already emptied this list; a new list is assigned anyway.
        glfListaDados = Nothing
        glfListaDados = New List(Of clsBaseDAO)
    End Sub
End Class
