' Collects new contract-publication events for one list: RetornaListaAssunto runs three queries in
' turn, converts each row with RetornaEvento, and appends it to a single clsListaAssunto. The
' first query comes from the RetornaSqlNormal overloads, which build a UNION ALL of
' contract-extract publications and termo aditivo publications. Each half is built on the shared
' event fragments and filters from clsFENRETEC_ConsultasComunsRepository. The other two queries
' list cancelled publications, first for contracts and then for aditivos. The list therefore holds
' live publications first, then contract cancellations, then aditivo cancellations.
Imports [AS].Comum
Imports Torravo.LC.clsFENRETEC_ConsultasComunsRepository
Imports SULibrary

Public Class clsFENRETEC_ConsultaNovaPubContratoRepository

    Public Shared Function RetornaListaAssunto(ByVal filtros As clsFiltroEsfinge) As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto
        ' The list from the factory is the only state the three query blocks share, and each block
        ' only adds to it.
        Dim lista As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto = clsFENRETEC_ListaAssuntoFactory.CreateInstance()

        'Aqui pegamos as Novas publicações a partir do processo
        'Aqui pegamos as Novas publicações de contrato que fazem parte de um instrumento Contratual
        Using queryProcesso As New clsQuery(RetornaSqlNormal(filtros))
            ' Open runs the query, Iterate then calls the lambda once per row, and the Using block
            ' disposes the query afterwards.
            queryProcesso.Open()
            queryProcesso.Iterate(
                Sub()
                    ' Rows whose subject code is CONTRATOS are skipped. Only the other rows become
                    ' events and get the contract, publication-organ and aditivo fields filled
                    ' below.
                    If queryProcesso.Field("CODIGO_ASSUNTO").asEnum(Of clsESfingeEnumerator.enuAssuntoTCE) <> clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS Then
                        Dim obj As clsAssunto = RetornaEvento(queryProcesso, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO, filtros.UG, True, False, False)

                        obj.IdPublicacaoOrgao = queryProcesso.field("ID_PUBLICACAO_ORGAO").AsInteger
                        obj.IdContrato = queryProcesso.field("ID_CONTRATO").AsInteger
                        obj.DescricaoContrato = queryProcesso.field("NUMERO_CONTRATO").AsString & "/" & queryProcesso.field("ANO_CONTRATO").AsString
                        obj.UgContrato = queryProcesso.field("UG_CONTRATO").AsShort

                        ' Rows from the extract half of the union carry NULL here, so only aditivo
                        ' rows set IdAditivo and NumeroAditivo. Other rows keep whatever
                        ' RetornaEvento gave them.
                        If String.IsNullOrWhiteSpace(queryProcesso.field("ID_TERMO_ADITIVO").Value.ToString()) = False Then
                            obj.IdAditivo = queryProcesso.field("ID_TERMO_ADITIVO").AsInteger
                            obj.NumeroAditivo = queryProcesso.field("nrTermoAditivo").AsInteger
                        End If

                        lista.Add(obj)
                    End If
                End Sub
            )
        End Using

        'Aqui pegamos as Novas publicações de contrato que foram canceladas
        Using query As New clsQuery(RetornaSQLNovaPublicacaoContratoCancelamentosContrato(filtros))
            query.Open()
            query.Iterate(
                Sub()
                    ' Cancellation rows are added without the subject check and without contract
                    ' fields. Unlike the live rows, they pass True as the fifth argument.
                    lista.Add(RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO, filtros.UG, True, True, False))

                End Sub
            )

        End Using

        'Aqui pegamos as Novas publicações de termo aditivo que foram canceladas
        Using query As New clsQuery(RetornaSQLNovaPublicacaoContratoCancelamentosTermoAditivo(filtros))
            query.Open()
            query.Iterate(
                Sub()
                    ' This matches the contract cancellations except that the last argument is
                    ' True, in step with the aditivo variant of the SQL.
                    lista.Add(RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO, filtros.UG, True, True, True))

                End Sub
            )

        End Using

        Return lista

    End Function

    ''' <summary>
    ''' Wraps both halves in one derived table so the caller reads a single result set. UNION ALL
    ''' keeps every row of both halves without de-duplication.
    ''' </summary>
    Private Shared Function RetornaSqlNormal(ByVal filtros As clsFiltroEsfinge) As String


        Dim sql As New Text.StringBuilder

        sql.AppendLine(" SELECT * FROM (")
        sql.AppendLine(RetornaSqlNormal(filtros, False))
        sql.AppendLine("UNION ALL")
        sql.AppendLine(RetornaSqlNormal(filtros, True))
        sql.AppendLine(" 	) AS PUBLICACOES")

        Return sql.ToString()
    End Function


    ''' <summary>
    ''' Builds one half of the union. isAditivo picks the publication type code, the aditivo columns
    ''' and the join path to PUBLICACAO.
    ''' </summary>
    Private Shared Function RetornaSqlNormal(ByVal filtros As clsFiltroEsfinge, ByVal isAditivo As Boolean) As String
        Dim tipoPublicacao As enuTipoPublicacao

        If isAditivo = True Then
            tipoPublicacao = enuTipoPublicacao.TERMO_ADITIVO
        Else
            tipoPublicacao = enuTipoPublicacao.EXTRATO
        End If

        Dim sql As New Text.StringBuilder
        sql.AppendLine("SELECT PO.DATA_PUBLICACAO AS DATA_EVENTO,")
        sql.AppendLine("       PO.DATA_PUBLICACAO AS DATA_LIMITE,")
        sql.AppendLine("       PO.ID_PUBLICACAO_ORGAO,")
        sql.AppendLine("       C.dtAnoInstrumentoContratual AS ANO_CONTRATO,")
        sql.AppendLine("       C.nrInstrumentoContratual AS NUMERO_CONTRATO,")
        sql.AppendLine("       C.cdUnidadeGestora AS UG_CONTRATO,")
        sql.AppendLine("       c.PKID as ID_CONTRATO,")

        If isAditivo = True Then
            sql.AppendLine("       TA.nrTermoAditivo,")
            sql.AppendLine("       TA.PKID as ID_TERMO_ADITIVO,")
        Else
            ' These NULL placeholders keep the column count and order equal to the aditivo half,
            ' which UNION ALL requires.
            sql.AppendLine("       NULL as nrTermoAditivo,")
            sql.AppendLine("       NULL as ID_TERMO_ADITIVO,")
        End If

        ' * campos do Evento    
        sql.AppendLine(RetornaSQLComumEventos())

        ' PL is not declared here, so the common event fragment appended above must supply it
        ' along with the FROM clause. Only instruments of type Contrato pass this join.
        sql.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL I ON I.ID_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine(String.Format(" 	AND I.TPINSTRUMENTOCONTRATUAL = {0}", CShort(enuTipoInstrumentoContratual.Contrato)))
        sql.AppendLine(" INNER JOIN CONTRATO C ON C.ID_INSTRUMENTOCONTRATUAL = I.ID")
        sql.AppendLine("  LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")

        If isAditivo = True Then
            sql.AppendLine(" INNER JOIN TERMOADITIVO TA ON TA.ID_CONTRATO = C.PKID")
            sql.AppendLine("  INNER JOIN PUBLICACAO P ON P.ID_TERMO_ADITIVO = TA.PKID ")
        Else
            ' For extracts the publication is reached through the contractual instrument, while
            ' the aditivo branch above reaches it through the termo aditivo.
            sql.AppendLine("  INNER JOIN PUBLICACAO P ON P.ID_INSTRUMENTO_CONTRATUAL = I.ID ")
        End If

        ' OUTER APPLY yields one row per PUBLICACAO_ORGAO of the publication, or a row of NULLs
        ' when there is none. It exposes the organ id and publication date under the alias PO.
        sql.AppendLine("   OUTER APPLY(SELECT PO.ID AS ID_PUBLICACAO_ORGAO,")
        sql.AppendLine("  			          PO.DATA_PUBLICACAO ")
        sql.AppendLine("  			     FROM PUBLICACAO_ORGAO PO ")
        sql.AppendLine("  			    WHERE ID_PUBLICACAO = P.ID) AS PO")
        ' Keeps only publications whose type code matches the branch, either EXTRATO or
        ' TERMO_ADITIVO.
        sql.AppendLine(String.Format(" INNER JOIN TIPO_PUBLICACAO TPU ON TPU.ID = P.ID_TIPO_PUBLICACAO AND TPU.CODIGO = {0}", CShort(tipoPublicacao)))
        sql.AppendLine("  LEFT JOIN USUARIO_RESPONSAVEL_CONTRATO URC ON URC.ID_CONTRATO = C.PKID")
        sql.AppendLine(RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO))
        ' This is appended directly after the last-occurrence fragment, so it extends that join's
        ' condition. RE then matches per publication-organ row.
        sql.AppendLine("  AND RE.ID_PUBLICACAO_ORGAO = PO.ID_PUBLICACAO_ORGAO")
        sql.AppendLine(RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO, "PO.DATA_PUBLICACAO"))

        ' With NumeroAditivo set to 3, for example, the aditivo half gets AND TA.nrTermoAditivo =
        ' 3 and the extract half gets the always-false 1 = 2. Only that aditivo's publications
        ' come back. A value of 0 or less adds nothing.
        If filtros.NumeroAditivo > 0 Then
            If isAditivo = True Then
                sql.AppendLine(String.Format(" 	AND TA.nrTermoAditivo = {0}", CShort(filtros.NumeroAditivo)))
            Else
                sql.AppendLine("   AND 1 = 2")
            End If
        End If

        ' Coming after the common WHERE fragment, this adds one more condition. A missing
        ' complement row counts as 0 and is kept, while any non-zero flag drops the contract.
        sql.AppendLine("   AND COALESCE(CC.FL_NAO_ENVIADO_ESFINGE, 0) = 0")
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Both cancellation builders read from PUBLICACAO_ORGAO_EXC with the same subject and
    ''' occurrence type NENHUM. They differ only in the final flag, which is False here and True in
    ''' the aditivo builder.
    ''' </summary>
    Private Shared Function RetornaSQLNovaPublicacaoContratoCancelamentosContrato(ByVal filtros As clsFiltroEsfinge) As String
        Dim sql As New Text.StringBuilder

        sql.AppendLine(RetornaSQLComunEventosCancela("PUBLICACAO_ORGAO_EXC", clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO, clsESfingeEnumerator.enuTipoOcorrencia.NENHUM, False))
        sql.AppendLine(RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO, "EXC", clsESfingeEnumerator.enuTipoOcorrencia.NENHUM, False))

        Return sql.ToString()
    End Function

    Private Shared Function RetornaSQLNovaPublicacaoContratoCancelamentosTermoAditivo(ByVal filtros As clsFiltroEsfinge) As String
        Dim sql As New Text.StringBuilder

        sql.AppendLine(RetornaSQLComunEventosCancela("PUBLICACAO_ORGAO_EXC", clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO, clsESfingeEnumerator.enuTipoOcorrencia.NENHUM, True))
        sql.AppendLine(RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO, "EXC", clsESfingeEnumerator.enuTipoOcorrencia.NENHUM, True))

        Return sql.ToString()
    End Function

End Class
