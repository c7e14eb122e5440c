' Builds the list of contract events for the filters given. One query unions published contracts
' with their additive terms. Each row of that query becomes an event carrying its contract and,
' when present, its additive term. Two more queries then add the cancellation events for contracts
' and for additive terms. All SQL text is built here from shared fragments of
' clsFENRETEC_ConsultasComunsRepository, and the three queries are run one after another against
' one list.
Imports [AS].Comum

''' <summary>
''' Each CreateInstance call returns a new list object, so events collected by one
''' RetornaListaEvento call are never mixed with another's.
''' </summary>
Public Class clsFENRETEC_ListaAssuntoFactory
    Friend Shared Function CreateInstance() As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto
        Return New clsFENRETEC_ConsultasComunsRepository.clsListaAssunto()
    End Function
End Class

''' <summary>
''' Same pattern for the history list and history item types nested in
''' clsFENRETEC_ConsultasComunsRepository.
''' </summary>
Public Class clsFENRETEC_ListaHistoricoFactory
    Friend Shared Function CreateInstance() As clsFENRETEC_ConsultasComunsRepository.clsListaHistoricoAssunto
        Return New clsFENRETEC_ConsultasComunsRepository.clsListaHistoricoAssunto()
    End Function
End Class

Public Class clsFENRETEC_HistoricoFactory
    Friend Shared Function CreateInstance() As clsFENRETEC_ConsultasComunsRepository.clsHistoricoAssunto
        Return New clsFENRETEC_ConsultasComunsRepository.clsHistoricoAssunto()
    End Function
End Class

