' Builds contract measurement events, limited to engineering works and services processes. The
' main query joins each measurement to its contract, optional additive term and the process
' purpose for the prefeitura's country and state. Each row becomes an event carrying contract,
' additive term and measurement ids. A second query then adds cancellations from
' MEDICAO_MANUTENCAO_CONTRATO_EXC to the same list.
Imports [AS].Comum

Public Class clsFENRETEC_ConsultaMedicaoContratoRepository

    ''' <summary>
    ''' dadosPrefeitura supplies the country and state codes used to pick the process purpose
    ''' mapping. Measurements come first in the result, then cancellations.
    ''' </summary>
    Public Shared Function RetornaListaEvento(ByVal filtros As clsFiltroEsfinge, ByVal dadosPrefeitura As clsPrefeitura) As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto

        Dim listaEventos As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto = clsFENRETEC_ListaAssuntoFactory.CreateInstance()

        'Incluir eventos da Execução que já foram preenchidos
        Using qContratosEPresentes As New clsQuery("", Nothing)
            With qContratosEPresentes
                .SQL = RetornaSQLMedicaoContratoTermoAditivo(filtros, dadosPrefeitura)
                .Open("", -1)
                .Iterate(Sub() AdicionarEventoPreenchido(listaEventos, qContratosEPresentes, filtros.UG))
            End With
        End Using

        Using qCancelamentoPresente As New clsQuery(RetornaSQLMedicaoContratoTermoAditivoCancelamento(filtros), Nothing)
            qCancelamentoPresente.Open("", -1)
            ' Cancellations carry no measurement, contract or additive term ids of their own.
            qCancelamentoPresente.Iterate(Sub() listaEventos.Add(clsFENRETEC_ConsultasComunsRepository.RetornaEvento(qCancelamentoPresente, clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO, filtros.UG, True, True, False)))
        End Using

        Return listaEventos

    End Function

    Private Shared Function RetornaSQLMedicaoContratoTermoAditivoCancelamento(ByVal filtros As clsFiltroEsfinge) As String
        Dim sql As New Text.StringBuilder()

        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComunEventosCancela("MEDICAO_MANUTENCAO_CONTRATO_EXC", clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO, 0, False))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO, "EXC", 0, False))

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Same as the contract version plus the measurement id. That id is always present, because the
    ''' measurement table is inner joined.
    ''' </summary>
    Private Shared Sub AdicionarEventoPreenchido(ByVal listaEvento As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto,
                                                 ByVal query As clsQuery,
                                                 ByVal codigoUnidadeGestora As Integer)
        Dim Assunto = clsFENRETEC_ConsultasComunsRepository.RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO, codigoUnidadeGestora, True, False, False)
        Assunto.IdContrato = query.Field("ID_CONTRATO").AsInteger
        Assunto.DescricaoContrato = query.Field("nrInstrumentoContratual").AsString + "/" + query.Field("dtAnoInstrumentoContratual").AsString
        Assunto.UgContrato = query.Field("cdUnidadeGestora").AsShort
        ' Measurements with no linked additive term get NULL TA columns from the LEFT JOIN, so the
        ' additive term fields stay unset.
        If Not String.IsNullOrWhiteSpace(query.Field("ID_TERMO_ADITIVO").Value.ToString()) Then
            Assunto.IdAditivo = query.Field("ID_TERMO_ADITIVO").AsInteger
            Assunto.NumeroAditivo = query.Field("nrTermoAditivo").AsInteger
        End If

        Assunto.IdMedicaoContratoAditivo = query.Field("ID_MEDICAO").AsInteger

        listaEvento.Add(Assunto)
    End Sub

    ''' <summary>
    ''' Uses Append without line breaks, so each piece starts with a space to keep SQL tokens apart.
    ''' Only the final clause ends with AppendLine.
    ''' </summary>
    Private Shared Function RetornaSQLMedicaoContratoTermoAditivo(ByVal filtros As clsFiltroEsfinge, ByVal dadosPrefeitura As clsPrefeitura) As String

        Dim sql As New Text.StringBuilder()

        sql.Append("SELECT MC.DATA_MEDICAO as DATA_EVENTO")
        sql.Append("       ,MC.DATA_MEDICAO as DATA_LIMITE")
        sql.Append("       ,MC.PKID as ID_MEDICAO")
        sql.Append("       ,C.dtAnoInstrumentoContratual")
        sql.Append("       ,C.nrInstrumentoContratual")
        sql.Append("       ,C.cdUnidadeGestora")
        sql.Append("       ,c.PKID as ID_CONTRATO")
        sql.Append("       ,TA.nrTermoAditivo ")
        ' The trailing comma leads into the shared columns and the FROM that defines PL.
        sql.Append("       ,TA.PKID as ID_TERMO_ADITIVO,")
        sql.Append(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())

        sql.Append(" INNER JOIN INSTRUMENTOCONTRATUAL I ON I.ID_PROCESSOLICITATORIO = PL.PKID")
        sql.Append(" 								  AND I.tpInstrumentoContratual = 1")
        sql.Append(" INNER JOIN CONTRATO C ON C.ID_INSTRUMENTOCONTRATUAL = I.ID")
        sql.Append("  LEFT JOIN USUARIO_RESPONSAVEL_CONTRATO URC ON URC.ID_CONTRATO = C.PKID")
        sql.Append("  LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
        sql.Append(" INNER JOIN MEDICAO_MANUTENCAO_CONTRATO MC ON MC.ID_CONTRATO = C.PKID")
        sql.Append(" LEFT JOIN TERMOADITIVO TA ON TA.PKID = MC.ID_TERMO_ADITIVO")
        ' The country and state codes are written into the SQL as literal values taken from
        ' dadosPrefeitura.
        sql.Append($" INNER JOIN FINALIDADE_PROCESSO FP ON FP.CD_PAIS = {dadosPrefeitura.cdPais}")
        sql.Append($" 						   		    AND FP.CD_UF = {dadosPrefeitura.cdUF}")
        ' Maps the process purchase type to its purpose row for that country and state. The next
        ' join keeps only those whose TCE purpose is engineering works and services.
        sql.Append(" 								        AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra")
        sql.Append(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE")
        sql.Append($" AND FPT.CD_FINALIDADE_PROCESSO_TCE = {CInt(clsESfingeEnumerator.enuTab33TipoObjetoLicitacao.OBRAS_E_SERVICOS_ENGENHARIA)}")

        ' Processes with vlCotacao below 330000 are excluded: 330000 is kept, 329999.99 is not.
        sql.Append($" AND PL.vlCotacao >= {clsSQL.ValorToSQL(330000)}")
        sql.Append(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO))
        ' Ties the last register entry to this specific measurement rather than to the contract.
        sql.Append("  AND RE.ID_MEDICAO_MANUTENCAO_CONTRATO = MC.PKID")
        sql.Append(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO, "MC.DATA_MEDICAO"))
        ' A missing complement row counts as not flagged, so that measurement stays in the result.
        sql.AppendLine("   AND COALESCE(CC.FL_NAO_ENVIADO_ESFINGE, 0) = 0")

        Return sql.ToString

    End Function

End Class
