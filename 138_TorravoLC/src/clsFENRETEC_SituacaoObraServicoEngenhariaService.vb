' Checks whether changing or cancelling an engineering work or service situation touches periods
' that were already transmitted. ValidaAlteracaoSituacaoObraServicoEngenharia reads the unit's
' last transmission date and derives a month-aligned start date through RetornarDataInicial. When
' that start is not after the last transmission, it loads the events in the window between them
' and passes each one to another service for validation. ValidaSituacaoJaTransmitida asks the user
' to confirm when the period was already sent.
Option Strict Off
Imports [AS].Comum
Imports Torravo.LC.clsDataUtils
Imports [AS].Comum.clsQuery
Imports [AS].Comum.modTrataErrosCompat

Public Class clsFENRETEC_SituacaoObraServicoEngenhariaService
    Public Shared Sub ValidaAlteracaoSituacaoObraServicoEngenharia(eventoFuncionalidade As enuEventoFuncionalidade, dataSituacaoAnterior As DateTime, dataSituacaoAtual As DateTime, codigoUnidadeGestora As Short)
        Dim ultimaTransmissao As Date = modXLIB.TryParseDate(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoSituacaoObraServicoEngenharia(codigoUnidadeGestora))
        ' When the last transmission comes back as EmptyDate, no comparison or validation runs.
        If ultimaTransmissao <> EmptyDate Then
            'verificar a data das transmissões posteriores a data da situação de engenharia que está sendo alterada ou cancelada
            Dim dataInicioComparacao As Date = RetornarDataInicial(eventoFuncionalidade, dataSituacaoAnterior, dataSituacaoAtual)
            ' The comparison is by day, and equal days are not "greater", so a start on the same
            ' day as the last transmission is still checked.
            If Not DataEhMaior(dataInicioComparacao, ultimaTransmissao, DateInterval.Day) Then
                ' The window ends one month before the last transmission, on the same day of the
                ' month. For example, a last transmission on the 15th of June gives an end date of
                ' the 15th of May.
                Dim listaEvento = clsFENRETEC_ConsultaSituacaoObraServicoEngRepository.RetornaListaEvento(RetornarFiltros(dataInicioComparacao, DateAdd(DateInterval.Month, -1, ultimaTransmissao), codigoUnidadeGestora), modXLIB.glbPrefeitura)
                For Each evento In listaEvento
                    clsFENRETEC_AlteraCancelaService.ValidaAlteracaoSituacaoObraServicoEngenharia(evento.DataEvento, evento.NomeTabelaTemporariaSituacao, codigoUnidadeGestora)
                Next
            End If
        End If

    End Sub

    Private Shared Function RetornarFiltros(dataInicial As Date, dataFinal As Date, codigoUnidadeGestora As Short) As clsFiltroEsfinge

        ' Builds a filter for every transmission situation of the engineering-situation subject in
        ' the given unit. The unit's TCE code is looked up using the current year, not the year of
        ' the dates being compared.
        Return New clsFiltroEsfinge() With  {.DataInicial = dataInicial, _
                                             .DataFinal = dataFinal, _
                                             .CodigoAssunto = clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG, _
                                             .CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Todos, _
                                             .UG = codigoUnidadeGestora, _
                                             .UGTce = New Nullable(Of Integer)(clsUnidadeGestoraService.CarregaUnidadeGestoraSC(CShort(Year(Today)), codigoUnidadeGestora, False).CodigoUgTCE), _
                                             .CodigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.ContratacoesDiversas, _
                                             .CodigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.ContratacoesDiversas, _
                                             .NomeTabelaTemporariaSituacao = modLCComum.RetornaNomeTabelaTemporaria("FENRETEC_SITUACAO")}


    End Function

    ''' <summary>
    ''' Rounds a date up to a month start. A first-of-month date is kept as it is, and any other day
    ''' moves to the first of the next month. For example, the 10th of March gives the 1st of April.
    ''' </summary>
    Public Shared Function RetornaDataEvento(data As Date) As Date
        If clsDataUtils.EhPrimeiroDiaMes(data) Then
            Return clsDataUtils.RetornarPrimeiroDiaMes(data)
        Else
            Return clsDataUtils.RetornarPrimeiroDiaMesPosterior(data)
        End If
    End Function

    ''' <summary>
    ''' Every branch applies the same rule, so neither the event type nor the previous date changes
    ''' the result. A first-of-month date gives the first of the previous month, and any other day
    ''' gives the first of its own month. For example, the 1st of May gives the 1st of April, and
    ''' the 20th of May gives the 1st of May.
    ''' </summary>
    Public Shared Function RetornarDataInicial(eventoFuncionalidade As enuEventoFuncionalidade, dataSituacaoAnterior As Date, dataSituacaoAtual As Date) As Date
        If eventoFuncionalidade = enuEventoFuncionalidade.Alteracao Then
            If DataEhMaior(dataSituacaoAnterior, dataSituacaoAtual, DateInterval.Day) Then
                If EhPrimeiroDiaMes(dataSituacaoAtual) Then
                    Return RetornarPrimeiroDiaMesAnterior(dataSituacaoAtual)
                End If
                Return RetornarPrimeiroDiaMes(dataSituacaoAtual)
            Else
                If EhPrimeiroDiaMes(dataSituacaoAtual) Then
                    Return RetornarPrimeiroDiaMesAnterior(dataSituacaoAtual)
                End If
                Return RetornarPrimeiroDiaMes(dataSituacaoAtual)
            End If
        Else
            If EhPrimeiroDiaMes(dataSituacaoAtual) Then
                Return RetornarPrimeiroDiaMesAnterior(dataSituacaoAtual)
            End If
            Return RetornarPrimeiroDiaMes(dataSituacaoAtual)
        End If

    End Function

    ''' <summary>
    ''' If the period was already transmitted and the user answers no, LancaSilentAbort is called.
    ''' Any normal return is True, so the Boolean does not tell callers whether a prompt happened.
    ''' </summary>
    Public Shared Function ValidaSituacaoJaTransmitida(data As Date, unidadeGestora As Short) As Boolean
        If clsFENRETEC_AlteraCancelaService.SituacaoTransmitida(data, unidadeGestora) Then
            If clsMsg.PerguntaNao(String.Format("Já foram enviadas as informações de Situação da Obra ou Serviço de Engenharia para prestação de contas no período que envolve o registro alterado.{0}", vbCrLf) _
            & String.Format("Confirmando a operação, os dados deverão ter que ser reenviados.{0}Deseja prosseguir?", vbCrLf), False) Then
                LancaSilentAbort(Nothing)
            End If
        End If
        Return True
    End Function

End Class
