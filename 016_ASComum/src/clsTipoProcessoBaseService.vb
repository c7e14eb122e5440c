Public Class clsTipoProcessoBaseService

    ''' <summary>
    ''' Raised with the finished list just before Lista returns it; handlers may edit the list in
    ''' place and the caller gets their changes.
    ''' </summary>
    Public Event OnTrataLista(lista As List(Of clsTipoProcessoObject))

    Public Sub CarregaCombo(ByVal pCombo As SUControls.ISUComboBox,
                            ByVal pTipoListagem As enuTipoListagemTipoProcesso,
                            Optional pDescricaoTodos As String = "Todos")

        ' Loads the combo from the full Lista pipeline, so the listing filter, TrataLista and
        ' OnTrataLista handlers decide which entries appear.
        clsComboBoxService.LoadFromList(pCombo, Lista(pTipoListagem, pDescricaoTodos))
    End Sub

    ''' <summary>
    ''' Applies the filter chosen by the listing type to the list in place; listing types not
    ''' handled here leave the list as it is.
    ''' </summary>
    Private Sub TrataListaPorTipoListagem(ByRef pLista As List(Of clsTipoProcessoObject),
                                          ByVal pTipoListagem As enuTipoListagemTipoProcesso,
                                          Optional pDescricaoTodos As String = "Todos")

        Select Case pTipoListagem

            Case Global.[AS].Comum.enuTipoListagemTipoProcesso.TodosCom

                pLista.Insert(0, New clsTipoProcessoObject(0, enuTipoProcesso.Todos, enuTipoModalidade.Todos, pDescricaoTodos))

            Case Global.[AS].Comum.enuTipoListagemTipoProcesso.Afastamentos

                pLista.RemoveWhere(Function(x) x.CodigoTipoProcesso = enuTipoProcesso.Licitatorio)

            Case Global.[AS].Comum.enuTipoListagemTipoProcesso.Processos

                ' Relies on the numeric order of enuTipoProcesso: every process code below
                ' Licitatorio is dropped, keeping Licitatorio and any code above it.
                pLista.RemoveWhere(Function(x) x.CodigoTipoProcesso < enuTipoProcesso.Licitatorio)

            Case Global.[AS].Comum.enuTipoListagemTipoProcesso.NovaLei

                pLista.RemoveWhere(Function(x) x.CodigoTipoModalidade = enuTipoModalidade.TomadaPreco Or
                                               x.CodigoTipoModalidade = enuTipoModalidade.Convite Or
                                               x.CodigoTipoModalidade = enuTipoModalidade.AlienacaoBemTomadaPreco Or
                                               x.CodigoTipoModalidade = enuTipoModalidade.AlienacaoBemConcorrencia)
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Todos com ID = 0
    ''' </summary>
    ''' <returns></returns>
    Function SelecionaOpcaoTodos() As Integer
        Return Lista(enuTipoListagemTipoProcesso.TodosCom).FindIndex(Function(x) x.Id = 0)
    End Function

    Public Function RetornaIndiceListaPorId(pID As Integer) As Integer
        Return clsTipoProcessoRepository.MontaLista().FindIndex(Function(x) x.Id = pID)
    End Function

    Public Function RetornaIdTipoProcesso(ByVal pCodigoTipoProcesso As Short,
                                          ByVal pCodigoTipoModalidade As Short) As Integer

        Dim lista = clsTipoProcessoRepository.MontaLista()
        ' Takes the first entry whose process and modality codes both match; the -1 check turns a
        ' miss into -1 rather than an Id.
        Dim indice As Integer = lista.FindIndex(Function(x) x.CodigoTipoProcesso = pCodigoTipoProcesso And x.CodigoTipoModalidade = pCodigoTipoModalidade)
        If indice = -1 Then
            Return -1
        Else
            Return lista(indice).Id
        End If

    End Function

    ''' <summary>
    ''' Retorna a descricao do processo na SubLista
    ''' </summary>
    ''' <param name="pCodigoTipoProcesso"></param>
    ''' <param name="pCodigoTipoModalidade"></param>
    ''' <returns></returns>
    Public Function RetornaDescricaoTipoProcesso(ByVal pCodigoTipoProcesso As Short,
                                                 ByVal pCodigoTipoModalidade As Short) As String

        ' Licitatorio with no modality is answered directly, without a lookup. Any other pair must
        ' exist in the repository list, because a miss gives index -1 and the list access then
        ' throws.
        If pCodigoTipoProcesso = enuTipoProcesso.Licitatorio And pCodigoTipoModalidade = enuTipoModalidade.Nenhum Then
            Return "Licitatório"
        Else
            Dim lista = clsTipoProcessoRepository.MontaLista()
            Dim indice As Integer = lista.FindIndex(Function(x) x.CodigoTipoProcesso = pCodigoTipoProcesso And x.CodigoTipoModalidade = pCodigoTipoModalidade)
            Return lista(indice).Descricao
        End If

    End Function

    Public Function IsChamamentoPublicoCredenciamento(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Inexigibilidade And
               ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.ChamamentoPublico
    End Function

    ''' <summary>
    ''' The base answer is always False; clsTipoProcessoRSService overrides it to compare the codes.
    ''' </summary>
    Public Overridable Function IsChamamentoPublicoCredenciamento(ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short) As Boolean
        Return False
    End Function


    Function IsModalidadeTodos(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.Todos
    End Function

    Function IsModalidadeTodos(ByVal cdTipoModalidade As Integer) As Boolean
        Return cdTipoModalidade = enuTipoModalidade.Todos
    End Function


    Function IsTipoProcessoTodos(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Todos
    End Function


    Function IsAfastamento(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoProcesso <> enuTipoProcesso.Licitatorio AndAlso
                ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.Nenhum
    End Function

    Function IsLicitatorio(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Licitatorio
    End Function

    Function IsLicitatorio(ByVal cdTipoProcesso As Integer) As Boolean
        Return cdTipoProcesso = enuTipoProcesso.Licitatorio
    End Function

    Public Function IsModalidadeNenhum(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.Nenhum
    End Function

    Friend Function IsConcurso(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Licitatorio And
                ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.Concurso
    End Function

    Public Function IsDispensaLimite(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.DispensaPorLimite And
               ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.Nenhum
    End Function
    Public Function IsDispensaJustificativa(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.DispensaPorJustificativa And
                ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.Nenhum
    End Function
    Public Function IsInexigibilidade(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Inexigibilidade And
               ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.Nenhum
    End Function
    Public Function IsConcorrencia(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.Concorrencia And
               ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Licitatorio
    End Function
    Public Function IsAlienacaoBens(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        ' AndAlso binds tighter than OrElse, so this reads as (AlienacaoBemConcorrencia and
        ' Licitatorio) or (AlienacaoBemTomadaPreco and Licitatorio).
        Return ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.AlienacaoBemConcorrencia AndAlso
               ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Licitatorio OrElse
               ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.AlienacaoBemTomadaPreco AndAlso
               ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Licitatorio
    End Function
    Public Function IsPregao(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.PregaoEletronico And
               ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Licitatorio
    End Function
    Public Function IsTomadaPreco(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.TomadaPreco And
               ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Licitatorio
    End Function
    Public Function IsConvite(ByVal pCombo As SUControls.ISUComboBox) As Boolean
        Return ItemSelecionado(pCombo).CodigoTipoModalidade = enuTipoModalidade.Convite And
               ItemSelecionado(pCombo).CodigoTipoProcesso = enuTipoProcesso.Licitatorio
    End Function
    Public Function ItemSelecionado(ByVal pCombo As SUControls.ISUComboBox) As clsTipoProcessoObject
        Return GetItemByID(pCombo.ItemData(pCombo.ListIndex))
    End Function
    Friend Function GetItemByID(pIdTipoProcesso As Integer) As clsTipoProcessoObject
        Return Lista(enuTipoListagemTipoProcesso.TodosCom).Find(Function(x) x.Id = pIdTipoProcesso)
    End Function

    ''' <summary>
    ''' The base rule hides the Inexigibilidade/ChamamentoPublico entry from every list. It runs
    ''' after the listing-type filter, and subclasses override it to keep or change entries.
    ''' </summary>
    Protected Overridable Sub TrataLista(ByRef pLista As List(Of clsTipoProcessoObject))

        pLista.RemoveWhere(Function(x) x.CodigoTipoProcesso = enuTipoProcesso.Inexigibilidade And
                                       x.CodigoTipoModalidade = enuTipoModalidade.ChamamentoPublico)
    End Sub

    Public Function Lista(pTipoListagem As enuTipoListagemTipoProcesso,
                          Optional pDescricaoTodos As String = "Todos") As List(Of clsTipoProcessoObject)

        ' Builds a new list on each call, so the in-place edits below never reach other callers.
        Dim listaRetorno = clsTipoProcessoRepository.MontaLista()

        TrataListaPorTipoListagem(listaRetorno, pTipoListagem, pDescricaoTodos)

        TrataLista(listaRetorno)

        RaiseEvent OnTrataLista(listaRetorno)

        Return listaRetorno

    End Function

    Public Sub RemoveItemCombo(ByVal pCombo As SUControls.ISUComboBox, ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short)

        ' Nothing is removed when the pair is unknown and the lookup gives -1.
        Dim idtipoprocesso As Integer = RetornaIdTipoProcesso(pCodigoTipoProcesso, pCodigoTipoModalidade)
        If idtipoprocesso <> -1 Then
            clsComboBoxService.RemovePeloValor(pCombo, idtipoprocesso)
        End If

    End Sub

    Public Sub SelecionaOpcao(ByVal pCombo As SUControls.ISUComboBox, ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short)

        ' An unknown pair leaves the current selection unchanged.
        Dim idtipoprocesso As Integer = RetornaIdTipoProcesso(pCodigoTipoProcesso, pCodigoTipoModalidade)
        If idtipoprocesso <> -1 Then
            clsComboBoxService.SelecionaValor(pCombo, idtipoprocesso)
        End If

    End Sub

End Class
