' Builds the SQL text for listing licitation processes, contracts and deletion records together
' with the latest register row for one event type, and turns each result row into a clsAssunto
' with its status and transmission history. A regular listing is SELECT plus
' RetornaSQLComumEventos, then one RetornaSQLComumRegistroEsfingeUltimaOcorrencia join, then
' RetornaSQLClausulaWhereFiltrosComunEventos. A cancellation listing pairs
' RetornaSQLComunEventosCancela with RetornaSQLClausulaWhereFiltrosComunEventosCancela. The
' fragments share no state but depend on fixed table aliases, so a fragment only works after the
' one that defines its aliases. RetornaEvento then maps each row and runs one more history query
' per row.
Imports System.Text

Public Class clsFENRETEC_ConsultasComunsRepository

    ''' <summary>
    ''' Maps the current row of query into a clsAssunto. The row must carry every column read below.
    ''' RetornaSQLComunEventosCancela supplies all of them for cancellations. A regular select must
    ''' add DATA_EVENTO and DATA_LIMITE itself, because RetornaSQLComumEventos does not list them.
    ''' codigoEvento is only a fallback: when the row has a register, CodigoAssunto comes from the
    ''' row, so a NOVA_PUBLICACAO_HOMOLOGACAO listing can yield TCE_OCORRE_HOM.
    ''' </summary>
    Friend Shared Function RetornaEvento(query As Global.[AS].Comum.clsQuery, codigoEvento As clsESfingeEnumerator.enuAssuntoTCE, codigoUnidadeGestora As Integer, Optional preencheDadosProcesso As Boolean = True, Optional isCancelamento As Boolean = False, Optional isTermoAditivo As Boolean = False) As clsAssunto

        Dim assunto = New clsAssunto()

        ' Must run first. It fills code, operation, register id and status, either from the RE
        ' columns or from lookup defaults when no register row was joined.
        InicializaTipoSituacaoOperacaoEvento(query, codigoEvento, assunto)

        ' Taken from the argument rather than from the row; the process's own unit is stored
        ' separately in UgProcesso.
        assunto.CodigoUnidadeGestora = codigoUnidadeGestora

        ' Callers whose row lacks the process columns pass False; the process properties then keep
        ' their type defaults (0 for numbers, Nothing for strings).
        If preencheDadosProcesso Then

            assunto.IdProcesso = query.Field("ID_PROCESSO").AsInteger
            assunto.AnoProcesso = query.Field("ANO_PROCESSO").AsShort
            assunto.NumeroProcesso = query.Field("NUMERO_PROCESSO").AsInteger
            assunto.UgProcesso = query.Field("CODIGO_UG_PROCESSO").AsShort
            assunto.CodigoTipoProcesso = query.Field("CODIGO_TIPO_PROCESSO").AsShort
            assunto.CodigoTipoModalidade = query.Field("CODIGO_TIPO_MODALIDADE").AsShort
            assunto.DescricaoModalidade = query.Field("DESCRICAO_MODALIDADE").AsString

        End If

        ' Contract identification is read only for cancellation rows of CONTRATOS or
        ' NOVA_PUBLICACAO_CONTRATO. These are exactly the two events for which
        ' RetornaSQLComunEventosCancela selects CRE columns. In every other case IdContrato stays
        ' 0 and DescricaoContrato stays Nothing.
        If (codigoEvento = clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS _
            OrElse codigoEvento = clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO) Then

            If (isCancelamento) Then
                assunto.IdContrato = query.Field("ID_CONTRATO").AsInteger
                ' Built as contract number, a slash, then contract year, each read through
                ' AsInteger first.
                assunto.DescricaoContrato = query.Field("NUMERO_CONTRATO").AsInteger & "/" & query.Field("ANO_CONTRATO").AsInteger()
                assunto.UgContrato = query.Field("CODIGO_UNIDADE_GESTORA_CONTRATO").AsShort()

                ' Valid only when the cancel SQL was built with ehTermoAditivo, which is what adds
                ' the TRE columns to the select.
                If (isTermoAditivo) Then
                    assunto.IdAditivo = query.Field("ID_TERMOADITIVO").AsInteger
                    assunto.NumeroAditivo = query.Field("NUMERO_TERMO_ADITIVO").AsInteger
                End If
            End If

        End If


        ' ID_REGISTRO_EXCLUSAO exists only in the cancellation select (EXC.ID), so this read is
        ' guarded by the same flag.
        If (isCancelamento) Then
            assunto.IdRegistroExclusao = query.Field("ID_REGISTRO_EXCLUSAO").AsInteger()
        End If

        assunto.CodigoControleRetorno = query.Field("CODIGO_CONTROLE_RETORNO").AsString()
        assunto.CodigoRegistroInformacao = query.Field("CODIGO_REGISTRO_INFO").AsString()
        assunto.DataEvento = query.Field("DATA_EVENTO").AsDate()
        assunto.DataLimite = query.Field("DATA_LIMITE").AsDateNullable()
        assunto.CodigoStatusRetorno = query.Field("CODIGO_STATUS_RETORNO").AsString()
        assunto.Justificativa = query.Field("JUSTIFICATIVA_ALT_EXC").AsString()
        ' Runs a separate query for each mapped row, so a listing of N events issues N extra
        ' history queries.
        assunto.ListaHistoricoEvento = RetornaHistoricoEvento(query.Field("ID_FENRETEC_REGISTRO_ESFINGE").AsInteger, isCancelamento)

        assunto.DataHoraTransmissao = query.Field("DATA_HORA_TRANSMISSAO").AsDateNullable()

        Return assunto

    End Function

    ''' <summary>
    ''' Each of these four lookups runs one scalar query. The enum is concatenated as its numeric
    ''' value, so CODIGO is compared with the number behind the enum member.
    ''' </summary>
    Friend Shared Function RetornaDescricaoSituacaoFENRETEC(codigoSituacao As clsESfingeEnumerator.enuSituacaoTransmissao) As String

        Return Global.[AS].Comum.clsSQL.LerValorAsString("SELECT DESCRICAO FROM FENRETEC_SITUACAO_TRANSMISSAO WHERE CODIGO = " & codigoSituacao)

    End Function

    Friend Shared Function RetornaDescricaoTipoOperacaoFENRETEC(codigoOperacao As clsESfingeEnumerator.enuTipoOperacao) As String

        Return Global.[AS].Comum.clsSQL.LerValorAsString("SELECT DESCRICAO FROM FENRETEC_TIPO_OPERACAO WHERE CODIGO = " & codigoOperacao)

    End Function

    Friend Shared Function RetornaDescricaoEventoFENRETEC(codigoEvento As clsESfingeEnumerator.enuAssuntoTCE) As String

        ' Used by InicializaEventoValoresPadrao to label events that have no register row yet.
        Return Global.[AS].Comum.clsSQL.LerValorAsString("SELECT DESCRICAO_ASSUNTO FROM FENRETEC_ASSUNTO WHERE CODIGO = " & codigoEvento)

    End Function

    Friend Shared Function RetornaDescricaoTipoOcorrenciaFENRETEC(codigoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia) As String

        ' Also called while building cancellation SQL, where its result is embedded as a quoted
        ' literal column.
        Return Global.[AS].Comum.clsSQL.LerValorAsString("SELECT DESCRICAO FROM FENRETEC_TIPO_OCORRENCIA WHERE CODIGO = " & codigoOcorrencia)

    End Function

    ''' <summary>
    ''' Returns the column list and FROM/JOIN part of a regular listing, without the SELECT keyword.
    ''' The first column has no leading comma, so the caller writes SELECT, plus any own columns
    ''' ending in a comma, right before it. The columns read RE.*, but RE is not joined here, so a
    ''' register join must be appended afterwards.
    ''' </summary>
    Friend Shared Function RetornaSQLComumEventos() As String
        Dim sql As StringBuilder = New StringBuilder()

        sql.AppendLine("  RE.ID_FENRETEC_REGISTRO_ESFINGE")
        sql.AppendLine(" ,RE.CODIGO_SITUACAO_TRANSMISSAO")
        sql.AppendLine(" ,RE.DESCRICAO_TIPO_OPERACAO")
        sql.AppendLine(" ,RE.CODIGO_TIPO_OPERACAO")
        sql.AppendLine(" ,RE.CODIGO_ASSUNTO")
        sql.AppendLine(" ,RE.DESCRICAO_ASSUNTO")
        ' Process columns are aliased to the names RetornaEvento reads, the same names the
        ' cancellation select produces from P, so one mapper serves both kinds of row.
        sql.AppendLine(" ,PL.dtAnoProcesso AS ANO_PROCESSO")
        sql.AppendLine(" ,PL.nrProcesso AS NUMERO_PROCESSO")
        sql.AppendLine(" ,PL.PKID as ID_PROCESSO")
        sql.AppendLine(" ,PL.cdUnidadeGestora as CODIGO_UG_PROCESSO")
        sql.AppendLine(" ,TP.dsTpProcesso AS DESCRICAO_MODALIDADE")
        sql.AppendLine(" ,TP.cdTpProcesso AS CODIGO_TIPO_PROCESSO")
        sql.AppendLine(" ,TP.cdTpModalidade AS CODIGO_TIPO_MODALIDADE")
        sql.AppendLine(" ,RE.CODIGO_STATUS_RETORNO")
        sql.AppendLine(" ,RE.CODIGO_CONTROLE_RETORNO")
        sql.AppendLine(" ,RE.CODIGO_REGISTRO_INFO")
        sql.AppendLine(" ,RE.JUSTIFICATIVA_ALT_EXC")
        sql.AppendLine(" ,RE.DATA_HORA_TRANSMISSAO")

        sql.AppendLine(" FROM PROCESSOLICITATORIO PL")

        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PLC ON PLC.FK_PROCESSOLICITATORIO = PL.PKID")

        ' LEFT JOIN keeps processes without a responsible user. URP is what the user filter tests
        ' for non-contract events.
        sql.AppendLine(" LEFT JOIN USUARIO_RESPONSAVEL_PROCESSO URP ON URP.ID_PROCESSOLICITATORIO = PL.PKID")

        ' Matching both code and modality selects the TIPOPROCESSO row for the process's type and
        ' modality pair.
        sql.AppendLine(" INNER JOIN TIPOPROCESSO TP ON TP.cdTpProcesso = PL.cdTipoProcesso AND TP.cdTpModalidade = PL.cdTipoModalidade")

        sql.AppendLine(" INNER JOIN TipoLicitacao TL ON TL.cdTipoLicitacao = PL.cdTipoLicitacao")

        ' CONTRATO holds at most one contract-type instrument per process (TOP 1). OUTER APPLY
        ' keeps processes with none, whose CONTRATO.ID and FL_ENVIAR_ESFINGE_SEM_PROCESSO are then
        ' NULL. The where builder relies on this in its dispensa-with-contract test and its
        ' COALESCE on that flag.
        sql.AppendLine("  OUTER APPLY (SELECT TOP 1 IC.ID , CC.FL_ENVIAR_ESFINGE_SEM_PROCESSO")
        sql.AppendLine("				 FROM INSTRUMENTOCONTRATUAL IC")
        sql.AppendLine("				INNER JOIN CONTRATO C ON C.ID_INSTRUMENTOCONTRATUAL = IC.ID")
        sql.AppendLine("				INNER JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
        sql.AppendLine("			    WHERE IC.ID_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine(String.Format("			      AND IC.tpInstrumentoContratual = {0}) AS CONTRATO", CShort(enuTipoInstrumentoContratual.Contrato)))

        ' VALOR_PROCESSO.VALOR feeds the 4000 threshold filter. Before homologation it is
        ' vlCotacao. After homologation it is the sum over first-ranked proposal items of awarded
        ' quantity times proposed price, each product rounded to two places. Example: items 2 ×
        ' 10.50 and 3 × 1.25 give 21.00 + 3.75 = 24.75. With no matching proposals, COALESCE gives
        ' 0.
        sql.AppendLine(" OUTER APPLY (SELECT CASE")
        sql.AppendLine(" 					   WHEN PL.dtHomologacao IS NULL")
        sql.AppendLine(" 						  THEN PL.vlCotacao")
        sql.AppendLine(" 					   ELSE (SELECT COALESCE(SUM(round(P2.QTITEMADJUDICADO * CP2.VLCOTACAOPROPOSTA,2)), 0)")
        sql.AppendLine(" 							   FROM PROPOSTA P2")
        sql.AppendLine(" 							  INNER JOIN CLASSIFICACAOPROPOSTA CP2")
        sql.AppendLine(" 								 ON CP2.FK_PROCESSO_LICITATORIO = P2.FK_PROCESSO_LICITATORIO")
        sql.AppendLine(" 								AND CP2.CDFORNECEDOR = P2.CDFORNECEDOR")
        sql.AppendLine(" 								AND CP2.LOTE = P2.LOTE")
        sql.AppendLine(" 								AND CP2.NRITEM = P2.NRITEMPROPOSTA")
        sql.AppendLine(" 								AND CP2.ORDEM = 1")
        sql.AppendLine(" 								AND CP2.NRCLASSIFICACAO = 1")
        sql.AppendLine(" 							  WHERE P2.FK_PROCESSO_LICITATORIO = PL.PKID")
        sql.AppendLine(" 								AND CP2.NRCLASSIFICACAO = 1)")
        sql.AppendLine(" 					   END AS VALOR ) AS VALOR_PROCESSO")


        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Joins the last-occurrence view as RE for one event type. LEFT JOIN keeps processes that
    ''' never had this event; their RE columns are NULL, and the where builder accepts them through
    ''' its IS NULL tests. Rows with FL_AGUARDANDO_TRANSMISSAO set are excluded from the join, not
    ''' from the result, so such a process looks unregistered. For the two republication events, the
    ''' companion code TCE_OCORRE_HOM or TCE_OCORRE_CONTR is also accepted.
    ''' </summary>
    Public Shared Function RetornaSQLComumRegistroEsfingeUltimaOcorrencia(codigoEvento As clsESfingeEnumerator.enuAssuntoTCE) As String
        Dim sql As StringBuilder = New StringBuilder()
        sql.AppendLine(" LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE RE")
        sql.AppendLine("   ON RE.ID_PROCESSOLICITATORIO = PL.PKID")
        If (codigoEvento = clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO) Then
            sql.AppendLine(String.Format("  AND RE.CODIGO_ASSUNTO IN({0},{1})", CShort(clsESfingeEnumerator.enuAssuntoTCE.TCE_OCORRE_HOM), CShort(codigoEvento)))
        ElseIf (codigoEvento = clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO) Then
            sql.AppendLine(String.Format("  AND RE.CODIGO_ASSUNTO IN({0},{1})", CShort(clsESfingeEnumerator.enuAssuntoTCE.TCE_OCORRE_CONTR), CShort(codigoEvento)))
        Else
            sql.AppendLine(String.Format("  AND RE.CODIGO_ASSUNTO = {0}", CShort(codigoEvento)))
        End If
        sql.AppendLine("  AND RE.FL_AGUARDANDO_TRANSMISSAO = 0")

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Overload for occurrence events. It left-joins, as RE, only OCORRENCIA_LICITACAO
    ''' last-occurrence rows that are linked to the given occurrence type and are not flagged as
    ''' awaiting transmission. inSuspensao and isPublicacao narrow the match to a suspension row S
    ''' or a publication row PUB. The caller's query must define those aliases before this join.
    ''' </summary>
    Public Shared Function RetornaSQLComumRegistroEsfingeUltimaOcorrencia(tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia, Optional inSuspensao As Boolean = False, Optional isPublicacao As Boolean = False) As String

        Dim sql As StringBuilder = New StringBuilder()

        ' Filtering inside the derived table, not in the ON clause, means a process that has only
        ' other occurrence types still appears, with NULL RE columns.
        sql.AppendLine(" LEFT JOIN (SELECT RE.*")
        sql.AppendLine("				FROM VW_FENRETEC_REGESFINGE_ULT_OCORRE RE")
        sql.AppendLine("			   INNER JOIN FENRETEC_REG_ESFINGE_TIPO_OCORRE RETC ON RETC.ID_FENRETEC_REGISTRO_ESFINGE = RE.ID_FENRETEC_REGISTRO_ESFINGE")
        sql.AppendLine(String.Format("			   INNER JOIN FENRETEC_TIPO_OCORRENCIA TC ON TC.ID = RETC.ID_FENRETEC_TIPO_OCORRENCIA AND TC.CODIGO = {0}", CShort(tipoOcorrencia)))
        sql.AppendLine(String.Format("			   WHERE RE.CODIGO_ASSUNTO = {0}", CShort(clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO)))
        sql.AppendLine("			     AND RE.FL_AGUARDANDO_TRANSMISSAO = 0) AS RE")
        sql.AppendLine("   ON RE.ID_PROCESSOLICITATORIO = PL.PKID")

        If inSuspensao Then

            sql.AppendLine("  AND RE.ID_SUSPENSAO_PROCESSO = S.ID")

        End If

        If isPublicacao Then

            sql.AppendLine("  AND RE.ID_PUBLICACAO = PUB.ID_PUBLICACAO")

        End If

        Return sql.ToString()

    End Function

    ''' <summary>
    ''' Builds a complete SELECT for the deleted records of one event. tabExclusao is both the FROM
    ''' table (alias EXC) and the suffix of the view's key column. For example, "X" yields FROM X
    ''' EXC and RE.ID_X = EXC.ID, so the view must have a matching ID_ column. DATA_EVENTO and
    ''' DATA_LIMITE are both the deletion date.
    ''' </summary>
    Public Shared Function RetornaSQLComunEventosCancela(tabExclusao As String, evento As clsESfingeEnumerator.enuAssuntoTCE, Optional tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia = Nothing, Optional ehTermoAditivo As Boolean = False) As String

        Dim sql As StringBuilder = New StringBuilder()

        sql.AppendLine(" SELECT EXC.DATA_EXCLUSAO AS DATA_EVENTO")
        sql.AppendLine("       ,EXC.DATA_EXCLUSAO AS DATA_LIMITE")
        sql.AppendLine("	   ,RE.ID_FENRETEC_REGISTRO_ESFINGE")
        sql.AppendLine("	   ,RE.DESCRICAO_SITUACAO_TRANSMISSAO")
        sql.AppendLine("	   ,RE.CODIGO_SITUACAO_TRANSMISSAO")
        sql.AppendLine("	   ,RE.DESCRICAO_TIPO_OPERACAO")
        sql.AppendLine("	   ,RE.CODIGO_TIPO_OPERACAO")
        sql.AppendLine("	   ,RE.CODIGO_ASSUNTO")
        sql.AppendLine("	   ,RE.DESCRICAO_ASSUNTO")
        sql.AppendLine("	   ,P.ANO_PROCESSO")
        sql.AppendLine("	   ,P.NUMERO_PROCESSO")
        sql.AppendLine("	   ,P.ID as ID_PROCESSO")
        sql.AppendLine("	   ,P.CODIGO_UG_PROCESSO")
        sql.AppendLine("	   ,TP.dsTpProcesso AS DESCRICAO_MODALIDADE")
        sql.AppendLine("	   ,TP.cdTpProcesso AS CODIGO_TIPO_PROCESSO")
        sql.AppendLine("	   ,TP.cdTpModalidade AS CODIGO_TIPO_MODALIDADE")
        sql.AppendLine("       ,RE.CODIGO_CONTROLE_RETORNO")
        sql.AppendLine("       ,RE.CODIGO_STATUS_RETORNO")
        sql.AppendLine("	   ,RE.CODIGO_REGISTRO_INFO")
        sql.AppendLine("       ,RE.JUSTIFICATIVA_ALT_EXC")
        ' Read back by RetornaEvento as IdRegistroExclusao when isCancelamento is set.
        sql.AppendLine("	   ,EXC.ID as ID_REGISTRO_EXCLUSAO")

        If (evento = clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO) Then

            ' These constant columns give occurrence cancellations the same column set as regular
            ' occurrence queries. The description is read from FENRETEC_TIPO_OCORRENCIA and quoted as
            ' a literal.
            sql.AppendLine(String.Format("  ,{0} AS DESCRICAO_OCORRENCIA", Global.[AS].Comum.clsSQL.StringToSQL(RetornaDescricaoTipoOcorrenciaFENRETEC(tipoOcorrencia), False)))
            sql.AppendLine(String.Format("  ,{0} AS TIPO_OCORRENCIA", CShort(tipoOcorrencia)))
            sql.AppendLine("   ,0 AS SEQUENCIA_PUBLICACAO")
            sql.AppendLine("   ,0 AS CODIGO_SUSPENSAO")
            sql.AppendLine("   ,0 AS ID_PUBLICACAO")
            sql.AppendLine("   ,0 AS ID_SUSPENSAO_PROCESSO")

        End If

        ' Contract columns are selected only for these two events, while the join below also
        ' attaches CRE for MEDICAO_CONTRATO. RetornaEvento reads these columns for the same two
        ' events, so the two conditions have to move together.
        If (evento = clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS _
            OrElse evento = clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO) Then

            sql.AppendLine("   ,CRE.ID_CONTRATO ")
            sql.AppendLine("   ,CRE.ANO_CONTRATO ")
            sql.AppendLine("   ,CRE.NUMERO_CONTRATO ")
            sql.AppendLine("   ,CRE.CODIGO_UNIDADE_GESTORA AS CODIGO_UNIDADE_GESTORA_CONTRATO ")

            ' TRE columns exist only when TRE is joined, which the Select Case below does for the
            ' same ehTermoAditivo value.
            If (ehTermoAditivo) Then

                sql.AppendLine("   ,TRE.ID_TERMOADITIVO ")
                sql.AppendLine("   ,TRE.NUMERO_TERMO_ADITIVO ")

            End If
        End If

        sql.AppendLine(" ,RE.DATA_HORA_TRANSMISSAO")
        sql.AppendLine(String.Format(" FROM {0} EXC", tabExclusao))

        ' Chooses how EXC reaches the process snapshot P. Contract events go through CRE, and for
        ' ehTermoAditivo first through TRE; other events link EXC to P directly. Because these are
        ' INNER JOINs, any deletion row whose chain is incomplete is dropped.
        Select Case (evento)
            Case clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO
                If (ehTermoAditivo) Then

                    sql.AppendLine(" INNER JOIN TERMOADITIVO_RESUMIDO_EXC TRE ON TRE.ID = EXC.ID_TERMOADITIVO_RESUMIDO_EXC")
                    sql.AppendLine(" INNER JOIN CONTRATO_RESUMIDO_EXC CRE ON CRE.ID = TRE.ID_CONTRATO_RESUMIDO_EXC")
                Else
                    sql.AppendLine(" INNER JOIN CONTRATO_RESUMIDO_EXC CRE ON CRE.ID = EXC.ID_CONTRATO_RESUMIDO_EXC")

                End If

                sql.AppendLine(" INNER JOIN PROCESSO_RESUMIDO_EXC P ON P.ID = CRE.ID_PROCESSO_RESUMIDO_EXC")

            Case clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO
                If ehTermoAditivo Then
                    sql.AppendLine(" INNER JOIN TERMOADITIVO_RESUMIDO_EXC TRE ON TRE.ID = EXC.ID_TERMOADITIVO_RESUMIDO_EXC")
                    sql.AppendLine(" INNER JOIN CONTRATO_RESUMIDO_EXC CRE ON CRE.ID = TRE.ID_CONTRATO_RESUMIDO_EXC")

                Else
                    sql.AppendLine(" INNER JOIN CONTRATO_RESUMIDO_EXC CRE ON CRE.ID = EXC.ID_CONTRATO_RESUMIDO_EXC")

                End If

                sql.AppendLine(" INNER JOIN PROCESSO_RESUMIDO_EXC P ON P.ID = CRE.ID_PROCESSO_RESUMIDO_EXC")
            Case Else
                sql.AppendLine(" INNER JOIN PROCESSO_RESUMIDO_EXC P ON P.ID = EXC.ID_PROCESSO_RESUMIDO_EXC")

        End Select

        ' Unlike the regular listing this join is INNER and pins RE.CODIGO_ASSUNTO to the event.
        ' Only deletions that already have a matching cancellation register row, not awaiting
        ' transmission, are listed.
        sql.AppendLine(String.Format(" INNER JOIN VW_FENRETEC_REGESFINGE_CANCELA_ULTOCORRE RE ON RE.ID_{0} = EXC.ID", tabExclusao))
        sql.AppendLine(String.Format("                                                    AND RE.CODIGO_ASSUNTO = {0}", CShort(evento)))
        sql.AppendLine("                                                     AND RE.FL_AGUARDANDO_TRANSMISSAO = 0")

        ' TP supplies the modality description and codes from the snapshot P's type and modality
        ' pair.
        sql.AppendLine(" INNER JOIN TIPOPROCESSO TP ON TP.cdTpProcesso = P.CODIGO_TIPO_PROCESSO")
        sql.AppendLine("                           AND TP.cdTpModalidade = P.CODIGO_TIPO_MODALIDADE")

        ' O and OC are joined only for occurrences. They define the OC alias that the cancel where
        ' builder filters on, so both builders must be called with the same event.
        If evento = clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO Then
            sql.AppendLine("INNER JOIN FENRETEC_REG_CANCELA_TIPO_OCORRE O ON O.ID_FENRETEC_REG_ESFINGE_CANCELA = RE.ID_FENRETEC_REGISTRO_ESFINGE ")
            sql.AppendLine("INNER JOIN FENRETEC_TIPO_OCORRENCIA OC ON OC.ID = O.ID_FENRETEC_TIPO_OCORRENCIA ")
        End If


        Return sql.ToString()

    End Function

    ''' <summary>
    ''' Groups the contract-linked events. Both where builders use it to decide between process-unit
    ''' and contract-unit filtering.
    ''' </summary>
    Private Shared Function AssuntoReferenteContrato(codigoAssunto As clsESfingeEnumerator.enuAssuntoTCE) As Boolean
        Select Case (codigoAssunto)
            Case clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO
                Return True

            Case Else
                Return False

        End Select
    End Function

    ''' <summary>
    ''' Returns the WHERE clause for a regular listing. It uses aliases RE, PL, PLC, CONTRATO, URP
    ''' and VALOR_PROCESSO from the common SQL, and for contract events also C and URC, which the
    ''' caller's query must join. campoData is inserted as raw SQL and compared with BETWEEN, so
    ''' both ends of the date range are included.
    ''' </summary>
    Public Shared Function RetornaSQLClausulaWhereFiltrosComunEventos(filtros As clsFiltroEsfinge, codigoAssunto As clsESfingeEnumerator.enuAssuntoTCE, campoData As String) As String

        Dim eventoReferenteContrato = AssuntoReferenteContrato(codigoAssunto)

        ' A registration-code search returns only this condition and ignores the event code and
        ' every other filter. LIKE matches the text exactly unless it contains wildcards.
        If Not String.IsNullOrEmpty(filtros.CodigoRegistroInformacao) Then

            Return String.Format(" WHERE RE.CODIGO_REGISTRO_INFO LIKE {0}", Global.[AS].Comum.clsSQL.StringToSQL(filtros.CodigoRegistroInformacao, False))

        End If

        Dim sql As StringBuilder = New StringBuilder()

        ' IS NULL keeps processes with no joined register. These branches mirror the IN lists of
        ' RetornaSQLComumRegistroEsfingeUltimaOcorrencia, so a republication listing accepts
        ' either code.
        If codigoAssunto = clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO Then

            sql.AppendLine(String.Format(" WHERE ( RE.CODIGO_ASSUNTO IS NULL OR RE.CODIGO_ASSUNTO IN ({0},{1}))", CShort(clsESfingeEnumerator.enuAssuntoTCE.TCE_OCORRE_HOM), CShort(clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO)))

        ElseIf codigoAssunto = clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO Then

            sql.AppendLine(String.Format(" WHERE ( RE.CODIGO_ASSUNTO IS NULL OR RE.CODIGO_ASSUNTO IN ({0},{1}))", CShort(clsESfingeEnumerator.enuAssuntoTCE.TCE_OCORRE_CONTR), CShort(clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO)))

        Else

            sql.AppendLine(String.Format(" WHERE ( RE.CODIGO_ASSUNTO IS NULL OR RE.CODIGO_ASSUNTO = {0})", CInt(codigoAssunto)))

        End If

        ' Maps the screen's situation choice to stored codes. Pendente also matches NULL (no
        ' register yet), AGUARDANDO_REGISTRO_INFO and ERRO, so an erroneous transmission appears
        ' under both Pendente and TransmissaoComErro. Any other choice adds no condition.
        Select Case filtros.CodigoSituacaoTransmissao

            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Pendente

                sql.AppendLine(String.Format(" 	AND (RE.CODIGO_SITUACAO_TRANSMISSAO IS NULL OR RE.CODIGO_SITUACAO_TRANSMISSAO = {0} OR RE.CODIGO_SITUACAO_TRANSMISSAO = {1}  OR RE.CODIGO_SITUACAO_TRANSMISSAO = {2})", CShort(clsESfingeEnumerator.enuSituacaoTransmissao.PENDENTE), CInt(clsESfingeEnumerator.enuSituacaoTransmissao.AGUARDANDO_REGISTRO_INFO), CShort(clsESfingeEnumerator.enuSituacaoTransmissao.ERRO)))

            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Realizada

                sql.AppendLine(String.Format(" 	AND RE.CODIGO_SITUACAO_TRANSMISSAO = {0}", CShort(clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO)))

            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Processando

                sql.AppendLine(String.Format(" 	AND RE.CODIGO_SITUACAO_TRANSMISSAO = {0}", CShort(clsESfingeEnumerator.enuSituacaoTransmissao.PROCESSANDO)))

            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.TransmissaoComErro

                sql.AppendLine(String.Format(" 	AND RE.CODIGO_SITUACAO_TRANSMISSAO = {0}", CShort(clsESfingeEnumerator.enuSituacaoTransmissao.ERRO)))

        End Select

        ' Nao removes DISPENSA processes. ComContrato keeps every other type, plus DISPENSA
        ' processes whose complement flag equals -1 or that have a contract in CONTRATO. Other
        ' values add nothing.
        Select Case filtros.TipoConsultaDispensa

            Case clsESfingeEnumerator.enuTipoConsultaDispensa.Nao
                sql.AppendLine(String.Format(" 	AND PL.cdTipoProcesso <> {0}", CShort(clsESfingeEnumerator.enuModalidades.DISPENSA)))

            Case clsESfingeEnumerator.enuTipoConsultaDispensa.ComContrato
                sql.AppendLine(String.Format(" 	AND ((PL.cdTipoProcesso <> {0}) OR ", CShort(clsESfingeEnumerator.enuModalidades.DISPENSA)))
                sql.AppendLine(String.Format(" 	     (PL.cdTipoProcesso = {0} AND (PLC.FL_FENRETEC_DISPENSA_COM_CONTRATO = -1 OR CONTRATO.ID IS NOT NULL))) ", CShort(clsESfingeEnumerator.enuModalidades.DISPENSA)))

        End Select

        ' Zero or negative year and number values mean no filter.
        If filtros.AnoProcesso > 0 Then
            sql.AppendLine(String.Format(" 	AND PL.dtAnoProcesso = {0}", filtros.AnoProcesso))
        End If

        If filtros.NumeroProcesso > 0 Then
            sql.AppendLine(String.Format(" 	AND PL.nrProcesso = {0}", filtros.NumeroProcesso))
        End If

        ' UGTce is expanded through DADOS_ESFINGE_WEBSERVICE into the local units it covers. An
        ' explicit UgProcesso replaces this restriction. For contract events, the UGTce
        ' restriction is applied further down to the contract's unit instead of the process's.
        If Not IsNothing(filtros.UGTce) AndAlso IsNothing(filtros.UgProcesso) AndAlso Not eventoReferenteContrato Then
            sql.AppendLine(String.Format(" 	AND PL.cdUnidadeGestora IN (SELECT UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE WHERE UNIDADE_GESTORA_TCE = {0})", filtros.UGTce))
        End If

        If Not IsNothing(filtros.UgProcesso) Then
            sql.AppendLine(String.Format(" 	AND PL.cdUnidadeGestora = {0}", filtros.UgProcesso))
        End If

        ' INDEFINIDO marks an unset filter; any other value is cast to Short and compared.
        If filtros.CodigoTipoProcesso <> clsFiltroEsfinge.INDEFINIDO Then
            sql.AppendLine(String.Format(" 	AND PL.cdTipoProcesso = {0}", CShort(filtros.CodigoTipoProcesso)))
        End If

        If filtros.CodigoTipoModalidade <> clsFiltroEsfinge.INDEFINIDO Then
            sql.AppendLine(String.Format(" 	AND PL.cdTipoModalidade = {0}", CShort(filtros.CodigoTipoModalidade)))
        End If

        ' These contract filters use alias C, which the common SQL does not define.
        If eventoReferenteContrato Then

            If filtros.AnoContrato > 0 Then
                sql.AppendLine(String.Format(" 	AND C.dtAnoInstrumentoContratual = {0}", filtros.AnoContrato))
            End If

            If Not IsNothing(filtros.UGTce) AndAlso IsNothing(filtros.UgContrato) Then
                sql.AppendLine(String.Format(" 	AND C.cdUnidadeGestora IN (SELECT UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE WHERE UNIDADE_GESTORA_TCE = {0})", filtros.UGTce))
            End If

            If Not IsNothing(filtros.UgContrato) Then
                sql.AppendLine(String.Format(" 	AND C.cdUnidadeGestora = {0}", filtros.UgContrato.Value))
            End If

            If filtros.NumeroContrato > 0 Then
                sql.AppendLine(String.Format(" 	AND C.nrInstrumentoContratual = {0}", filtros.NumeroContrato))
            End If

        End If

        ' For non-contract events, processes whose contract has a nonzero
        ' FL_ENVIAR_ESFINGE_SEM_PROCESSO are hidden. Processes without a contract have NULL there,
        ' which COALESCE turns into 0, so they are kept.
        If Not eventoReferenteContrato Then
            sql.AppendLine(" AND COALESCE(CONTRATO.FL_ENVIAR_ESFINGE_SEM_PROCESSO,0) = 0")
        End If

        ' campoData must name a column or expression that is reachable in the caller's query.
        If filtros.ConsideraData Then
            sql.AppendLine(String.Format(" AND {0} BETWEEN {1} AND {2}", campoData, Global.[AS].Comum.clsSQL.DataToSQL(filtros.DataInicial), Global.[AS].Comum.clsSQL.DataToSQL(filtros.DataFinal())))
        End If

        ' CONTRATOS and MEDICAO_CONTRATO test URC, which the caller's contract query must join.
        ' Every other event, NOVA_PUBLICACAO_CONTRATO included, tests URP from the common SQL.
        If filtros.CodigoUsuarioResponsavel > 0 Then

            If codigoAssunto = clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS OrElse codigoAssunto = clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO Then
                sql.AppendLine(String.Format(" AND URC.CODIGO_USUARIO = {0}", filtros.CodigoUsuarioResponsavel))

            Else
                sql.AppendLine(String.Format(" AND URP.CODIGO_USUARIO = {0}", filtros.CodigoUsuarioResponsavel))
            End If
        End If

        ' Only DISPENSA, INEXIGIBILIDADE and INEXIGIBILIDADE_CONC_PUBL processes must reach 4000;
        ' all other types are compared with 0. Example: a dispensa worth 3999.99 is dropped and
        ' one worth 4000 is kept. Any other type with value 0, or with a NULL value read as 0, is
        ' kept.
        If filtros.DispensaInexigibilidadeAPartir4000 Then

            sql.AppendLine(String.Format("AND COALESCE(VALOR_PROCESSO.VALOR,0) >= CASE WHEN PL.cdTipoProcesso IN ({0},{1},{2}) THEN {3} ELSE 0 END", CShort(clsESfingeEnumerator.enuModalidades.DISPENSA), CShort(clsESfingeEnumerator.enuModalidades.INEXIGIBILIDADE), CShort(clsESfingeEnumerator.enuModalidades.INEXIGIBILIDADE_CONC_PUBL), 4000))
        End If

        Return sql.ToString()

    End Function

    ''' <summary>
    ''' Returns the WHERE clause for RetornaSQLComunEventosCancela and must be called with the same
    ''' event and ehTermoAditivo. It refers to aliases P, CRE, TRE, EXC and OC, which only that
    ''' builder defines, and only for those values. aliasTabela is the alias of the deletion table,
    ''' which is EXC in that builder.
    ''' </summary>
    Friend Shared Function RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros As clsFiltroEsfinge, codigoAssunto As clsESfingeEnumerator.enuAssuntoTCE, aliasTabela As String, Optional tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia = Nothing, Optional ehTermoAditivo As Boolean = False) As String

        Dim eventoReferenteContrato = AssuntoReferenteContrato(codigoAssunto)

        If Not String.IsNullOrEmpty(filtros.CodigoRegistroInformacao) Then

            Return String.Format(" WHERE RE.CODIGO_REGISTRO_INFO LIKE {0}", Global.[AS].Comum.clsSQL.StringToSQL(filtros.CodigoRegistroInformacao, False))

        End If

        Dim sql As StringBuilder = New StringBuilder()

        ' No republication IN list is needed here, because the cancel join already fixes
        ' RE.CODIGO_ASSUNTO to the event.
        sql.AppendLine(String.Format(" WHERE ( RE.CODIGO_ASSUNTO IS NULL OR RE.CODIGO_ASSUNTO = {0})", CInt(codigoAssunto)))

        If codigoAssunto = clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO Then
            ' OC exists only for OCORRENCIA_LICITACAO cancellations. If tipoOcorrencia is left at
            ' its default, the value emitted is 0.
            sql.AppendLine(String.Format(" AND OC.CODIGO = {0}", CInt(tipoOcorrencia)))
        End If

        ' This query filters on ID_FENRETEC_SITUACAO_TRANSMISSAO rather than
        ' CODIGO_SITUACAO_TRANSMISSAO. Unlike the regular filter, pending here does not include
        ' ERRO.
        Select Case filtros.CodigoSituacaoTransmissao

            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Pendente

                sql.AppendLine(String.Format(" 	AND (RE.ID_FENRETEC_SITUACAO_TRANSMISSAO IS NULL OR RE.ID_FENRETEC_SITUACAO_TRANSMISSAO = {0} or RE.ID_FENRETEC_SITUACAO_TRANSMISSAO = {1})",
                                                 CInt(clsESfingeEnumerator.enuSituacaoTransmissao.PENDENTE), CInt(clsESfingeEnumerator.enuSituacaoTransmissao.AGUARDANDO_REGISTRO_INFO)))

            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Realizada

                sql.AppendLine(String.Format(" 	AND RE.ID_FENRETEC_SITUACAO_TRANSMISSAO = {0}", CInt(clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO)))

            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Processando

                sql.AppendLine(String.Format(" 	AND RE.ID_FENRETEC_SITUACAO_TRANSMISSAO = {0}", CInt(clsESfingeEnumerator.enuSituacaoTransmissao.PROCESSANDO)))

            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.TransmissaoComErro

                sql.AppendLine(String.Format(" 	AND RE.ID_FENRETEC_SITUACAO_TRANSMISSAO = {0}", CInt(clsESfingeEnumerator.enuSituacaoTransmissao.ERRO)))

        End Select


        ' Process filters target the deleted process snapshot P, whose column names differ from
        ' PL's.
        If filtros.AnoProcesso > 0 Then
            sql.AppendLine(String.Format(" 	AND P.ANO_PROCESSO = {0}", filtros.AnoProcesso))
        End If

        If filtros.NumeroProcesso > 0 Then
            sql.AppendLine(String.Format(" 	AND P.NUMERO_PROCESSO = {0}", filtros.NumeroProcesso))
        End If

        If Not IsNothing(filtros.UGTce) AndAlso IsNothing(filtros.UgProcesso) AndAlso Not eventoReferenteContrato Then
            sql.AppendLine(String.Format(" 	AND P.CODIGO_UG_PROCESSO IN (SELECT UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE WHERE UNIDADE_GESTORA_TCE = {0})", filtros.UGTce))
        End If

        If Not IsNothing(filtros.UgProcesso) Then
            sql.AppendLine(String.Format(" 	AND P.CODIGO_UG_PROCESSO = {0}", filtros.UgProcesso))
        End If

        If filtros.CodigoTipoProcesso <> clsFiltroEsfinge.INDEFINIDO Then
            sql.AppendLine(String.Format(" 	AND P.CODIGO_TIPO_PROCESSO = {0}", CShort(filtros.CodigoTipoProcesso)))
        End If

        If filtros.CodigoTipoModalidade <> clsFiltroEsfinge.INDEFINIDO Then
            sql.AppendLine(String.Format(" 	AND P.CODIGO_TIPO_MODALIDADE = {0}", CShort(filtros.CodigoTipoModalidade)))
        End If

        If filtros.ConsideraData Then
            ' CONVERT with style 23 turns DATA_EXCLUSAO into yyyy-mm-dd text, dropping the time of
            ' day before the BETWEEN comparison.
            sql.AppendLine(String.Format(" AND   CONVERT(varchar,{0}.DATA_EXCLUSAO,23) BETWEEN {1} AND {2}", aliasTabela, Global.[AS].Comum.clsSQL.DataToSQL(filtros.DataInicial), Global.[AS].Comum.clsSQL.DataToSQL(filtros.DataFinal())))
        End If

        ' Unlike the regular builder, NOVA_PUBLICACAO_CONTRATO shares the contract filters and the
        ' contract user column with CONTRATOS and MEDICAO_CONTRATO.
        Select Case codigoAssunto
            Case clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO

                If filtros.AnoContrato > 0 Then
                    sql.AppendLine(String.Format(" 	AND CRE.ANO_CONTRATO = {0}", filtros.AnoContrato))
                End If

                If Not IsNothing(filtros.UGTce) AndAlso IsNothing(filtros.UgContrato) Then
                    sql.AppendLine(String.Format(" 	AND CRE.CODIGO_UNIDADE_GESTORA IN (SELECT UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE WHERE UNIDADE_GESTORA_TCE = {0})", filtros.UGTce))
                End If

                If Not IsNothing(filtros.UgContrato) Then
                    sql.AppendLine(String.Format(" 	AND CRE.CODIGO_UNIDADE_GESTORA = {0}", filtros.UgContrato.Value))
                End If

                If filtros.NumeroContrato > 0 Then
                    sql.AppendLine(String.Format(" 	AND CRE.NUMERO_CONTRATO = {0}", filtros.NumeroContrato))
                End If

                ' When a number is given, the TRE join already forces a TRE row. Without a number,
                ' NOVA_PUBLICACAO_CONTRATO is split on EXC.ID_TERMOADITIVO_RESUMIDO_EXC, so TRE
                ' deletions and plain contract deletions never appear in each other's listing.
                If ehTermoAditivo AndAlso filtros.NumeroAditivo > 0 Then
                    sql.AppendLine(String.Format(" 	AND TRE.NUMERO_TERMO_ADITIVO = {0}", filtros.NumeroAditivo))
                ElseIf ehTermoAditivo AndAlso codigoAssunto = clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO Then
                    sql.AppendLine(" 	AND EXC.ID_TERMOADITIVO_RESUMIDO_EXC IS NOT NULL")
                ElseIf codigoAssunto = clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO Then
                    sql.AppendLine(" 	AND EXc.ID_TERMOADITIVO_RESUMIDO_EXC IS NULL")
                End If
        End Select

        ' The responsible-user code is stored on the snapshot rows (CRE or P), so no extra user
        ' join is needed here.
        If filtros.CodigoUsuarioResponsavel > 0 Then
            Select Case codigoAssunto
                Case clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO

                    sql.AppendLine(String.Format(" AND CRE.CODIGO_USUARIO_RESPONSAVEL = {0}", filtros.CodigoUsuarioResponsavel))
                Case Else
                    sql.AppendLine(String.Format(" AND P.CODIGO_USUARIO_RESPONSAVEL = {0}", filtros.CodigoUsuarioResponsavel))
            End Select
        End If

        Return sql.ToString()

    End Function
    ''' <summary>
    ''' Fills code, operation, register id and status from the RE columns. An empty or whitespace
    ''' CODIGO_ASSUNTO means the LEFT JOIN found no register, so defaults are used instead.
    ''' </summary>
    Private Shared Sub InicializaTipoSituacaoOperacaoEvento(query As Global.[AS].Comum.clsQuery, codigoAssunto As clsESfingeEnumerator.enuAssuntoTCE, ByRef assunto As clsAssunto)

        If String.IsNullOrWhiteSpace(query.Field("CODIGO_ASSUNTO").AsString) Then
            InicializaEventoValoresPadrao(assunto, codigoAssunto)
            Return
        End If

        assunto.CodigoOperacao = query.Field("CODIGO_TIPO_OPERACAO").asEnum(Of clsESfingeEnumerator.enuTipoOperacao)
        assunto.DescricaoOperacao = query.Field("DESCRICAO_TIPO_OPERACAO").AsString
        assunto.CodigoAssunto = query.Field("CODIGO_ASSUNTO").asEnum(Of clsESfingeEnumerator.enuAssuntoTCE)
        assunto.DescricaoAssunto = query.Field("DESCRICAO_ASSUNTO").AsString
        assunto.IdRegistroEsfinge = query.Field("ID_FENRETEC_REGISTRO_ESFINGE").AsInteger
        ' PENDENTE is the starting status. A NULL situation code keeps it, and so does any code
        ' other than ERRO, PROCESSANDO and SUCESSO, such as AGUARDANDO_REGISTRO_INFO.
        assunto.StatusAssunto = clsESfingeEnumerator.enuStatusAssunto.PENDENTE

        If IsNothing(query.Field("CODIGO_SITUACAO_TRANSMISSAO").AsIntegerNullable) Then
            Return
        End If

        Select Case query.Field("CODIGO_SITUACAO_TRANSMISSAO").asEnum(Of clsESfingeEnumerator.enuSituacaoTransmissao)
            Case clsESfingeEnumerator.enuSituacaoTransmissao.ERRO
                assunto.StatusAssunto = clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_ERRO
            Case clsESfingeEnumerator.enuSituacaoTransmissao.PROCESSANDO
                assunto.StatusAssunto = clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_PROCESSANDO
            Case clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO
                assunto.StatusAssunto = clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_OK
        End Select

    End Sub

    ''' <summary>
    ''' Defaults for an event with no register row: id 0, the caller's event code, operation ENVIAR
    ''' and status PENDENTE. Both descriptions come from lookup tables, which costs two scalar
    ''' queries per such row.
    ''' </summary>
    Private Shared Sub InicializaEventoValoresPadrao(ByRef evento As clsAssunto, codigoEvento As clsESfingeEnumerator.enuAssuntoTCE)

        evento.IdRegistroEsfinge = 0
        evento.CodigoAssunto = codigoEvento
        evento.DescricaoAssunto = RetornaDescricaoEventoFENRETEC(codigoEvento)
        evento.CodigoOperacao = clsESfingeEnumerator.enuTipoOperacao.ENVIAR
        evento.DescricaoOperacao = RetornaDescricaoTipoOperacaoFENRETEC(evento.CodigoOperacao)
        evento.StatusAssunto = clsESfingeEnumerator.enuStatusAssunto.PENDENTE

    End Sub

    ''' <summary>
    ''' Reads every history row of one register into a new list, in the order the query returns
    ''' them, since the SQL has no ORDER BY. Using disposes the query after Iterate has called the
    ''' lambda once per row.
    ''' </summary>
    Public Shared Function RetornaHistoricoEvento(idRegistro As Integer, isCancelamento As Boolean) As clsListaHistoricoAssunto
        Dim oLista As clsListaHistoricoAssunto = clsFENRETEC_ListaHistoricoFactory.CreateInstance()
        Using oQuery As New Global.[AS].Comum.clsQuery("", Nothing)
            With oQuery
                .SQL = RetornaSQLHistoricoEvento(idRegistro, isCancelamento)
                .Open("", -1)
                .Iterate(Sub()
                             Dim oItem As clsHistoricoAssunto = clsFENRETEC_HistoricoFactory.CreateInstance()
                             oItem.IdRegistroEsfingeOcorre = .Field("ID_FENRETEC_REGISTRO_ESFINGE_OCORRE").AsInteger()
                             oItem.Operacao = .Field("DESCRICAO_TIPO_OPERACAO").AsString()
                             oItem.CodigoRegistroInfo = .Field("CODIGO_REGISTRO_INFO").AsString()
                             oItem.CodigoControleRetorno = .Field("CODIGO_CONTROLE_RETORNO").AsString()
                             oItem.SituacaoTransmissao = .Field("CODIGO_SITUACAO_TRANSMISSAO").asEnum(Of clsESfingeEnumerator.enuSituacaoTransmissao)()
                             oItem.DataHoraGeracao = .Field("DATA_HORA_GERACAO").AsDate()
                             oItem.DataHoraTransmissao = .Field("DATA_HORA_TRANSMISSAO").AsDate()
                             ' Runs a user-name lookup for every history row and combines it with
                             ' the code through FormataUsuario.
                             oItem.Usuario = RetornaUsuario(.Field("CODIGO_USUARIO").AsInteger())
                             oItem.Justificativa = .Field("JUSTIFICATIVA_ALT_EXC").AsString
                             oItem.CodigoStatusRetorno = .Field("CODIGO_STATUS_RETORNO").AsString()

                             oLista.Add(oItem)
                         End Sub)
            End With
        End Using

        Return oLista
    End Function

    Private Shared Function RetornaUsuario(usuario As Integer) As String
        Return FormataUsuario(usuario, modLCLIB.funProcuraNomeUsuario(usuario.ToString(), 1))
    End Function

    ''' <summary>
    ''' For example, code 15 and name "X" give "15 - X".
    ''' </summary>
    Public Shared Function FormataUsuario(codigoUsuario As Integer, nomeUsuario As String) As String
        Return String.Format("{0} - {1}", codigoUsuario, nomeUsuario)
    End Function

    ''' <summary>
    ''' With isCancelamento, idRegistro is matched against the cancellation register key, which is
    ''' what RetornaSQLComunEventosCancela returns as ID_FENRETEC_REGISTRO_ESFINGE.
    ''' </summary>
    Private Shared Function RetornaSQLHistoricoEvento(idRegistro As Integer, isCancelamento As Boolean) As String
        Dim sql As StringBuilder = New StringBuilder

        sql.AppendLine(" SELECT ID_FENRETEC_REGISTRO_ESFINGE_OCORRE")
        sql.AppendLine(" 	,DESCRICAO_TIPO_OPERACAO")
        sql.AppendLine(" 	,CODIGO_SITUACAO_TRANSMISSAO")
        sql.AppendLine(" 	,CODIGO_REGISTRO_INFO")
        sql.AppendLine(" 	,CODIGO_CONTROLE_RETORNO")
        sql.AppendLine(" 	,DATA_HORA_GERACAO")
        sql.AppendLine(" 	,DATA_HORA_TRANSMISSAO")
        sql.AppendLine(" 	,CODIGO_USUARIO")
        sql.AppendLine(" 	,JUSTIFICATIVA_ALT_EXC")
        sql.AppendLine(" 	,CODIGO_STATUS_RETORNO")


        If isCancelamento Then

            sql.AppendLine(" FROM VW_FENRETEC_REGESFINGE_OCORRE_CANCELA")
            sql.AppendLine(String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = {0}", idRegistro))

        Else

            sql.AppendLine(" FROM VW_FENRETEC_REGESFINGE_OCORRE")
            sql.AppendLine(String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistro))

        End If

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Row model for one listed event. RetornaEvento fills most properties. JsonEnvio, JsonRetorno,
    ''' IdPublicacao, IdPublicacaoOrgao, IdMedicaoContratoAditivo, IdSuspensaoProcesso,
    ''' TipoOcorrencia, SequenciaPublicacao, CodigoSuspensao and NomeTabelaTemporariaSituacao are
    ''' not set in this file.
    ''' </summary>
    Public Class clsAssunto

        ''' <summary>
        ''' 0 when no register row was joined, as set by InicializaEventoValoresPadrao.
        ''' </summary>
        Public Property IdRegistroEsfinge As Integer

        Public Property CodigoUnidadeGestora As Integer

        Public Property CodigoAssunto As clsESfingeEnumerator.enuAssuntoTCE

        Public Property DescricaoAssunto As String

        Public Property CodigoOperacao As clsESfingeEnumerator.enuTipoOperacao

        Public Property DescricaoOperacao As String

        Public Property IdProcesso As Integer

        Public Property AnoProcesso As Short

        Public Property NumeroProcesso As Integer

        Public Property UgProcesso As Short

        Public Property CodigoTipoProcesso As Short

        Public Property CodigoTipoModalidade As Short

        Public Property DescricaoModalidade As String

        Public Property DataEvento As Date

        Public Property DataLimite As Nullable(Of Date)

        Public Property JsonEnvio As String

        Public Property CodigoStatusRetorno As String

        Public Property JsonRetorno As String

        Public Property CodigoControleRetorno As String

        Public Property CodigoRegistroInformacao As String

        Public Property IdPublicacao As Nullable(Of Integer)

        Public Property IdPublicacaoOrgao As Nullable(Of Integer)

        Public Property IdContrato As Integer

        ''' <summary>
        ''' Contract number and year joined by a slash, filled only for contract cancellations.
        ''' </summary>
        Public Property DescricaoContrato As String

        Public Property UgContrato As Nullable(Of Short)

        Public Property IdAditivo As Integer

        Public Property NumeroAditivo As Integer

        Public Property IdMedicaoContratoAditivo As Nullable(Of Integer)

        Public Property ListaHistoricoEvento As clsFENRETEC_ConsultasComunsRepository.clsListaHistoricoAssunto

        Public Property IdSuspensaoProcesso As Nullable(Of Integer)

        Public Property TipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia

        Public Property SequenciaPublicacao As Short

        Public Property CodigoSuspensao As Short

        ''' <summary>
        ''' Derived from the transmission situation code in InicializaTipoSituacaoOperacaoEvento; it
        ''' stays PENDENTE when no register row exists.
        ''' </summary>
        Public Property StatusAssunto As clsESfingeEnumerator.enuStatusAssunto

        Public Property NomeTabelaTemporariaSituacao As String

        ''' <summary>
        ''' Set only for cancellation rows, from the deletion record's id.
        ''' </summary>
        Public Property IdRegistroExclusao As Nullable(Of Integer)

        Public Property Justificativa As String

        Public Property DataHoraTransmissao As Nullable(Of Date)
    End Class

    ''' <summary>
    ''' One history row of a register, filled by RetornaHistoricoEvento; JsonEnvio and JsonRetorno
    ''' are not read there.
    ''' </summary>
    Public Class clsHistoricoAssunto
        Public Sub New()

        End Sub
        Public Property IdRegistroEsfingeOcorre As Integer
        Public Property Operacao As String
        Public Property CodigoRegistroInfo As String
        Public Property SituacaoTransmissao As clsESfingeEnumerator.enuSituacaoTransmissao
        Public Property DataHoraGeracao As DateTime
        Public Property DataHoraTransmissao As DateTime
        Public Property Usuario As String
        Public Property Justificativa As String
        Public Property JsonEnvio As String
        Public Property CodigoStatusRetorno As String
        Public Property CodigoControleRetorno As String
        Public Property JsonRetorno As String
    End Class

    Public Class clsListaHistoricoAssunto
        Inherits List(Of clsHistoricoAssunto)
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Returns a new plain List, not a clsListaHistoricoAssunto, holding every entry whose
        ''' situation is not PENDENTE. Entries such as AGUARDANDO_REGISTRO_INFO, PROCESSANDO, ERRO
        ''' and SUCESSO are all kept.
        ''' </summary>
        Public Function SomenteTransmitidos() As List(Of clsHistoricoAssunto)
            Return FindAll(Function(x) x.SituacaoTransmissao <> clsESfingeEnumerator.enuSituacaoTransmissao.PENDENTE)
        End Function
    End Class

    ''' <summary>
    ''' Plain list of clsAssunto with no added members.
    ''' </summary>
    Public Class clsListaAssunto
        Inherits List(Of clsAssunto)

    End Class

End Class
