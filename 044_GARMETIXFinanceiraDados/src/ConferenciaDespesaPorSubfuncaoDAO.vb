Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Soma, até o mês de referência, a execução das despesas ligadas aos grupos da educação (tipo de
''' ensino e nível de cada grupo), por despesa, função, programa e natureza, para a conferência da
''' despesa por subfunção; lê o saldo da despesa (DATAVIEW_SALDO_DESPESA) e a ligação das despesas
''' aos grupos (GRUPO_DESPESA e DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA).
''' </summary>
Public Class ConferenciaDespesaPorSubfuncaoDAO
    Implements IConferenciaDespesaPorSubfuncaoDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>Os valores das despesas dos grupos dados (códigos separados por vírgula).</summary>
    Public Function ObterValores(parListaIdGrupos As String, parMesReferencia As Short, parDatabaseMvto As DAODatabase) As ICollection(Of ConferenciaDespesaPorSubfuncaoDTO) Implements IConferenciaDespesaPorSubfuncaoDAO.ObterValores
        Dim sql As New AutoStringBuilder()

        sql &= "SELECT D.cdUnidadeGestora, D.cdDespesa cdReduzido, TE.ID_GRUPO, TE.DS_GRUPO, TE.ID_TIPO_ENSINO idTipoEnsino, TE.DS_TIPO_ENSINO dsTipoEnsino,"
        sql &= "       TE.ID_SUBGRUPO idNivel, TE.DS_SUBGRUPO dsNivel, D.cdFuncao, F.dsFuncao, D.cdPrograma,"
        sql &= "       (SELECT MAX(P.dsPrograma) FROM Programa P WHERE P.cdPrograma = D.cdPrograma) dsPrograma,"
        sql &= "       D.cdNaturezaDespesa,"
        sql &= "       (SELECT MAX(C.dsCatEconomica) FROM QueryCatEconomica C WHERE C.cdCategoriaNivel1 = dbo.funRetornaNivel(D.cdNaturezaDespesa, 1)"
        sql &= "           AND C.cdCategoriaNivel2 = 0 AND C.cdCategoriaNivel3 = 0 AND C.cdCategoriaNivel4 = 0) dsCatEconomica,"
        sql &= "       COALESCE(SUM(S.vlOrcadoMenosEstorno), 0) TotalDotacaoInicial,"
        sql &= "       COALESCE(SUM(S.vlTotalDeCreditosMenosEstorno), 0) TotalDotacaoAtualizada,"
        sql &= "       COALESCE(SUM(S.vlEmpenhadoLiquido), 0) TotalDespesaEmpenhado,"
        sql &= "       COALESCE(SUM(S.vlEmpenhadoLiquido), 0) - COALESCE(SUM(S.vlLiquidadoMenosEstorno), 0) TotalDespesaALiquidar,"
        sql &= "       COALESCE(SUM(S.vlLiquidadoMenosEstorno), 0) TotalDespesaLiquidado,"
        sql &= "       COALESCE(SUM(S.vlLiquidadoMenosEstorno), 0) - COALESCE(SUM(S.vlPagoMenosEstorno), 0) TotalDespesaAPagar,"
        sql &= "       COALESCE(SUM(S.vlPagoMenosEstorno), 0) TotalDespesaPago"
        sql &= "  FROM GRUPO_DESPESA GP"
        sql &= " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TE ON (TE.ID_TIPO_ENSINO_SUBGRUPO = GP.ID_TIPO_ENSINO_SUBGRUPO)"
        sql &= " INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA D ON (D.cdDespesa = GP.CD_DESPESA)"
        sql &= "  LEFT JOIN Funcao F ON (F.cdFuncao = D.cdFuncao)"
        sql &= "  LEFT JOIN DATAVIEW_SALDO_DESPESA S ON (S.cdUnidadeGestora = D.cdUnidadeGestora AND S.cdDespesa = D.cdDespesa AND MONTH(S.dtMovimento) <= ?)"
        sql &= $" WHERE TE.ID_GRUPO IN ({parListaIdGrupos})"
        sql &= " GROUP BY D.cdUnidadeGestora, D.cdDespesa, TE.ID_GRUPO, TE.DS_GRUPO, TE.ID_TIPO_ENSINO, TE.DS_TIPO_ENSINO, TE.ID_SUBGRUPO, TE.DS_SUBGRUPO,"
        sql &= "          D.cdFuncao, F.dsFuncao, D.cdPrograma, D.cdNaturezaDespesa"
        sql &= " ORDER BY TE.ID_GRUPO, TE.ID_TIPO_ENSINO, TE.ID_SUBGRUPO, D.cdUnidadeGestora, D.cdDespesa"

        Return supEnumeraSQLParametros(Of ConferenciaDespesaPorSubfuncaoDTO)(sql.ToString(), parDatabaseMvto, CInt(parMesReferencia)).ToList
    End Function

End Class
