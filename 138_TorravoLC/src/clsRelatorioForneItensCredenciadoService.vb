''' <summary>
''' Validates a vigência date range and builds the credenciamento/descredenciamento report from a
''' filter. The two validators run the same clsDataUtils.DataEhMaior check and differ only in the
''' message, so either field can report a reversed range. Imprime loads the Stimulsoft template from
''' an embedded resource and sets a header title that depends on the filter: Agrupamento "F" gives
''' "Fornecedores Credenciados", with "e Itens " added when ApresentarItens is set, and any other
''' value gives "Itens e Fornecedores Credenciados". It then adds the filter and the current
''' supplier and item lists. The historical lists are added only when Detalhe is "A", and the
''' item-by-process list only when Agrupamento is "I".
''' </summary>
Public Class clsRelatorioForneItensCredenciadoService
    Private Const NOME_RELATORIO As String = "LCCredenciamentoDescredenciamento.mrt"

    Friend Shared Sub ValidaInicioVigencia(dtInicio As Date, dtFinal As Date)
        If clsDataUtils.DataEhMaior(dtInicio, dtFinal) Then
            LancaMsgInterrupcao("Início da vigência não deve ser superior ao final da vigência.")
        End If
    End Sub

    Friend Shared Sub ValidaFinalVigencia(dtInicio As Date, dtFinal As Date)
        If clsDataUtils.DataEhMaior(dtInicio, dtFinal) Then
            LancaMsgInterrupcao("Final da vigência não deve ser inferior ao início da vigência.")
        End If
    End Sub

    Friend Shared Sub Imprime(filtro As clsRelatorioForneItensCredenciadoRepository.clsFiltro)
        Dim objRelatorio As New clsRelatorioStimulsoftLC(NOME_RELATORIO, Global.Torravo.LC.My.Resources.Resources.LCCredenciamentoDescredenciamento)
        objRelatorio.MontaCabecalho(retornaTituloRelatorio(filtro))

        objRelatorio.AdicionaListaItem(filtro, "FILTRO")

        'Informações Sintéticas
        Dim listaVwFornecesCred = clsRelatorioForneItensCredenciadoRepository.RetornaListaCredenciamentoFornecedorAtual(filtro)
        objRelatorio.AdicionaLista(listaVwFornecesCred, "FORNECEDOR_SINTETICO")

        Dim listaVwItemCred = clsRelatorioForneItensCredenciadoRepository.RetornaListaCredenciamentoItemAtual(filtro)
        objRelatorio.AdicionaLista(listaVwItemCred, "ITEM_SINTETICO")

        'Analítica
        If filtro.Detalhe = "A" Then
            Dim listaFornecedoresHist = clsRelatorioForneItensCredenciadoRepository.RetornaListaCredenciamentoFornecedorHistorico(filtro)
            objRelatorio.AdicionaLista(listaFornecedoresHist, "FORNECEDOR_ANALITIVO")

            Dim listaItensHist = clsRelatorioForneItensCredenciadoRepository.RetornaListaCredenciamentoItemHistorico(filtro)
            objRelatorio.AdicionaLista(listaItensHist, "ITEM_ANALITIVO")
        End If

        'Graficos
        If filtro.Agrupamento = "I" Then
            Dim listaItemProcesso = clsRelatorioForneItensCredenciadoRepository.RetornaListaItensProcesso(filtro)
            objRelatorio.AdicionaLista(listaItemProcesso, "ITEM_PROCESSO")
        End If

        objRelatorio.MostraRelatorio()
    End Sub

    Private Shared Function retornaTituloRelatorio(filtro As clsRelatorioForneItensCredenciadoRepository.clsFiltro) As String
        If filtro.Agrupamento = "F" Then
            Return $"Fornecedores {IIf(filtro.ApresentarItens, "e Itens ", "")}Credenciados"
        Else
            Return "Itens e Fornecedores Credenciados"
        End If
    End Function
End Class
