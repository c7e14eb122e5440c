' Looks up payment reversals on commitments ("estorno de pagamento de empenho") for the Esfinge
' event list and, on request, the detail of one reversal. RetornaListaEvento runs the SQL built by
' RetornaSQLEstornoPagamentoEmpenho and turns each row into a Dominio.Evento through
' ConsultasComunsDAO.RetornaEvento, with subject ESTORNO. RetornaInfoEstornoPagamentoEmpenho takes
' the key fields of one listed row (UG, year, commitment, sub-commitment, movement date) and runs
' a second query. That query returns the reversed amount, the payment date and the last Esfinge
' registration codes. Both queries pick movements with the same type and history filter, so a row
' listed by the first query has a matching detail row.
Imports JALTENOR.CP.Dominio.ESfingeConstantes
Imports SULibrary
Imports VBLibrary
Imports Torravo.CP
Imports GARMETIX.Financeira.Dominio
Imports [AS].Comum

Public Class ConsultaEstornoPagamentoEmpenhoDAO
    ''' <summary>
    ''' Returns Nothing, not an empty list, when the query fails, so callers must tell a failure
    ''' apart from "no events", which gives an empty list.
    ''' </summary>
    Public Function RetornaListaEvento(filtros As Dominio.FiltroEsfinge, filtroSecundarios As Torravo.CP.clsFiltro) As List(Of Dominio.Evento)
        Dim rsEvento As DAORecordset = Nothing
        Dim contEvento As clsContainer
        Dim lstEvento As New List(Of Dominio.Evento)

        If Not supConsultaSQL(RetornaSQLEstornoPagamentoEmpenho(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rsEvento) Then
            Return Nothing
        End If

        contEvento = New clsContainer
        ' The recordset is loaded into a clsContainer and read forward to EOF, so each result row
        ' becomes exactly one Evento, in the query's ORDER BY order.
        contEvento.LoadFromRecordset(rsEvento, False)

        While Not contEvento.EOF
            lstEvento.Add(ConsultasComunsDAO.RetornaEvento(contEvento, Dominio.ESfingeConstantes.enuAssuntoTCE.ESTORNO, filtros.UG <> 0))

            contEvento.MoveNext()
        End While

        Return lstEvento
    End Function


    Private Function RetornaSQLEstornoPagamentoEmpenho(filtros As Dominio.FiltroEsfinge, filtroSecundarios As clsFiltro) As String
        Dim sql As AutoStringBuilder

        sql = "SELECT MV.dtAnoEmissao "
        sql &= "      ,MV.nrEmpenho "
        sql &= "      ,MV.nrSequenciaSubempenho "
        sql &= "      ,MV.cdUnidadeGestora "
        sql &= "      ,MV.nrSequencia"
        sql &= "      ,MV.dtMovimento, "
        sql &= ConsultasComunsDAO.RetornaSQLComumEventos(False)
        ' The derived table MV folds the matching movements into one row per year, commitment,
        ' sub-commitment, UG and movement date, and keeps the highest nrSequencia. For example,
        ' three reversals of one sub-commitment on the same day, with sequences 10, 12 and 15,
        ' give one row with nrSequencia 15.
        sql &= "  FROM (SELECT MV.dtAnoEmissao "
        sql &= "              ,MV.nrEmpenho "
        sql &= "              ,MV.nrSequenciaSubempenho "
        sql &= "              ,MV.cdUnidadeGestora "
        sql &= "              ,MAX(MV.nrSequencia) nrSequencia"
        sql &= "              ,MV.dtMovimento "
        sql &= $"         FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.MOVIMENTO MV"
        sql &= $"        INNER JOIN {glbPrefixoSql}CPE{glbExercicio}.dbo.UnidadeGestora UG ON MV.cdUnidadeGestora = UG.cdUnidadeGestora"
        ' Both period bounds go through clsSQL.DataToSQL, and BETWEEN makes both ends inclusive.
        sql &= $"        WHERE MV.dtMovimento BETWEEN {clsSQL.DataToSQL(filtros.DataInicial)} AND {clsSQL.DataToSQL(filtros.DataFinal)}"
        sql &= "           AND MV.dtAnoEmissao = " & glbExercicio

        If filtros.UG = 9999 Then 'Seria caso para analisar todas as UGs
            sql &= "       AND UG.idPrestacaoContas = 1 "
        Else
            sql &= "       AND MV.cdUnidadeGestora = " & filtros.UG
        End If

        ' This movement type and history filter must match the one in
        ' RetornaInfoQueryEstornoPagamentoEmpenho. Otherwise listed events would have no detail
        ' row, or would have a detail row with a different total.
        sql &= "           AND ((cdtipomovimento = 446 AND cdhistoricosistema <> 512) "
        sql &= "             OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456) "
        sql &= "             OR (cdtipomovimento = 824)) "
        sql &= "           AND MV.idEmpenho = 1"

        ' The secondary filters are added to the inner WHERE, before GROUP BY, so they drop
        ' individual movements before the maximum sequence is chosen.
        sql &= filtroSecundarios.fugRetornaSQLFiltroFundamentoLegal("MV", "ID_FUNDAMENTO_LEGAL")
        sql &= filtroSecundarios.fugRetornaSQLFiltro("MV", TipoConsultaFiltro.Padrao)

        sql &= "         GROUP BY MV.dtAnoEmissao "
        sql &= "                 ,MV.nrEmpenho "
        sql &= "                 ,MV.nrSequenciaSubempenho "
        sql &= "                 ,MV.cdUnidadeGestora "
        sql &= "                 ,MV.dtMovimento ) MV "

        sql &= ConsultasComunsDAO.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(Dominio.ESfingeConstantes.enuAssuntoTCE.ESTORNO)
        sql &= ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, Dominio.ESfingeConstantes.enuAssuntoTCE.ESTORNO)

        sql &= " ORDER BY MV.cdUnidadeGestora "
        sql &= "         ,MV.dtAnoEmissao "
        sql &= "         ,MV.nrEmpenho "
        sql &= "         ,MV.dtMovimento "

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Returns the first row, or Nothing when the key matches no qualifying movement. The query can
    ''' give more than one row when movements on the same date point to different payment dates. In
    ''' that case the other rows are dropped.
    ''' </summary>
    Public Function RetornaInfoEstornoPagamentoEmpenho(ug As Integer, dtAnoEmissao As Integer, nrEmpenho As String, nrSequenciaSubempenho As Short, dtMovimento As Date, isCancelamento As Boolean) As Dominio.ESfingeInfoEstornoPagamentoEmpenho
        Dim lstInfo As List(Of Dominio.ESfingeInfoEstornoPagamentoEmpenho)

        lstInfo = supEnumeraSQL(Of Dominio.ESfingeInfoEstornoPagamentoEmpenho)(RetornaInfoQueryEstornoPagamentoEmpenho(ug, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, dtMovimento), 512, glbDataBaseIAODBC)

        Return lstInfo.FirstOrDefault
    End Function

    ''' <summary>
    ''' The innermost query works out a payment date for each movement. For type 824 it follows
    ''' nrSequenciaSistema twice: first to the referenced movement, then to the movement that one
    ''' references, and takes that movement's dtMovimento. Other types follow it once. The middle
    ''' query groups by this date and adds up vlMovimento. For example, reversals of 100 and 50
    ''' pointing to the same payment give one row with Valor 150 and the larger sequence. The LEFT
    ''' JOIN to the view uses that sequence and subject ESTORNO, so the two E codes are null when no
    ''' registration exists. Single quotes in nrEmpenho are doubled before the value is placed in
    ''' the string literal.
    ''' </summary>
    Private Function RetornaInfoQueryEstornoPagamentoEmpenho(ug As Integer, dtAnoEmissao As Integer, nrEmpenho As String, nrSequenciaSubempenho As Short, dtMovimento As Date) As String
        Return "SELECT E.CODIGO_REGISTRO_INFO " &
                "      ,E.CODIGO_CONTROLE_RETORNO " &
                "      ,MV.cdUnidadeGestora          ug" &
                "      ,MV.nrEmpenho                 nrEmpenho" &
                "      ,MV.dtAnoEmissao              dtAnoEmissao" &
                "      ,MV.dtPagamento               dtPagamento" &
                "      ,MV.NrSequenciaSubempenho     nrSubEmpenho" &
                "      ,MV.Valor                     vlEstornoPagamento" &
                "      ,MV.dtMovimento               dtEstornoPagamento" &
                "  FROM ( " &
                "        SELECT MAX(MV.nrSequencia) AS nrSequencia " &
                "              ,MV.dtAnoEmissao " &
                "              ,MV.nrEmpenho " &
                "              ,MV.NrSequenciaSubempenho " &
                "              ,MV.cdUnidadeGestora " &
                "              ,MV.dtMovimento " &
                "              ,SUM(MV.Valor) AS Valor " &
                "              ,MV.dtPagamento " &
                "          FROM ( " &
                "                SELECT MV.nrSequencia " &
                "                      ,MV.dtAnoEmissao " &
                "                      ,MV.nrEmpenho " &
                "                      ,MV.NrSequenciaSubempenho " &
                "                      ,MV.cdUnidadeGestora " &
                "                      ,MV.dtMovimento " &
                "                      ,MV.vlMovimento AS Valor " &
                "                      ,CASE " &
                "                         WHEN cdTipoMovimento = 824 THEN " &
                "                              ( SELECT TOP 1 dtMovimento " &
                $"                                 FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.Movimento As Mov1 " &
                "                                 WHERE Mov1.cdUnidadeGestora = MV.cdUnidadeGestora " &
                "                                   AND Mov1.nrSequencia = ( SELECT TOP 1 nrSequenciaSistema " &
                $"                                                             FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.Movimento As Mov " &
                "                                                             WHERE MV.nrSequenciaSistema = Mov.nrSequencia " &
                "                                                               AND MV.cdUnidadeGestora = Mov.cdUnidadeGestora " &
                "                                                               AND MV.dtAnoEmissao = Mov.dtAnoEmissao " &
                "                                                               AND MV.nrEmpenho = Mov.nrEmpenho ) ) " &
                "                         ELSE " &
                "                              ( SELECT TOP 1 dtMovimento " &
                $"                                 FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.Movimento As Mov " &
                "                                 WHERE MV.nrSequenciaSistema = Mov.nrSequencia " &
                "                                   AND MV.cdUnidadeGestora = Mov.cdUnidadeGestora " &
                "                                   AND MV.dtAnoEmissao = Mov.dtAnoEmissao " &
                "                                   AND MV.nrEmpenho = Mov.nrEmpenho ) " &
                "                       END AS dtPagamento " &
                $"                 FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.MOVIMENTO MV " &
                "                 WHERE MV.idEmpenho = 1" &
                $"                  AND MV.dtAnoEmissao = {dtAnoEmissao}" &
                $"                  AND MV.nrEmpenho = '{Replace(nrEmpenho, "'", "''")}'" &
                $"                  AND MV.nrSequenciaSubempenho = {nrSequenciaSubempenho}" &
                $"                  AND MV.dtMovimento = {funSQLAjustaData_SQLSemConversao(dtMovimento)}" &
                $"                  AND MV.cdUnidadeGestora = {ug}" &
                "                   AND ((cdtipomovimento = 446 AND cdhistoricosistema <> 512) " &
                "                     OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456) " &
                "                     OR (cdtipomovimento = 824)) " &
                "               ) MV " &
                "         GROUP BY MV.dtAnoEmissao " &
                "                 ,MV.nrEmpenho " &
                "                 ,MV.NrSequenciaSubempenho " &
                "                 ,MV.cdUnidadeGestora " &
                "                 ,MV.dtMovimento " &
                "                 ,MV.dtPagamento " &
                "       ) MV " &
                "  LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.CODIGO_UNIDADE_GESTORA = MV.cdUnidadeGestora " &
                "                                            AND E.NUMERO_SEQUENCIA = MV.nrSequencia " &
                $"                                           AND E.CODIGO_ASSUNTO = {CInt(Dominio.ESfingeConstantes.enuAssuntoTCE.ESTORNO)}"
    End Function


End Class
