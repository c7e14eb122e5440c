''' <summary>
''' Builds the SQL for a report of processes that hold budget reservations not yet followed by a
''' pedido. Reservations come from two sources merged with UNION ALL, and the source is chosen by
''' process status. Each reservation row also gets adjudication and deliberation dates and a unit
''' description through correlated subqueries. Two left joins then detect a pedido integration
''' movement or a pedido de empenho for the same despesa, and rows with either are removed. The
''' inherited join fragments must be appended before WHERE, and their paired where fragments after
''' it, under the same conditions.
''' </summary>
Public Class clsRelViradaProcComReserva
    Inherits clsRelViradaGrupoProc

    Protected Overrides ReadOnly Property NOME_CONTAINER As String = "PRO_COM_RESERVA"
    Public Overrides ReadOnly Property ID_RELATORIO As Short = 9
    Public Overrides ReadOnly Property DS_RELATORIO As String = "Processos com reserva de orçamento e sem Pedido de Empenho"

    Protected Overrides Function MontaSQL() As String
        ' Every fragment begins with whitespace, so plain concatenation never fuses two tokens.
        Dim SQL As String = String.Empty

        SQL &= " SELECT TP.dsTpProcesso AS TP_PROCESSO "
        SQL &= "  ,CAST(P.NRPROCESSO AS VARCHAR(7)) + '/' + CAST(P.DTANOPROCESSO AS VARCHAR(4)) AS NR_ANO_PROCESSO "
        SQL &= "  ,P.DAOBJETO AS DS_OBJETO "
        SQL &= "  ,CAST(P.NrModalidade AS VARCHAR(7)) AS NR_MODALIDADE "
        ' Returns the phase date as mm/dd/yyyy text (style 101), or NULL when the process has no
        ' such phase. If more than one phase row matches, SQL Server raises an error, because the
        ' subquery is used as a scalar.
        SQL &= "  ,( SELECT CONVERT(VARCHAR, dtFaseProcesso,101) "
        SQL &= "     FROM FaseProcesso "
        SQL &= "     WHERE dtAnoProcesso = P.DtAnoProcesso "
        SQL &= "        AND nrProcesso = P.nrProcesso "
        SQL &= "        AND cdTipoProcesso = P.cdTipoProcesso "
        SQL &= "        AND cdFaseProcesso = 45  "
        SQL &= "   ) as DT_ADJUDICACAO "
        SQL &= "  , ( SELECT CONVERT(VARCHAR, dtFaseProcesso,101) "
        SQL &= "        FROM FaseProcesso "
        SQL &= "       WHERE dtAnoProcesso = P.DtAnoProcesso "
        SQL &= "         AND nrProcesso = P.nrProcesso "
        SQL &= "         AND cdTipoProcesso = P.cdTipoProcesso "
        SQL &= "         AND cdFaseProcesso = 14 "
        SQL &= "    ) as DT_DELIBERACAO "
        SQL &= "  ,S.NR_RESERVA"
        SQL &= "  ,S.VL_RESERVA"
        SQL &= "  ,S.CD_DESPESA"
        ' Left-pads the unit code to four digits, so 7 becomes "0007".
        SQL &= "  ,RIGHT('0000' + CAST(S.CD_UNIDADE_GESTORA AS VARCHAR(4)), 4) AS CD_UNIDADE_GESTORA"
        ' Uses the unit record of the latest year not after the despesa year. With rows for years
        ' A < B and DT_ANO between them, the record for year A is chosen. TOP 1 guards against
        ' several rows for the same code and year.
        SQL &= "  ,( SELECT TOP 1 dsUnidadeGestora  "
        SQL &= "          FROM UnidadeGestora  "
        SQL &= "          WHERE cdUnidadeGestora = S.CD_UNIDADE_GESTORA "
        SQL &= "            AND UNIDADEGESTORA.dtAno = (  "
        SQL &= "                SELECT MAX(UG2.DTANO)  "
        SQL &= "                  FROM UNIDADEGESTORA UG2  "
        SQL &= "                  WHERE UG2.cdunidadegestora = UNIDADEGESTORA.cdunidadegestora  "
        SQL &= "                    AND UG2.dtAno <= S.DT_ANO"
        SQL &= "                 )  "
        SQL &= "           ORDER BY dtAno DESC ) AS DS_UNIDADE_GESTORA "
        SQL &= " FROM PROCESSOLICITATORIO AS P "
        SQL &= " INNER JOIN TipoProcesso TP ON TP.cdTpProcesso = P.cdTipoProcesso "
        SQL &= "   AND TP.CDTPMODALIDADE = P.cdTipoModalidade "

        ' The organ joins go before the reservation join, and MontaSqlWhereOrgao is added below
        ' under the same condition.
        If Filtros.CdOrgaoReduzido.HasValue Then
            SQL &= MontaSqlJoinsOrgao(Filtros.CdOrgaoReduzido.Value)
        End If

        ' The first branch takes view reservations for processes with status 7 or 1, excluding
        ' occurrence types 18 and 14. The second branch takes Solicitacao rows for processes with
        ' any other status, so no process is drawn from both.
        SQL &= "  INNER JOIN (SELECT R.ID_PROCESSOLICITATORIO,"
        SQL &= "  				   D.cdDespesa AS CD_DESPESA,"
        SQL &= "  				   D.dtAno AS DT_ANO,"
        SQL &= "  				   R.VALOR AS VL_RESERVA,"
        SQL &= "  				   R.NUMERO_RESERVA_CP AS NR_RESERVA,"
        SQL &= "  				   D.cdUnidadeGestora AS CD_UNIDADE_GESTORA"
        SQL &= "  			 FROM VW_INSCON_RESERVA_ULTOCORRE R"
        SQL &= "  			INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = R.ID_PROCESSOLICITATORIO "
        SQL &= "  			INNER JOIN DESPESA D ON D.ID = R.ID_DESPESA"
        SQL &= String.Format("  			WHERE PL.stProcesso IN ({0},{1})", 7, 1)
        SQL &= String.Format("  			  AND R.CODIGO_TIPO_OCORRENCIA NOT IN ({0} ,{1})", 18, 14)
        SQL &= "  			UNION ALL"
        SQL &= "  			SELECT S.ID_PROCESSOLICITATORIO,"
        SQL &= "  			       D.cdDespesa AS CD_DESPESA,"
        SQL &= "  				   D.dtAno AS DT_ANO,"
        SQL &= "  				   S.vlReservado AS VL_RESERVA,"
        SQL &= "  				   MCP.NrReservaSaldoCP AS NR_RESERVA,"
        SQL &= "  				   D.cdUnidadeGestora AS CD_UNIDADE_GESTORA"
        SQL &= "  			  FROM SOLICITACAO S"
        SQL &= "  			INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = S.ID_PROCESSOLICITATORIO"
        SQL &= "  			INNER JOIN DESPESA D ON D.cdDespesa = S.cdDespesa AND D.dtAno = S.dtAnoExercicio"
        SQL &= "  			INNER JOIN MOVIMENTOINTEGRACAOLCCP MCP ON MCP.dtAnoProcesso = s.dtAnoProcesso"
        SQL &= "  												  AND MCP.NrProcesso = S.nrProcesso"
        SQL &= "  												  AND MCP.cdDespesa = S.cdDespesa"
        SQL &= "  												  AND MCP.cdFonteRecurso = S.cdFonteRecurso"
        SQL &= "  												  AND MCP.cdAplicacao = S.cdAplicacao"
        ' The movement must equal the reserved value exactly, so a reservation whose amount
        ' differs from its movement is left out.
        SQL &= "  												  AND S.vlReservado = MCP.vlMovimento"
        SQL &= "  												  AND MCP.idTipoLancamento = 1"
        ' Together with "MCPE.ID IS NULL", this keeps only movements that no other movement names
        ' as its origin.
        SQL &= "  			LEFT JOIN MOVIMENTOINTEGRACAOLCCP MCPE ON MCPE.ID_MOVIMENTO_ORIGEM = MCP.ID"
        SQL &= "  			WHERE MCPE.ID IS NULL"
        SQL &= String.Format("  			  AND PL.stProcesso NOT IN ({0},{1})", 7, 1)
        SQL &= "  			) AS S"
        SQL &= "    ON S.ID_PROCESSOLICITATORIO = P.PKID"

        SQL &= MontaSqlJoinsSituacoes()

        ' DISTINCT keeps duplicate pedido movements from multiplying rows. A match needs the same
        ' process, reservation number and unit, plus a movement year equal to the despesa year.
        SQL &= " LEFT JOIN (SELECT DISTINCT nrProcesso,dtAnoProcesso,NrReservaSaldoCP, cdUnidadeGestora,dtMovimento"
        SQL &= " 		     FROM MOVIMENTOINTEGRACAOPEDIDOLCCP "
        SQL &= " 			 WHERE idTipoLancamento = 1) AS MCP"
        SQL &= " 	ON MCP.nrProcesso = P.nrProcesso"
        SQL &= " 	AND MCP.dtAnoProcesso = P.dtAnoProcesso"
        SQL &= " 	AND MCP.NrReservaSaldoCP = S.NR_RESERVA"
        SQL &= " 	AND MCP.cdUnidadeGestora = S.CD_UNIDADE_GESTORA"
        SQL &= " 	AND YEAR(MCP.dtMovimento) = S.DT_ANO"
        ' Matching on the despesa code means only a pedido for that same despesa excludes the
        ' reservation. A pedido for another despesa leaves it listed.
        SQL &= " LEFT JOIN (SELECT DISTINCT PE.ID_PROCESSOLICITATORIO, D.cdDespesa  FROM PEDIDO_EMPENHO PE "
        SQL &= " 		   INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID"
        SQL &= " 		   INNER JOIN DESPESA D ON D.ID = PED.ID_DESPESA) AS PE"
        SQL &= " 	ON PE.ID_PROCESSOLICITATORIO = P.PKID"
        SQL &= " 	AND PE.cdDespesa = S.CD_DESPESA	"
        SQL &= " WHERE P.dtAnoProcesso = " & Filtros.AnoProcesso

        If Filtros.CdUG.HasValue Then SQL &= " AND P.cdUnidadeGestora = " & Filtros.CdUG

        If Not Filtros.tipoProcesso.IsTodos Then
            SQL &= " and P.cdTipoProcesso = " & Filtros.tipoProcesso.CodigoTipoProcesso
            SQL &= " and P.cdTipoModalidade = " & Filtros.tipoProcesso.CodigoTipoModalidade
        End If

        SQL &= " AND P.INREGISTROPRECO = 0"
        ' Adds the filter that pairs with the joins from MontaSqlJoinsSituacoes.
        SQL &= MontaSqlWhereSituacoes()
        SQL &= " AND P.stProcesso <> 8 "
        ' A matched MCP row always carries a non-null unit, because the join requires equality.
        ' Both IS NULL tests therefore mean that neither left join found a match.
        SQL &= " AND (MCP.cdUnidadeGestora IS NULL AND PE.ID_PROCESSOLICITATORIO IS NULL) "

        If Filtros.CdOrgaoReduzido.HasValue Then
            SQL &= MontaSqlWhereOrgao()
        End If

        ' Sorting by reservation number groups together the reservations of each process.
        If Filtros.Ordena Then
            SQL &= " ORDER BY P.NRPROCESSO, S.NR_RESERVA"
        End If

        Return SQL
    End Function

End Class
