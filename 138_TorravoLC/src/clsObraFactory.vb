' Builds a clsObra from scalar fields and five child lists. It first sets the identifiers and
' texts, then passes each child to the matching Adiciona method on the new object. ForEach is
' called on every list argument, so none may be Nothing. An empty list adds nothing.
Imports [AS].Comum

Public Class clsObraFactory

    Public Shared Function Instancia(ByVal parIdObra As Integer, ByVal parCodigo As Integer, parIdProcessoLicitatorio As Integer, ByVal parObjetoObra As String, ByVal parLinkDocumentos As String, ByVal parListaClassesObjeto As List(Of clsClasseObjetoObra),
                                     ByVal parListaAtividadesObra As List(Of clsAtividadeObra), ByVal parListaItensVinculados As List(Of clsItemVinculadoObra), ByVal parListaBensPublicos As List(Of clsBemPublicoObra),
                                     ByVal parListaLocalizacoesObra As List(Of clsLocalizacaoObra), Optional parDataCadastro As Date = Nothing) As clsObra

        Dim objObra As clsObra
        objObra = New clsObra
        objObra.ID = parIdObra
        objObra.CODIGO = parCodigo
        objObra.OBJETO_OBRA = parObjetoObra
        objObra.LINK_DOCUMENTOS = parLinkDocumentos
        objObra.ID_PROCESSO_LICITATORIO = parIdProcessoLicitatorio

        If Not IsNothing(parDataCadastro) Then
            objObra.DATA_CADASTRO = parDataCadastro
        End If

        ' Children are added in argument order within each list, and the lists are processed in
        ' this sequence: classes, activities, linked items, public goods, then locations.
        parListaClassesObjeto.ForEach(Sub(classObjeto As clsClasseObjetoObra) objObra.AdicionaClasseObjeto(classObjeto))
        parListaAtividadesObra.ForEach(Sub(atividade As clsAtividadeObra) objObra.AdicionaAtividadeObra(atividade))
        parListaItensVinculados.ForEach(Sub(itemEdital As clsItemVinculadoObra) objObra.AdicionaItemVinculado(itemEdital))
        parListaBensPublicos.ForEach(Sub(bemPublico As clsBemPublicoObra) objObra.AdicionaBemPublico(bemPublico))
        parListaLocalizacoesObra.ForEach(Sub(localizacao As clsLocalizacaoObra) objObra.AdicionaLocalizacao(localizacao))

        Return objObra
    End Function
End Class
