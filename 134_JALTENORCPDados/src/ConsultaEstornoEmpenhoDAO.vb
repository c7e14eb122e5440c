' Reads empenho reversal movements for the register subject ESTORNO_DE_EMPENHO. RetornaListaEvento
' runs the SQL built by RetornaSQLEstornoEmpenho and turns each row into an Evento through
' ConsultasComunsDAO. RetornaInfoEstornoEmpenho fetches the detail of one reversal by unit and
' movement sequence. Both queries read the CPE database of the current exercise, named from
' glbPrefixoSql and glbExercicio. Both also join the register's last-occurrence view for this
' subject, so a reversal can be matched to its register codes.
Imports [AS].Comum
Imports JALTENOR.CP.Dominio
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary

Public Class ConsultaEstornoEmpenhoDAO
    Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)
        Dim rst As DAORecordset
        Dim ctnLancamentos As clsContainer
        Dim retorno As New List(Of Evento)

        ' A failed query returns Nothing rather than an empty list, so callers must tell the two
        ' apart; a query that succeeds with no rows yields an empty list.
        If Not supConsultaSQL(RetornaSQLEstornoEmpenho(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rst) Then
            Return Nothing
        End If

        ctnLancamentos = New clsContainer

        ctnLancamentos.LoadFromRecordset(rst, False)
        While Not ctnLancamentos.EOF
            ' The third argument is True whenever a unit code other than 0 was filtered, including
            ' 9999; the liquidation DAO always passes False here.
            retorno.Add(ConsultasComunsDAO.RetornaEvento(ctnLancamentos, ESfingeConstantes.enuAssuntoTCE.ESTORNO_DE_EMPENHO, filtros.UG <> 0))
            ctnLancamentos.MoveNext()
        End While

        Return retorno

    End Function

    Private Function RetornaSQLEstornoEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String

        Dim sql As New AutoStringBuilder


        sql = "SELECT EMPENHO.dtAnoEmissao, EMPENHO.nrEmpenho, EMPENHO.cdUnidadeGestora, MV.dtMovimento, MV.nrSequencia, "
        ' No FROM is written in this method, so the MV alias used by the joins below has to come
        ' from this helper's text.
        sql &= ConsultasComunsDAO.RetornaSQLComumEventos(True)
        sql &= " INNER Join " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO "
        sql &= "    On MV.cdUnidadeGestora = EMPENHO.cdUnidadeGestora "
        sql &= "   And MV.nrEmpenho = EMPENHO.nrEmpenho "
        sql &= "   And MV.dtAnoEmissao = EMPENHO.dtAnoEmissao "
        sql &= " INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora "
        sql &= "    ON MV.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
        sql &= ConsultasComunsDAO.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(ESfingeConstantes.enuAssuntoTCE.ESTORNO_DE_EMPENHO)
        ' The common clause opens the WHERE; every condition appended after it starts with AND and
        ' depends on it.
        sql &= ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.ESTORNO_DE_EMPENHO)
        ' BETWEEN is inclusive, so movements dated on either the initial or the final date are
        ' returned.
        sql &= $"  AND MV.dtMovimento BETWEEN {clsSQL.DataToSQL(filtros.DataInicial)} AND {clsSQL.DataToSQL(filtros.DataFinal)}"
        sql &= "   And EMPENHO.dtAnoEmissao = " & glbExercicio
        ' Code 9999 replaces the single-unit condition with idPrestacaoContas = 1, which can match
        ' several units at once.
        If filtros.UG = 9999 Then
            sql &= " AND idPrestacaoContas = 1 "
        Else
            sql &= " AND EMPENHO.cdUnidadeGestora = " & filtros.UG
        End If
        sql &= "    AND MV.cdTipoMovimento IN (433, 826) "
        sql &= filtroSecundarios.fugRetornaSQLFiltro("MV")
        ' The ordering keeps each empenho's reversals together and in date order.
        sql &= " ORDER BY EMPENHO.cdUnidadeGestora "
        sql &= "        ,EMPENHO.dtAnoEmissao "
        sql &= "        ,EMPENHO.nrEmpenho "
        sql &= "        ,MV.dtMovimento "

        Return sql.ToString()
    End Function

    Public Function RetornaInfoEstornoEmpenho(ug As Integer, nrSequencia As Long, isCancelamento As Boolean) As ESfingeInfoEstornoEmpenho
        ' FirstOrDefault yields the type's default when no row matches, for example when the inner
        ' join to QueryHistoricoPadrao drops a movement without a matching standard history.
        Return supEnumeraSQL(Of ESfingeInfoEstornoEmpenho)(RetornaInfoQueryEstornoEmpenho(ug, nrSequencia),
                                                           512, glbDataBaseIAODBC).FirstOrDefault()
    End Function

    Private Function RetornaInfoQueryEstornoEmpenho(ug As Integer, nrSequencia As Long) As String
        Dim sql As AutoStringBuilder

        sql = "SELECT E.CODIGO_REGISTRO_INFO,"
        sql &= "      E.CODIGO_CONTROLE_RETORNO, "
        sql &= "      EM.cdUnidadeGestora   ug, "
        sql &= "      EM.nrEmpenho          nrEmpenho,"
        sql &= "      EM.dtAnoEmissao       dtAnoEmissao,"
        sql &= "      MV.dtMovimento        dtEstorno,"
        sql &= "      dsHistoricoRelato     dsMotivo,"
        sql &= "      MV.vlMovimento        vlEstorno "
        sql &= "FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO EM "
        sql &= "INNER Join " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento MV "
        sql &= "    On EM.cdUnidadeGestora = MV.cdUnidadeGestora "
        sql &= "   And EM.nrEmpenho = MV.nrEmpenho "
        sql &= "   And EM.dtAnoEmissao = MV.dtAnoEmissao "
        sql &= "INNER Join " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryHistoricoPadrao "
        sql &= "    On MV.cdHistoricoPadrao = QueryHistoricoPadrao.cdHistoricoPadrao "
        ' The LEFT JOIN keeps the movement even when it has no register entry; the two register
        ' code columns then come back null.
        sql &= "LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E "
        sql &= "     On E.NUMERO_SEQUENCIA = MV.nrSequencia "
        sql &= "    And E.CODIGO_UNIDADE_GESTORA = MV.cdUnidadeGestora "
        sql &= $"   AND E.CODIGO_ASSUNTO = {CInt(ESfingeConstantes.enuAssuntoTCE.ESTORNO_DE_EMPENHO)}"
        ' The sequence is matched together with the unit, so the same nrSequencia in another unit
        ' is not picked up.
        sql &= $" WHERE MV.nrSequencia = {nrSequencia}"
        sql &= $"  AND EM.cdUnidadeGestora = {ug}"
        Return sql.ToString()
    End Function
End Class
