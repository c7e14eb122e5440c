' Lists movements of types 445 and 472 as Evento objects, collapsing them to one row per
' commitment, sub-sequence, unit and date, and fetches the detail of one such group.
' RetornaListaEvento runs RetornaSQLPagamentoEmpenho and converts the rows through
' ConsultasComunsDAO.RetornaEvento under the DespesaOrcamentaria subject.
' RetornaInfoPagamentoEmpenho takes the same grouping keys that a list row carries and runs
' RetornaInfoQueryPagamentoEmpenho. That query regroups the same movements to sum their value and
' joins in registry and SC_MOVIMENTO data. Both queries must keep matching grouping columns, or a
' list row cannot find its detail.
Imports [AS].Comum
Imports GARMETIX.Financeira.Dominio
Imports JALTENOR.CP.Dominio
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary
Public Class ConsultaPagamentoEmpenhoDAO

    Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)
        Dim retorno As New List(Of Evento)
        Dim rs As DAORecordset
        Dim rsContainer As clsContainer

        ' Nothing signals a failed query, while an empty list means the query ran but matched no
        ' rows.
        If Not modSUSQL.supConsultaSQL(RetornaSQLPagamentoEmpenho(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rs) Then
            Return Nothing
        End If

        rsContainer = New clsContainer()
        rsContainer.LoadFromRecordset(rs, False)

        While Not rsContainer.EOF

            ' The final argument is True for any unit filter other than 0, 9999 included.
            retorno.Add(ConsultasComunsDAO.RetornaEvento(rsContainer, ESfingeConstantes.enuAssuntoTCE.DespesaOrcamentaria, filtros.UG <> 0))

            rsContainer.MoveNext()
        End While

        Return retorno
    End Function

    Private Function RetornaSQLPagamentoEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String
        Dim sSQL As New AutoStringBuilder
        sSQL = "SELECT MV.dtAnoEmissao "
        sSQL += "      ,MV.nrEmpenho "
        sSQL += "      ,MV.nrSequenciaSubempenho "
        sSQL += "      ,MV.cdUnidadeGestora "
        sSQL += "      ,MV.nrSequencia "
        sSQL += "      ,MV.dtMovimento, "
        ' The common column fragment follows the trailing comma of the select list. The derived
        ' table aliased MV below supplies the columns that the outer query reads.
        sSQL += ConsultasComunsDAO.RetornaSQLComumEventos(False)
        sSQL += "  FROM (SELECT MV.dtAnoEmissao "
        sSQL += "              ,MV.nrEmpenho "
        sSQL += "              ,MV.nrSequenciaSubempenho "
        sSQL += "              ,MV.cdUnidadeGestora "
        ' Grouping collapses several movements on the same day for the same commitment,
        ' sub-sequence and unit into one row keyed by the highest sequence. For example, sequences
        ' 10 and 12 on one date give a single row with nrSequencia 12, and the joins appended
        ' after the derived table see only 12.
        sSQL += "              ,MAX(MV.nrSequencia) nrSequencia "
        sSQL += "              ,MV.dtMovimento "
        sSQL += String.Format("         FROM {0}CPE{1}.dbo.MOVIMENTO MV ", glbPrefixoSql, glbExercicio)
        sSQL += String.Format("        INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG ON MV.cdUnidadeGestora = UG.cdUnidadeGestora ", glbPrefixoSql, glbExercicio)
        sSQL += String.Format("        WHERE MV.dtMovimento BETWEEN {0} AND {1}", clsSQL.DataToSQL(filtros.DataInicial), clsSQL.DataToSQL(filtros.DataFinal))
        sSQL += "           AND MV.dtAnoEmissao = " & glbExercicio
        sSQL += "           AND MV.cdTipoMovimento IN (445, 472) "
        sSQL += "           AND MV.idEmpenho = 1"
        ' Only movements with a positive value enter the groups.
        sSQL += "           AND MV.vlMovimento > 0 "

        ' 9999 selects every unit with idPrestacaoContas = 1, and any other value pins the query
        ' to one unit code.
        If filtros.UG = 9999 Then
            sSQL += "       AND UG.idPrestacaoContas = 1 "
        Else
            sSQL += "       AND MV.cdUnidadeGestora = " & filtros.UG
        End If

        ' Secondary filters sit inside the derived table, before GROUP BY, so they act on
        ' individual movements rather than on grouped rows.
        sSQL += filtroSecundarios.fugRetornaSQLFiltroFundamentoLegal("MV", "ID_FUNDAMENTO_LEGAL")
        sSQL += filtroSecundarios.fugRetornaSQLFiltro("MV", TipoConsultaFiltro.Padrao)

        sSQL += "         GROUP BY MV.dtAnoEmissao "
        sSQL += "                 ,MV.nrEmpenho "
        sSQL += "                 ,MV.nrSequenciaSubempenho "
        sSQL += "                 ,MV.cdUnidadeGestora "
        sSQL += "                 ,MV.dtMovimento ) MV "
        ' The registry and common filter clauses are appended outside the derived table, so they
        ' apply to the grouped rows under the DespesaOrcamentaria subject.
        sSQL += ConsultasComunsDAO.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(ESfingeConstantes.enuAssuntoTCE.DespesaOrcamentaria)
    
        sSQL += ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.DespesaOrcamentaria)
        ' Ordering by unit, year, commitment and date fixes the order in which the Evento list is
        ' filled.
        sSQL += " ORDER BY MV.cdUnidadeGestora "
        sSQL += "         ,MV.dtAnoEmissao "
        sSQL += "         ,MV.nrEmpenho "
        sSQL += "         ,MV.dtMovimento "

        Return sSQL.ToString
    End Function

    Public Function RetornaInfoPagamentoEmpenho(ug As Integer, dtAnoEmissao As Integer, nrEmpenho As String, nrSequenciaSubempenho As Short, dtMovimento As Date, isCancelamento As Boolean) As ESfingeInfoPagamentoEmpenho
        ' Yields the first row, or the type's default when no movement matches the given keys.
        Return modSUSQL.supEnumeraSQL(Of ESfingeInfoPagamentoEmpenho)(RetornaInfoQueryPagamentoEmpenho(ug, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, dtMovimento), 512, glbDataBaseIAODBC).FirstOrDefault
    End Function


    Private Function RetornaInfoQueryPagamentoEmpenho(ug As Integer, dtAnoEmissao As Integer, nrEmpenho As String, nrSequenciaSubempenho As Short, dtMovimento As Date) As String
        Dim sSQL As New AutoStringBuilder

        sSQL = "SELECT E.CODIGO_REGISTRO_INFO     CodigoRegistroInfo "
        sSQL += "      ,E.CODIGO_CONTROLE_RETORNO CodigoControleRetorno "
        sSQL += "      ,MV.cdUnidadeGestora       ug "
        sSQL += "      ,MV.nrEmpenho              nrEmpenho "
        sSQL += "      ,MV.dtAnoEmissao           dtAnoEmissao "
        sSQL += "      ,MV.dtMovimento            dtPagamento "
        sSQL += "      ,MV.NrSequenciaSubempenho  nrSubEmpenho "
        sSQL += "      ,MV.Valor                  vlPagamento "
        sSQL += "      ,SM.dtExigibilidade        dtExigibilidade "
        sSQL += "      ,SM.dtJustificativa        dtPublicacaoJustificativa "
        sSQL += "      ,SM.dtPrazoPrestacaoContas dtPrazoFinalPrestacaoContas "
        sSQL += "  FROM (SELECT MV.dtAnoEmissao "
        sSQL += "              ,MV.nrEmpenho "
        sSQL += "              ,MV.cdUnidadeGestora "
        sSQL += "              ,MV.dtMovimento "
        sSQL += "              ,MV.NrSequenciaSubempenho "
        ' MAX and MIN feed different joins. With sequences 10 (value 100) and 12 (value 50) on one
        ' date, nrSequenciaMAX 12 finds the registry entry, nrSequenciaMIN 10 finds the
        ' SC_MOVIMENTO row, and Valor comes out as 150.
        sSQL += "              ,MAX(MV.nrSequencia) AS nrSequenciaMAX "
        sSQL += "              ,MIN(MV.nrSequencia) AS nrSequenciaMIN "
        sSQL += "              ,SUM(vlMovimento) AS Valor "
        sSQL += String.Format("        FROM {0}CPE{1}.dbo.MOVIMENTO MV", glbPrefixoSql, glbExercicio)
        sSQL += "       INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora ON MV.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        sSQL += "        WHERE MV.idEmpenho = 1 "
        sSQL += String.Format("         AND MV.dtAnoEmissao = {0} ", dtAnoEmissao)
        ' Single quotes in nrEmpenho are doubled so the value stays inside its string literal.
        sSQL += String.Format("         AND MV.nrEmpenho = '{0}' ", Replace(nrEmpenho, "'", "''"))
        sSQL += String.Format("         AND MV.nrSequenciaSubempenho = {0} ", nrSequenciaSubempenho)
        ' dtMovimento is matched by equality, so the date passed in must equal the stored date
        ' exactly, as the date taken from a list row does.
        sSQL += String.Format("         AND MV.dtMovimento = {0} ", funSQLAjustaData_SQLSemConversao(dtMovimento))
        sSQL += String.Format("         AND MV.cdUnidadeGestora = {0}", ug)
        sSQL += "          AND MV.cdTipoMovimento IN (445, 472)"
        sSQL += "        GROUP BY MV.dtAnoEmissao "
        sSQL += "                ,MV.nrEmpenho "
        sSQL += "                ,MV.cdUnidadeGestora "
        sSQL += "                ,MV.dtMovimento "
        sSQL += "                ,MV.NrSequenciaSubempenho ) MV "
        ' The LEFT JOINs keep the group when there is no registry entry or SC_MOVIMENTO row, and
        ' those columns then come back null.
        sSQL += " LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E "
        sSQL += "         ON E.CODIGO_UNIDADE_GESTORA = MV.cdUnidadeGestora "
        sSQL += "        AND E.NUMERO_SEQUENCIA = MV.nrSequenciaMAX "
        sSQL += String.Format("       AND E.CODIGO_ASSUNTO = {0}", CInt(ESfingeConstantes.enuAssuntoTCE.DespesaOrcamentaria))
        sSQL += " LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.SC_MOVIMENTO SM ON SM.cdUnidadeGestora = MV.cdUnidadeGestora "
        sSQL += "                                                                            AND SM.nrSequencia = MV.nrSequenciaMIN  "

        Return sSQL
    End Function

End Class
