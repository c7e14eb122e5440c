Imports SUControls
Imports [AS].Comum
Imports System.Collections.Generic
Imports System.Linq
Imports [AS].Comum.modTrataErrosCompat
''' <summary>
''' Classe que possui regras de negócio do cadastro de obras
''' </summary>
Public Class clsCadastroObrasService

    ''' <summary>
    ''' Consulta as obras 
    ''' </summary>
    Public Shared Sub ConsultaF2Obra(pIdProcessoLicitatorio As Integer, pCampo As ISUMask, Optional pPesquisaFiltro As Boolean = False, Optional parDtAnoProcesso As Int32 = 0, Optional parNrProcessoLicitatorio As Int32 = 0, Optional parCdUnidadeGestora As String = "")
        clsObrasServiceComum.ConsultaF2Obra(pIdProcessoLicitatorio, pCampo, pPesquisaFiltro, parDtAnoProcesso, parNrProcessoLicitatorio, parCdUnidadeGestora)
    End Sub

    ''' <summary>
    ''' Faz o carregamento do código da obra informado por parâmetro e valida. 
    ''' </summary>
    ''' <param name="pCodigoObra">Código da obra informado</param>
    ''' <param name="pIdProcesso">ID do processo licitatório selecionado</param>
    ''' <param name="pCampo">Campo em que o código da obra foi informado</param>
    ''' <returns>Objeto Obra carregado</returns>
    Public Shared Function CarregaObra(pCodigoObra As Integer, pIdProcesso As Integer, pCampo As ISUMask) As clsObra

        'Carrega a obra informada
        Dim lObra As clsObra
        ' An UnregisteredDataException is swallowed, so an unknown code falls through to the
        ' Nothing check below and the user sees the field-specific message.
        Try
            lObra = clsObraRepository.Recupera(pCodigoObra)
        Catch ex As UnregisteredDataException

        End Try

        'Se não encontrou a obra, exibe mensagem de erro
        If (lObra Is Nothing) Then
            LancaMsgInterrupcao("O código da obra informado não está cadastrado.", pCampo)
        End If

        'Verifica pelo ID do Processo Licitatório se a obra informada é válida para continuar aceitando o cadastro.
        If (lObra.ID_PROCESSO_LICITATORIO <> pIdProcesso) Then
            ' A work that exists but belongs to another bidding process is rejected as well.
            LancaMsgInterrupcao("O código da obra informado não está vinculado ao processo selecionado atualmente.", pCampo)
        End If

        Return lObra
    End Function

    ''' <summary>
    ''' Faz verificações nas obras e seus contratos
    ''' </summary>
    Public Shared Sub VerificaVinculoObraContrato(pIdObra As Integer, ByRef pDataAssinaturaContrato As Nullable(Of Date), pCampo As ISUMask)
        'Verifica pelo ID da Obra se a entidade de Vínculo da Obra com Contrato foi carregada e é válida para continuar com o cadastro.

        If (Not clsObraRepository.PossuiVinculoObraContrato(pIdObra, pDataAssinaturaContrato)) Then
            ' The contract signing date is passed by reference, so the repository call can hand a
            ' value back to the caller.
            LancaMsgInterrupcao("Não há contrato vinculado à obra. Este cadastro somente é permitido após a gravação do contrato.", pCampo)
        End If

    End Sub

    ''' <summary>
    ''' Verifica o vinculo das obras com um contrato unico.
    ''' </summary>
    Public Shared Sub VerificaVinculoItensObraComContratoUnico(listaItens As List(Of clsItemEdital), ContratoVinculado As clsDadosContratoItem)
        Dim listaItensVinculadoObra As List(Of clsItemEdital)

        ' Only items flagged VinculadoObra are considered. If none are flagged, this throws
        ' instead of returning.
        listaItensVinculadoObra = (From x In listaItens Where x.VinculadoObra).ToList()

        If (listaItensVinculadoObra.Count = 0) Then
            Throw New Exception("Era esperado pelo menos um item vinculado a obra")
        End If

        Dim ExistePeloMenosUmItemSemContrato As Boolean = listaItensVinculadoObra.Exists(Function(x) x.Contrato Is Nothing)
        ' Contracts are told apart by management unit, year and number taken together.
        Dim listaItensDiferentes = (From y In listaItensVinculadoObra
                                    Where y.Contrato IsNot Nothing
                                    Group By y.Contrato.cdUG, y.Contrato.Ano, y.Contrato.Numero Into Group).Count()
    End Sub

    'Ticket #27382 - Fazer um carregamento inicial dos itens informando para cada uma das aplicações
    ''' <summary>
    ''' Carrega o detalhamento dos itens da cadeia de obras para a tela da linha do tempo de obras.
    ''' Ao carregar os itens já ordena de forma ascendente pela data
    ''' </summary>
    Public Shared Function atribuiItemListaLinhaDoTempoObra(pIdProcesso As Integer) As List(Of clsItemLinhaTempoObra)
        ' Builds one timeline entry per work of the process, in the order the repository returns
        ' them.
        Dim lstItens As New List(Of clsItemLinhaTempoObra)

        For Each lObra In clsObraRepository.ListaObrasPorProcesso(pIdProcesso)
            Dim lItem As New clsItemLinhaTempoObra(lObra.ID)
            ' A work with code 15 gets "Obra: 15/" followed by the year it was registered.
            lItem.Descricao = String.Format("Obra: {0}/{1}", lObra.CODIGO, lObra.DATA_CADASTRO.Year.ToString())
            lItem.ListaDetalhamentoItem.AddRange(clsObraRepository.AtribuiItemDetalhamentoListaLinhaTempoObra(lObra))
            ' Measurements, execution situations and responsibles all go into one list for this
            ' work.
            lItem.ListaItens.AddRange(clsMedicaoObraRepository.atribuiItemListaLinhaTempoObra(lItem.IdObra))
            lItem.ListaItens.AddRange(clsSituacaoExecucaoObraRepository.atribuiItemListaLinhaTempoObra(lItem.IdObra))
            lItem.ListaItens.AddRange(clsResponsavelObra.atribuiItemListaLinhaTempoObra(lItem.IdObra))
            ' Sorting happens only after all three sources are merged, so their events interleave
            ' by date. Order By is stable, so same-date events keep source order: measurements,
            ' then situations, then responsibles.
            lItem.ListaItens = (From x In lItem.ListaItens Order By x.Data Ascending).ToList()
            lstItens.Add(lItem)
        Next

        Return lstItens
    End Function

    ''' <summary>
    ''' Verifica se o tipo de processo informado está definido como necessidade de preenchimento do campo Lote
    ''' </summary>
    ''' <remarks>Ticket #31782</remarks>
    Public Shared Function VinculacaoObraEhPorLote(codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso) As Boolean
        ' True only for the Lote process type. Every other type returns False.
        Return (codigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.Lote)
    End Function

    ''' <summary>
    ''' Verifica que processos licitatórios não são permitidos realizar cadastros de obras.
    ''' </summary>
    ''' <param name="idProcesso">Recebe um processo licitatorio para analise.</param>
    ''' <returns>Retornando verdadeiro/falso.</returns>
    ''' <remarks>Ticket #31798.</remarks>
    Public Shared Function ProcessoPermiteCadastroObra(idProcesso As Integer) As Boolean

        Dim processo As New clsProcessoLicitatorio
        processo.InicializaSimplificadoPorID(idProcesso)

        ' Price-registration processes that use the discount over the price table are refused. The
        ' warning is shown here, so callers only need to stop on False.
        If processo.IsRegistroPreco AndAlso processo.IsMaiorDescontoTabela Then
            SULibrary.modSULIB.supMsgBox("O Cadastro de Obras não está preparado para processos que utilizam o Desconto sobre a Tabela de Preço.", MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True

    End Function

End Class
