' Gathers TCE PUBLICACAO_PROCESSO events, one per organ publication (PUBLICACAO_ORGAO) of a
' process-publication, then appends the cancellations of those events. RetornaListaEvento runs the
' main SQL and passes each row through AdicionarEventoPreenchido, which also records the organ
' publication id on the event. It then runs the cancellation SQL and adds those rows through
' RetornaEvento with the cancellation flag. The main SQL limits which older publications are still
' reported, based on the ESFINGE transmission state found in VW_FENRETEC_REGESFINGE_ULT_OCORRE.
Imports [AS].Comum

Public Class clsFENRETEC_ConsultaPublicacaoProcessoLicRepository
    Public Shared Function RetornaListaEvento(ByVal filtros As clsFiltroEsfinge) As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto

        Dim lstEvento As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto = clsFENRETEC_ListaAssuntoFactory.CreateInstance

        Using query As New clsQuery(RetornaSQLPublicacaoProcessoLicitatorio(filtros))
            query.Open()
            query.Iterate(Sub()
                              AdicionarEventoPreenchido(lstEvento, query, filtros.UG)
                          End Sub)
        End Using

        ' Cancellations are added after all regular events, and their flag goes in the fifth
        ' position, unlike the fourth-position True used in AdicionarEventoPreenchido.
        Using query As New clsQuery(RetornaSQLPrePublicacaoEditalCancelamentos(filtros))
            query.Open()
            query.Iterate(Sub()
                              lstEvento.Add(clsFENRETEC_ConsultasComunsRepository.RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO, filtros.UG,
                                                                                            , True))
                          End Sub)
        End Using

        Return lstEvento
    End Function

    Private Shared Function RetornaSQLPrePublicacaoEditalCancelamentos(ByVal filtros As clsFiltroEsfinge) As String
        Dim sb As New System.Text.StringBuilder

        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComunEventosCancela("PUBLICACAO_ORGAO_EXC", clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO))

        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO, "EXC"))

        Return sb.ToString
    End Function

    Private Shared Sub AdicionarEventoPreenchido(ByVal listaEvento As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto, ByVal query As clsQuery, ByVal codigoUnidadeGestora As Integer)
        ' True goes in the fourth position here. The event then carries the organ publication id,
        ' so every regular event is tied to one PUBLICACAO_ORGAO row.
        Dim evento = clsFENRETEC_ConsultasComunsRepository.RetornaEvento(query, enuAssuntoTCE.PUBLICACAO_PROCESSO, codigoUnidadeGestora, True)
        evento.IdPublicacaoOrgao = query.Field("ID_PUBLICACAO_ORGAO").AsInteger
        listaEvento.Add(evento)
    End Sub

    Private Shared Function RetornaSQLPublicacaoProcessoLicitatorio(ByVal filtros As clsFiltroEsfinge) As String
        Dim sb As New System.Text.StringBuilder

        ' Event date and limit date are both the organ's own publication date, so each organ
        ' publication is its own event.
        sb.AppendLine(" SELECT P.DATA_PUBLICACAO AS DATA_EVENTO,")
        sb.AppendLine("        P.DATA_PUBLICACAO AS DATA_LIMITE,")
        sb.AppendLine("        P.DATA_PUBLICACAO,")
        sb.AppendLine("        P.ID_PUBLICACAO_ORGAO,")

        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos)

        ' The derived table yields one row per organ publication of a process-publication-type
        ' publication, alongside its process id.
        sb.AppendLine(" INNER JOIN (SELECT PO.DATA_PUBLICACAO")
        sb.AppendLine(" 		           ,P.ID_PROCESSO_LICITATORIO")
        sb.AppendLine(" 		           ,PO.ID as ID_PUBLICACAO_ORGAO")
        sb.AppendLine(" 	FROM PUBLICACAO P")
        sb.AppendLine("    INNER JOIN TIPO_PUBLICACAO  TP ON TP.ID = P.ID_TIPO_PUBLICACAO ")
        sb.AppendLine(" 	INNER JOIN PUBLICACAO_ORGAO PO ON PO.ID_PUBLICACAO = P.ID")
        ' MAX_SEQ finds the latest publication of the same type for the same process. It always
        ' returns a row, because the current publication itself matches the search.
        sb.AppendLine(" 	OUTER APPLY (SELECT TOP 1 SEQUENCIA AS SEQ, P2.ID AS ID_PUBLICACAO")
        sb.AppendLine(" 	 			   FROM PUBLICACAO P2")
        sb.AppendLine(" 	              INNER JOIN TIPO_PUBLICACAO  TP2 ON TP2.ID = P2.ID_TIPO_PUBLICACAO ")
        sb.AppendLine(" 	 			  WHERE P2.ID_PROCESSO_LICITATORIO = P.ID_PROCESSO_LICITATORIO")
        sb.AppendLine($" 					AND TP2.CODIGO = {CInt(enuTipoPublicacao.PublicacaodeProcesso)}")
        sb.AppendLine(" 				  ORDER BY SEQUENCIA DESC) AS MAX_SEQ")
        ' The last ESFINGE occurrence for this organ publication. When the view has no row, the
        ' OUTER APPLY leaves NULLs, which the COALESCE at the bottom treats as Inclusao with ERRO.
        sb.AppendLine($" 	OUTER APPLY (SELECT COALESCE(CODIGO_TIPO_OPERACAO,{CInt(enuESFingeTipoOperacao.Inclusao)}) AS TIPO_OPERACAO, ")
        sb.AppendLine($" 						COALESCE(CODIGO_SITUACAO_TRANSMISSAO,{CInt(enuSitTransmissao.ERRO)}) AS SIT_TRANSMISSAO")
        sb.AppendLine(" 				   FROM VW_FENRETEC_REGESFINGE_ULT_OCORRE ")
        sb.AppendLine(" 				  WHERE ID_PUBLICACAO_ORGAO = PO.ID) AS PUB_ORGAO_ESFINGE 	")
        sb.AppendLine($" 	WHERE TP.CODIGO = {CInt(enuTipoPublicacao.PublicacaodeProcesso)}")
        ' Rows from the latest publication are always kept. An older publication is kept only if
        ' no organ publication of the latest one has a last occurrence of Inclusao with OK, or if
        ' its own state is anything other than Inclusao with ERRO. For example, with sequences 1
        ' and 2 and sequence 2 already sent OK, a never-sent organ publication of sequence 1 is
        ' dropped, but one already registered as Inclusao with OK is kept.
        sb.AppendLine("       AND (P.SEQUENCIA = MAX_SEQ.SEQ ")
        sb.AppendLine(" 		OR (P.SEQUENCIA < MAX_SEQ.SEQ  ")
        sb.AppendLine(" 		AND (NOT EXISTS (SELECT O3.ID_FENRETEC_REGISTRO_ESFINGE")
        sb.AppendLine("  							  FROM VW_FENRETEC_REGESFINGE_ULT_OCORRE O3")
        sb.AppendLine("  							 INNER JOIN PUBLICACAO_ORGAO PO3 ON PO3.ID = O3.ID_PUBLICACAO_ORGAO")
        sb.AppendLine("  							 INNER JOIN PUBLICACAO P3 ON P3.ID = PO3.ID_PUBLICACAO")
        sb.AppendLine("  							 WHERE P3.ID = MAX_SEQ.ID_PUBLICACAO")
        sb.AppendLine($"  							   AND O3.CODIGO_TIPO_OPERACAO = {CInt(enuESFingeTipoOperacao.Inclusao)}")
        sb.AppendLine($"  							   AND O3.CODIGO_SITUACAO_TRANSMISSAO = {CInt(enuSitTransmissao.OK)})) ")
        sb.AppendLine($" 			OR (NOT (COALESCE(PUB_ORGAO_ESFINGE.TIPO_OPERACAO,{CInt(enuESFingeTipoOperacao.Inclusao)}) = {CInt(enuESFingeTipoOperacao.Inclusao)}")
        sb.AppendLine($" 			     AND COALESCE(PUB_ORGAO_ESFINGE.SIT_TRANSMISSAO,{CInt(enuSitTransmissao.ERRO)}) = {CInt(enuSitTransmissao.ERRO)}))))")
        sb.AppendLine(" 	) AS P ON P.ID_PROCESSO_LICITATORIO = PL.PKID")

        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(enuAssuntoTCE.PUBLICACAO_PROCESSO))
        ' RE comes from the preceding shared fragment. This condition ties its ESFINGE register to
        ' this row's organ publication rather than to the process as a whole.
        sb.AppendLine("  AND RE.ID_PUBLICACAO_ORGAO = P.ID_PUBLICACAO_ORGAO")
        ' Period filtering for this subject is applied to the organ publication date.
        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO, "P.DATA_PUBLICACAO"))

        ' Except for ConcorrênciaEletrônica, publications dated after homologation are excluded,
        ' and today stands in while there is no homologation. For example, with homologation on
        ' the 5th, a publication on the 7th is left out.
        sb.AppendLine($"  AND (PL.cdTipoProcesso = {CShort(enuTipoProcesso.ConcorrênciaEletrônica)} OR P.DATA_PUBLICACAO <= COALESCE(PL.dtHomologacao,GETDATE()))")

        Return sb.ToString
    End Function
End Class
