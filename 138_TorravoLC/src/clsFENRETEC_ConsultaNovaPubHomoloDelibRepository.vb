' Collects new homologação-publication events: RetornaListaEvento appends live publications from
' RetornaSqlNorma and then cancelled ones into one clsListaAssunto, converting each row with
' RetornaEvento. The live query reuses the shared event fragments from
' clsFENRETEC_ConsultasComunsRepository. It adds a derived table that decides which homologação
' publications of a licitação process still qualify, based on their sequence and on the last
' ESFINGE occurrence recorded per publication organ.
Imports [AS].Comum
Imports Torravo.LC.clsFENRETEC_ConsultasComunsRepository

Public Class clsFENRETEC_ConsultaNovaPubHomoloDelibRepository

    Public Shared Function RetornaListaEvento(ByVal filtros As clsFiltroEsfinge) As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto
        Dim lista As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto = clsFENRETEC_ListaAssuntoFactory.CreateInstance()

        'Aqui pegamos os processos que tem Novas publicações de homologação
        Using queryProcesso As New clsQuery(RetornaSqlNorma(filtros))
            queryProcesso.Open()
            queryProcesso.Iterate(
                Sub()
                    ' Rows whose subject code is HOMOLOGACAO_LICITACAO are skipped. The rest
                    ' become events carrying the publication-organ id of the row the query
                    ' matched.
                    If queryProcesso.Field("CODIGO_ASSUNTO").asEnum(Of clsESfingeEnumerator.enuAssuntoTCE) <> clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO Then
                        Dim obj As clsAssunto = RetornaEvento(queryProcesso, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO, filtros.UG, True, False, False)
                        obj.IdPublicacaoOrgao = queryProcesso.field("ID_PUBLICACAO_ORGAO").AsInteger
                        lista.Add(obj)
                    End If

                End Sub
            )
        End Using

        'Aqui pegamos as Novas publicações de homologação que foram canceladas
        Using query As New clsQuery(RetornaSQLNovaPublicacaoHomologacaoCancelamentos(filtros))
            query.Open()
            query.Iterate(
                Sub()
                    ' Cancelled rows are added without the subject check and without an organ id.
                    lista.Add(RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO, filtros.UG, True, True, False))

                End Sub
            )
        End Using

        Return lista

    End Function

    ''' <summary>
    ''' Returns one row per qualifying homologação PUBLICACAO_ORGAO, joined to the process through
    ''' PL, which the common fragment must declare.
    ''' </summary>
    Private Shared Function RetornaSqlNorma(ByVal filtros As clsFiltroEsfinge) As String


        Dim sql As New Text.StringBuilder
        sql.AppendLine("SELECT PO.DATA_PUBLICACAO AS DATA_EVENTO,")
        sql.AppendLine("       PO.DATA_PUBLICACAO AS DATA_LIMITE,")
        sql.AppendLine("       PO.ID_PUBLICACAO_ORGAO,")

        ' * campos do Evento    
        sql.AppendLine(RetornaSQLComumEventos())


        sql.AppendLine(" INNER JOIN (SELECT PO.DATA_PUBLICACAO")
        sql.AppendLine(" 		           ,P.ID_PROCESSO_LICITATORIO")
        sql.AppendLine(" 		           ,PO.ID as ID_PUBLICACAO_ORGAO")
        sql.AppendLine(" 	FROM PUBLICACAO P")
        sql.AppendLine("    INNER JOIN TIPO_PUBLICACAO  TP ON TP.ID = P.ID_TIPO_PUBLICACAO ")
        sql.AppendLine(" 	INNER JOIN PUBLICACAO_ORGAO PO ON PO.ID_PUBLICACAO = P.ID")
        ' MAX_SEQ picks the homologação publication with the highest SEQUENCIA in the same
        ' process, along with its id.
        sql.AppendLine(" 	OUTER APPLY (SELECT TOP 1 SEQUENCIA AS SEQ, P2.ID AS ID_PUBLICACAO")
        sql.AppendLine(" 	 			   FROM PUBLICACAO P2")
        sql.AppendLine(" 	              INNER JOIN TIPO_PUBLICACAO  TP2 ON TP2.ID = P2.ID_TIPO_PUBLICACAO ")
        sql.AppendLine(" 	 			  WHERE P2.ID_PROCESSO_LICITATORIO = P.ID_PROCESSO_LICITATORIO")
        sql.AppendLine(String.Format(" 					AND TP2.CODIGO = {0}", CInt(enuTipoPublicacao.HOMOLOGACAO)))
        sql.AppendLine(" 				  ORDER BY SEQUENCIA DESC) AS MAX_SEQ")
        ' PUB_ORGAO_ESFINGE reads this organ row's last occurrence. With no view row the columns
        ' come back NULL, and the COALESCE in the filter treats that as an inclusion still to
        ' transmit.
        sql.AppendLine(String.Format(" 	OUTER APPLY (SELECT COALESCE(CODIGO_TIPO_OPERACAO,{0}) AS TIPO_OPERACAO, ", CInt(enuESFingeTipoOperacao.INCLUSAO)))
        sql.AppendLine(String.Format(" 						COALESCE(CODIGO_SITUACAO_TRANSMISSAO,{0}) AS SIT_TRANSMISSAO", CInt(enuESFingeSitTransmissao.A_TRANSMITIR)))
        sql.AppendLine(" 				   FROM VW_FENRETEC_REGESFINGE_ULT_OCORRE ")
        sql.AppendLine(" 				  WHERE ID_PUBLICACAO_ORGAO = PO.ID) AS PUB_ORGAO_ESFINGE 	")
        sql.AppendLine(String.Format(" 	WHERE TP.CODIGO = {0}", CInt(enuTipoPublicacao.HOMOLOGACAO)))
        ' The latest publication always passes. An older one passes only if the latest has no
        ' successfully transmitted inclusion, or if its own last occurrence is anything other than
        ' a pending inclusion. For example, with sequences 1 and 2 where 2 was sent as an
        ' inclusion, sequence 1 is kept only if its own occurrence is not INCLUSAO with
        ' A_TRANSMITIR.
        sql.AppendLine("       AND (P.SEQUENCIA = MAX_SEQ.SEQ ")
        sql.AppendLine(" 		OR (P.SEQUENCIA < MAX_SEQ.SEQ  ")
        sql.AppendLine(" 		AND (NOT EXISTS (SELECT O3.ID_FENRETEC_REGISTRO_ESFINGE")
        sql.AppendLine("  							  FROM VW_FENRETEC_REGESFINGE_ULT_OCORRE O3")
        sql.AppendLine("  							 INNER JOIN PUBLICACAO_ORGAO PO3 ON PO3.ID = O3.ID_PUBLICACAO_ORGAO")
        sql.AppendLine("  							 INNER JOIN PUBLICACAO P3 ON P3.ID = PO3.ID_PUBLICACAO")
        sql.AppendLine("  							 WHERE P3.ID = MAX_SEQ.ID_PUBLICACAO")
        sql.AppendLine(String.Format("  							   AND O3.CODIGO_TIPO_OPERACAO = {0}", CInt(enuESFingeTipoOperacao.INCLUSAO)))
        sql.AppendLine(String.Format("  							   AND O3.CODIGO_SITUACAO_TRANSMISSAO = {0})) ", CInt(enuESFingeSitTransmissao.TRANSMITIDO_SUCESSO)))
        sql.AppendLine(String.Format(" 			OR (NOT (COALESCE(PUB_ORGAO_ESFINGE.TIPO_OPERACAO,{0}) = {1}", CInt(enuESFingeTipoOperacao.INCLUSAO), CInt(enuESFingeTipoOperacao.INCLUSAO)))
        sql.AppendLine(String.Format(" 			     AND COALESCE(PUB_ORGAO_ESFINGE.SIT_TRANSMISSAO,{0}) = {1}))))", CInt(enuESFingeSitTransmissao.A_TRANSMITIR), CInt(enuESFingeSitTransmissao.A_TRANSMITIR)))
        sql.AppendLine(" 	) AS PO ON PO.ID_PROCESSO_LICITATORIO = PL.PKID")
        sql.AppendLine(RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO))
        ' Continues the last-occurrence join so that RE matches the same publication-organ row.
        sql.AppendLine("  AND RE.ID_PUBLICACAO_ORGAO = PO.ID_PUBLICACAO_ORGAO")
        ' The common filters use the derived table's publication date as the event date column.
        sql.AppendLine(RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO, "PO.DATA_PUBLICACAO"))

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Cancellations come from PUBLICACAO_ORGAO_EXC with occurrence type NENHUM and the False flag,
    ''' the same shape as the contract-extract cancellations.
    ''' </summary>
    Private Shared Function RetornaSQLNovaPublicacaoHomologacaoCancelamentos(ByVal filtros As clsFiltroEsfinge) As String
        Dim sql As New Text.StringBuilder

        sql.AppendLine(RetornaSQLComunEventosCancela("PUBLICACAO_ORGAO_EXC", clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO, clsESfingeEnumerator.enuTipoOcorrencia.NENHUM, False))
        sql.AppendLine(RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO, "EXC", clsESfingeEnumerator.enuTipoOcorrencia.NENHUM, False))

        Return sql.ToString()
    End Function

End Class