Public Class clsFENRETEC_ConsultaContratosRepository

    ''' <summary>
    ''' The list fills in query order: published contracts and additive terms first, then contract
    ''' cancellations, then additive term cancellations. If a query yields no rows, it adds nothing,
    ''' so all three empty gives an empty list.
    ''' </summary>
    Public Shared Function RetornaListaEvento(ByVal filtros As clsFiltroEsfinge) As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto

        Dim listaEventos As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto = clsFENRETEC_ListaAssuntoFactory.CreateInstance()

        'Incluir eventos da Execução que já foram preenchidos
        Using qContratosEPresentes As New clsQuery("", Nothing)
            With qContratosEPresentes
                .SQL = RetornaSQLContratosTermosAditivosPublicados(filtros)
                .Open("", -1)
                ' For each row Iterate visits, the lambda reads the current row of
                ' qContratosEPresentes, which is why the query object itself is passed along with
                ' the list.
                .Iterate(Sub() AdicionarEventoPreenchido(listaEventos, qContratosEPresentes, filtros.UG))
            End With
        End Using

        Using qCancelamentoPresente As New clsQuery(RetornaSQLContratoCancelamento(filtros), Nothing)
            qCancelamentoPresente.Open("", -1)
            ' Contract cancellations go straight to the list without the contract fields that
            ' AdicionarEventoPreenchido fills. This call differs from the next query's only in its
            ' last RetornaEvento flag.
            qCancelamentoPresente.Iterate(Sub() listaEventos.Add(clsFENRETEC_ConsultasComunsRepository.RetornaEvento(qCancelamentoPresente, clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, filtros.UG, True, True, False)))
        End Using

        Using qCancelamentoTermoAditivoPresente As New clsQuery(RetornaSQLTermoAditivoCancelamento(filtros), Nothing)
            qCancelamentoTermoAditivoPresente.Open("", -1)
            qCancelamentoTermoAditivoPresente.Iterate(Sub() listaEventos.Add(clsFENRETEC_ConsultasComunsRepository.RetornaEvento(qCancelamentoTermoAditivoPresente, clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, filtros.UG, True, True, True)))
        End Using

        Return listaEventos

    End Function

#Region "Querys de Preenchidos"

    ''' <summary>
    ''' The contract and additive term cancellation builders differ only in the source table
    ''' (CONTRATO_EXC vs TERMOADITIVO_EXC) and the final flag passed to both shared fragments. "EXC"
    ''' is the alias the WHERE fragment uses.
    ''' </summary>
    Private Shared Function RetornaSQLContratoCancelamento(ByVal filtros As clsFiltroEsfinge) As String
        Dim sql As New Text.StringBuilder()

        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComunEventosCancela("CONTRATO_EXC", clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, 0, False))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, "EXC", 0, False))

        Return sql.ToString
    End Function

    Private Shared Function RetornaSQLTermoAditivoCancelamento(ByVal filtros As clsFiltroEsfinge) As String
        Dim sql As New Text.StringBuilder()

        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComunEventosCancela("TERMOADITIVO_EXC", clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, 0, True))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, "EXC", 0, True))

        Return sql.ToString
    End Function

    Private Shared Sub AdicionarEventoPreenchido(ByVal listaEvento As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto,
                                                 ByVal query As clsQuery,
                                                 ByVal codigoUnidadeGestora As Integer)
        ' The base event comes from the shared columns, and the contract-specific fields are then
        ' set from this query's extra columns.
        Dim Assunto = clsFENRETEC_ConsultasComunsRepository.RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, codigoUnidadeGestora, True, False, False)
        Assunto.IdContrato = query.Field("ID_CONTRATO").AsInteger
        ' Joins number and year with a slash: number 15 and year 24 give "15/24".
        Assunto.DescricaoContrato = query.Field("nrInstrumentoContratual").AsString + "/" + query.Field("dtAnoInstrumentoContratual").AsString
        Assunto.UgContrato = query.Field("cdUnidadeGestora").AsShort
        ' Rows from the contract branch select NULL for ID_TERMO_ADITIVO. Only a non-blank value
        ' leads to the additive term id and number being set.
        If Not String.IsNullOrWhiteSpace(query.Field("ID_TERMO_ADITIVO").Value.ToString()) Then
            Assunto.IdAditivo = query.Field("ID_TERMO_ADITIVO").AsInteger
            Assunto.NumeroAditivo = query.Field("nrTermoAditivo").AsInteger
        End If

        listaEvento.Add(Assunto)
    End Sub

    ''' <summary>
    ''' Both SELECT branches are wrapped in a derived table named PUBLICACOES. UNION ALL needs their
    ''' column lists to match in count and order, and it keeps duplicates.
    ''' </summary>
    Private Shared Function RetornaSQLContratosTermosAditivosPublicados(ByVal filtros As clsFiltroEsfinge) As String

        Dim sql As New Text.StringBuilder()


        sql.AppendLine(" SELECT * FROM (")

        ContratosPublicados(filtros, sql)
        sql.AppendLine(" UNION ALL ")
        TermosAditivosPublicados(filtros, sql)

        sql.AppendLine(" 	) AS PUBLICACOES")

        Return sql.ToString()
    End Function

    Private Shared Sub ContratosPublicados(filtros As clsFiltroEsfinge, sql As Text.StringBuilder)

        ' The column order here must stay aligned with TermosAditivosPublicados. Columns that
        ' exist only for additive terms are filled with NULL.
        sql.AppendLine(" SELECT C.dtAssinaturaContratada AS DATA_EVENTO")
        sql.AppendLine("       ,PUB_C.DATA_PUBLICACAO AS DATA_LIMITE")
        sql.AppendLine("       ,C.dtAnoInstrumentoContratual")
        sql.AppendLine("       ,C.nrInstrumentoContratual")
        sql.AppendLine("       ,C.cdUnidadeGestora")
        sql.AppendLine("       ,c.PKID as ID_CONTRATO")
        sql.AppendLine("       ,NULL as nrTermoAditivo")
        ' The trailing comma is needed because RetornaSQLComumEventos appends the remaining
        ' columns. That fragment must also bring in the PL alias used by the joins that follow.
        sql.AppendLine("       ,NULL as ID_TERMO_ADITIVO,")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())

        InnerJoinInstrumentoContratual(sql)

        ' Takes the earliest publication, with ties broken by the lowest PO.ID, as the limit date.
        ' OUTER APPLY keeps contracts with no publication, with DATA_LIMITE left NULL.
        sql.AppendLine(" OUTER APPLY (")
        sql.AppendLine(" 	SELECT TOP 1 PO.ID, PO.DATA_PUBLICACAO")
        sql.AppendLine(" 	FROM PUBLICACAO P")
        sql.AppendLine(" 	INNER JOIN PUBLICACAO_ORGAO PO ON PO.ID_PUBLICACAO = P.ID")
        sql.AppendLine(" 	WHERE P.ID_INSTRUMENTO_CONTRATUAL = I.ID")
        sql.AppendLine(" 	ORDER BY PO.DATA_PUBLICACAO, PO.ID")
        sql.AppendLine(" 	) AS PUB_C ")

        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS))
        ' Restricts the register rows to this contract's own entries, leaving out those tied to an
        ' additive term.
        sql.AppendLine("  AND RE.ID_CONTRATO = C.PKID")
        sql.AppendLine("  AND RE.ID_TERMOADITIVO IS NULL")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, "C.dtAssinaturaContratada"))
        ' A filter on an additive term number makes this branch return nothing, so only rows from
        ' the additive term branch remain.
        If filtros.NumeroAditivo > 0 Then
            sql.AppendLine("   AND 1 = 2")
        End If
        ' A contract with no CONTRATO_COMPLEMENTO row counts as flag 0 and stays in the result.
        sql.AppendLine("   AND COALESCE(CC.FL_NAO_ENVIADO_ESFINGE, 0) = 0")
    End Sub

    Private Shared Sub TermosAditivosPublicados(filtros As clsFiltroEsfinge, sql As Text.StringBuilder)

        sql.AppendLine(" SELECT TA.dtTermoAditivo AS DATA_EVENTO")
        sql.AppendLine("       ,PUB_T.DATA_PUBLICACAO AS DATA_LIMITE")
        sql.AppendLine("       ,C.dtAnoInstrumentoContratual")
        sql.AppendLine("       ,C.nrInstrumentoContratual")
        sql.AppendLine("       ,C.cdUnidadeGestora")
        sql.AppendLine("       ,c.PKID as ID_CONTRATO")
        sql.AppendLine("       ,TA.nrTermoAditivo")
        sql.AppendLine("       ,TA.PKID as ID_TERMO_ADITIVO,")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())

        InnerJoinInstrumentoContratual(sql)
        ' Each additive term of a contract yields its own row.
        sql.AppendLine(" INNER JOIN TERMOADITIVO TA ON TA.ID_CONTRATO = C.PKID")

        sql.AppendLine(" OUTER APPLY (")
        sql.AppendLine(" 	SELECT TOP 1 PO.ID, PO.DATA_PUBLICACAO")
        sql.AppendLine(" 	FROM PUBLICACAO P")
        sql.AppendLine(" 	INNER JOIN PUBLICACAO_ORGAO PO ON PO.ID_PUBLICACAO = P.ID")
        sql.AppendLine(" 	WHERE P.ID_TERMO_ADITIVO = TA.PKID")
        sql.AppendLine(" 	ORDER BY PO.DATA_PUBLICACAO, PO.ID")
        sql.AppendLine(" 	) AS PUB_T ")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS))
        sql.AppendLine("  AND RE.ID_CONTRATO = C.PKID")
        ' Matches the register entry for this exact additive term, the counterpart of the IS NULL
        ' test in the contract branch.
        sql.AppendLine("  AND RE.ID_TERMOADITIVO = TA.PKID")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, "TA.dtTermoAditivo"))
        If filtros.NumeroAditivo > 0 Then
            ' CShort throws an OverflowException for numbers above 32767, so such a filter fails
            ' before any SQL runs.
            sql.AppendLine($" 	AND TA.nrTermoAditivo = {CShort(filtros.NumeroAditivo)}")
        End If
        sql.AppendLine("   AND COALESCE(CC.FL_NAO_ENVIADO_ESFINGE, 0) = 0")

    End Sub

    ''' <summary>
    ''' Joins shared by both branches. The LEFT JOINs keep contracts that lack a responsible user or
    ''' complement row.
    ''' </summary>
    Private Shared Sub InnerJoinInstrumentoContratual(sql As Text.StringBuilder)
        sql.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL I ON I.ID_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine(" 	AND I.TPINSTRUMENTOCONTRATUAL = 1")
        sql.AppendLine(" INNER JOIN CONTRATO C ON C.ID_INSTRUMENTOCONTRATUAL = I.ID")
        sql.AppendLine("  LEFT JOIN USUARIO_RESPONSAVEL_CONTRATO URC ON URC.ID_CONTRATO = C.PKID")
        sql.AppendLine("  LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
    End Sub

#End Region

End Class
