' Builds the query for processes of the filtered year that are not price registrations, have a
' request with status 1, and are annulled, deserted, frustrated or revoked, or have status 8. Each
' row pairs the process with one of its reservation movements. A process without any movements
' gives a single row with NULL reservation columns. When funCPintegrado for the year returns text
' starting with "S", only processes whose reservation is not yet covered by request movements are
' kept. Optional unit, type and organ filters are appended as literals.
Imports [AS].Comum

Public Class clsRelViradaProcAnulRevComRes
	Inherits clsRelViradaGrupoProc

	Private _NOME_CONTAINER As String = "PRO_ANULADO"
	Private _ID_RELATORIO As Short = 5
	Private _DS_RELATORIO As String = "Processos Licitatórios anulados/revogados e Afastamentos desaprovados com reserva pendente"

	Protected Overrides ReadOnly Property NOME_CONTAINER As String
		Get
			Return _NOME_CONTAINER
		End Get
	End Property

	Public Overrides ReadOnly Property ID_RELATORIO As Short
		Get
			Return _ID_RELATORIO
		End Get
	End Property

	Public Overrides ReadOnly Property DS_RELATORIO As String
		Get
			Return _DS_RELATORIO
		End Get
	End Property

	Protected Overrides Function MontaSQL() As String
		Dim sSQL As String

		sSQL = Nothing
		sSQL = sSQL & " SELECT TP.dsTpProcesso AS TP_PROCESSO,"
		sSQL = sSQL & "     CAST(P.NRPROCESSO AS VARCHAR(7)) + '/' + CAST(P.DTANOPROCESSO AS VARCHAR(4)) AS NR_ANO_PROCESSO,"
		sSQL = sSQL & "     P.DAOBJETO as DS_OBJETO "
		sSQL = sSQL & "  ,CAST(P.NrModalidade AS VARCHAR(7)) AS NR_MODALIDADE "
		' Gives the date of one phase with code 98, 99 or 100 in style 101 (mm/dd/yyyy), or NULL
		' when the process has no such phase.
		sSQL = sSQL & "  , (Select top 1 CONVERT(VARCHAR, dtFaseProcesso,101) from FaseProcesso F "
		sSQL = sSQL & "     where F.nrprocesso = P.nrprocesso "
		sSQL = sSQL & "       and F.dtanoprocesso = P.dtanoprocesso "
		sSQL = sSQL & "      and f.cdtipoprocesso = p.cdtipoprocesso "
		sSQL = sSQL & "      and f.cdFaseProcesso in (98,99,100) "
		sSQL = sSQL & "    ) as DT_ANUL_REVOGADA "
		sSQL = sSQL & "  , MOVCP.NrReservaSaldoCP AS NR_RESERVA_CP"
		sSQL = sSQL & "  , MOVCP.vlMovimento AS VL_RESERVA"
		sSQL = sSQL & " FROM processolicitatorio P"

		sSQL = sSQL & " INNER JOIN TipoProcesso TP"
		sSQL = sSQL & "    ON TP.cdTpProcesso = P.cdTipoProcesso"
		sSQL = sSQL & "   AND TP.CDTPMODALIDADE = P.cdTipoModalidade"

		' The join matches on year and number only, so each reservation movement of the process
		' adds its own row.
		sSQL = sSQL & " LEFT JOIN MOVIMENTOINTEGRACAOLCCP MOVCP"
		sSQL = sSQL & "   ON MOVCP.DtAnoProcesso = P.DtAnoProcesso"
		sSQL = sSQL & "  AND MOVCP.nrProcesso = P.nrProcesso"

		sSQL = sSQL & " WHERE P.dtanoprocesso = " & Filtros.AnoProcesso

		If Filtros.CdUG IsNot Nothing Then sSQL = sSQL & " AND P.cdUnidadeGestora = " & Filtros.CdUG
		If Not Filtros.tipoProcesso.IsTodos Then
			sSQL = sSQL & " and P.cdTipoProcesso = " & Filtros.tipoProcesso.CodigoTipoProcesso
			sSQL = sSQL & " and P.cdTipoModalidade = " & Filtros.tipoProcesso.CodigoTipoModalidade
		End If

		sSQL = sSQL & " AND P.INREGISTROPRECO = 0"

		' The subquery is correlated on nrprocesso itself, so it acts as an existence test for a
		' request with instatus 1.
		sSQL = sSQL & " and P.nrprocesso in ("
		sSQL = sSQL & "     select nrprocesso from solicitacao"
		sSQL = sSQL & "     where solicitacao.dtanoprocesso = P.dtanoprocesso"
		sSQL = sSQL & "     and solicitacao.cdtipoprocesso = P.cdtipoprocesso"
		sSQL = sSQL & "     and solicitacao.nrprocesso = P.nrprocesso"
		sSQL = sSQL & "     and solicitacao.instatus = 1)"
		' This parenthesis groups all the alternatives and closes after the stprocesso test, so
		' the whole OR chain is ANDed with the earlier conditions.
		sSQL = sSQL & " and ( P.nrprocesso in ("
		sSQL = sSQL & "     select nrprocesso from anulacao " &
									  "     where anulacao.cdtipoprocesso = P.cdtipoprocesso" &
									  "     and anulacao.dtanoprocesso = P.dtanoprocesso" &
									  "     and anulacao.nrprocesso = P.nrprocesso)"
		sSQL = sSQL & " or P.nrprocesso in ("
		sSQL = sSQL & "     select nrprocesso from deserta " &
									  "     where deserta.cdtipoprocesso = P.cdtipoprocesso" &
									  "     and deserta.dtanoprocesso = P.dtanoprocesso" &
									  "     and deserta.nrprocesso = P.nrprocesso)"
		sSQL = sSQL & " or P.nrprocesso in ("
		sSQL = sSQL & "     select nrprocesso from frustrada " &
									  "     where frustrada.cdtipoprocesso = P.cdtipoprocesso" &
									  "     and frustrada.dtanoprocesso = P.dtanoprocesso" &
									  "     and frustrada.nrprocesso = P.nrprocesso)"
		sSQL = sSQL & " or P.nrprocesso in ("
		sSQL = sSQL & "     select nrprocesso from revogacao " &
									  "     where revogacao.cdtipoprocesso  = P.cdtipoprocesso" &
									  "     and revogacao.dtanoprocesso  = P.dtanoprocesso" &
									  "     and revogacao.nrprocesso  = P.nrprocesso)" &
									  " or P.stprocesso = 8)"

		' Only the first character of funCPintegrado's result is tested.
		If Left(modLCLIB.funCPintegrado(Filtros.AnoProcesso), 1) = "S" Then
			sSQL = sSQL & " AND"
			sSQL = sSQL & "   ("
			' The first branch holds when no request movement other than launch type 2 exists,
			' since TOP 1 0 returns NULL when no row matches.
			sSQL = sSQL & "      (SELECT TOP 1 0 FROM movimentointegracaopedidolccp MI"
			sSQL = sSQL & "       WHERE MI.dtAnoProcesso = P.dtAnoProcesso"
			sSQL = sSQL & "       AND MI.NrProcesso = P.nrProcesso"
			sSQL = sSQL & "       AND MI.idTipoLancamento <> 2) IS NULL"
			sSQL = sSQL & "    OR"
			' The second branch holds when the first non-type-2 reservation value exceeds the sum
			' reserved by matching request movements. For example, 1000 against 600 stays listed.
			' If no request matches, the sum is NULL and this branch fails.
			sSQL = sSQL & "      (SELECT TOP 1 MI.vlMovimento"
			sSQL = sSQL & "       FROM MOVIMENTOINTEGRACAOLCCP MI"
			sSQL = sSQL & "       WHERE MI.dtAnoProcesso = P.dtAnoProcesso"
			sSQL = sSQL & "       AND MI.NrProcesso = P.nrProcesso"
			sSQL = sSQL & "       AND MI.idTipoLancamento <> 2)"
			sSQL = sSQL & "       > "
			sSQL = sSQL & "      (SELECT SUM(MIP.vlReservado)"
			sSQL = sSQL & "       FROM MOVIMENTOINTEGRACAOLCCP MI"
			sSQL = sSQL & "       LEFT JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP MIP"
			sSQL = sSQL & "       ON MI.dtAnoProcesso = MIP.dtAnoProcesso"
			sSQL = sSQL & "       AND MI.NrProcesso = MIP.nrProcesso"
			sSQL = sSQL & "       AND MI.cdDespesa = MIP.cdDespesa"
			sSQL = sSQL & "       AND MI.nrReservaSaldoCP = MIP.nrReservaSaldoCP"
			sSQL = sSQL & "       WHERE MI.dtAnoProcesso = P.dtAnoProcesso"
			sSQL = sSQL & "       AND MI.NrProcesso = P.nrProcesso"
			sSQL = sSQL & "       AND MI.idTipoLancamento <> 2"
			sSQL = sSQL & "       AND MIP.idTipoLancamento <> 2)"
			sSQL = sSQL & "   )"
		End If

		' Keeps the process only when OrgaoProcesso links it to the requested organ code.
		If Filtros.CdOrgaoReduzido IsNot Nothing Then
			sSQL = sSQL & " AND "
			sSQL = sSQL & " (Select Coalesce(Count(*),0) as QtdeRegistros From OrgaoProcesso OP Where "
			sSQL = sSQL & "    OP.DtAnoProcesso = P.DtAnoProcesso AND "
			sSQL = sSQL & "    OP.CdTipoProcesso = P.CdTipoProcesso AND "
			sSQL = sSQL & "    OP.NrProcesso = P.NrProcesso AND "
			sSQL = sSQL & "    OP.CdOrgaoReduzido = " & Filtros.CdOrgaoReduzido & ") > 0 "
		End If
		Return sSQL
	End Function
End Class
