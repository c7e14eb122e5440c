' Builds and runs two union SQL queries that list bidding-process occurrence events for the
' subject OCORRENCIA_LICITACAO, and turns every returned row into an event in one shared list.
' RetornaListaEvento runs the main query first and then the cancellation query, so the list holds
' all rows of the first query followed by all rows of the second. Each union branch is assembled
' from its own SELECT columns plus shared SQL pieces (select tail, joins, WHERE filters) taken
' from clsFENRETEC_ConsultasComunsRepository. The branches of the main query emit the same columns
' in the same order, which UNION ALL needs because it matches columns by position.
' AdicionarEventoPreenchido then reads those columns by name.
Option Explicit On
Option Strict On
Imports [AS].Comum

Public Class clsFENRETEC_ConsultaOcorrenciasLicitacaoRepository

    ''' <summary>
    ''' Padded with spaces on both sides so it can sit between two branches without joining tokens
    ''' from the SQL before and after it.
    ''' </summary>
    Private Const UNION_ALL As String = " UNION ALL "

    ''' <summary>
    ''' Returns an empty list from the factory when neither query yields rows. filtros.UG is stamped
    ''' on every event as the unit code; filtros also drives the WHERE clauses of both queries.
    ''' </summary>
    Public Shared Function RetornaListaEvento(ByVal filtros As clsFiltroEsfinge) As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto

        Dim listaEvento As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto = Nothing
        listaEvento = clsFENRETEC_ListaAssuntoFactory.CreateInstance()

        ' This query gets its SQL through the property after construction, while the second one
        ' passes its SQL to the constructor; both are opened and iterated the same way.
        Using query = New clsQuery("", Nothing)
            With query
                .SQL = RetornaSQLOcorrenciaLicitacao(filtros)
                .Open("", -1)
                ' Iterate calls the lambda once per row, and the lambda reads from the same query
                ' object, so each call sees the current row. False marks these rows as not
                ' cancellations.
                .Iterate(Sub() AdicionarEventoPreenchido(listaEvento, query, filtros.UG, False))
            End With
        End Using

        ' Runs after the first query, so cancellation events are appended after the regular
        ' occurrences. Each of these rows is passed on with isCancelamento set to True.
        Using query = New clsQuery(RetornaSQLOcorrenciaLicitacaoCancelamentos(filtros), Nothing)
            With query
                .Open("", -1)
                .Iterate(Sub() AdicionarEventoPreenchido(listaEvento, query, filtros.UG, True))
            End With
        End Using

        Return listaEvento

    End Function

    ''' <summary>
    ''' Builds the base event through the shared RetornaEvento and then overlays the fields specific
    ''' to this subject. Every row must carry DESCRICAO_OCORRENCIA, TIPO_OCORRENCIA,
    ''' SEQUENCIA_PUBLICACAO, CODIGO_SUSPENSAO, ID_PUBLICACAO and ID_SUSPENSAO_PROCESSO, and every
    ''' branch of RetornaSQLOcorrenciaLicitacao selects them.
    ''' </summary>
    Private Shared Sub AdicionarEventoPreenchido(ByVal listaEvento As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto, ByVal query As clsQuery, ByVal codigoUnidadeGestora As Integer, ByVal isCancelamento As Boolean)

        Dim evento = clsFENRETEC_ConsultasComunsRepository.RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, codigoUnidadeGestora, True, isCancelamento)

        ' Adds the occurrence description in parentheses after the subject text, e.g. base text
        ' "X" and description "Y" become "X (Y)".
        evento.DescricaoAssunto &= " (" & query.Field("DESCRICAO_OCORRENCIA").AsString & ")"
        ' The SQL writes each type as the literal CShort of its enum value, so casting the number
        ' back restores the same enum member.
        evento.TipoOcorrencia = CType(query.Field("TIPO_OCORRENCIA").AsShort, clsESfingeEnumerator.enuTipoOcorrencia)
        evento.SequenciaPublicacao = query.Field("SEQUENCIA_PUBLICACAO").AsShort
        evento.CodigoSuspensao = query.Field("CODIGO_SUSPENSAO").AsShort
        ' Read as nullable because every branch except the republication ones selects null here,
        ' and the republication branches select null for ID_SUSPENSAO_PROCESSO.
        evento.IdPublicacao = query.Field("ID_PUBLICACAO").AsIntegerNullable
        evento.IdSuspensaoProcesso = query.Field("ID_SUSPENSAO_PROCESSO").AsIntegerNullable

        listaEvento.Add(evento)

    End Sub

    ''' <summary>
    ''' Builds the cancellation query: eight branches, one per occurrence type, each read from a
    ''' table whose name ends in _EXC. SUSPENSAO_PROCESSO_EXC and PUBLICACAO_EXC are each used by
    ''' two branches; only the tipoOcorrencia passed to the shared helpers tells those pairs apart.
    ''' </summary>
    Private Shared Function RetornaSQLOcorrenciaLicitacaoCancelamentos(ByVal filtros As clsFiltroEsfinge) As String

        Dim sql As New Text.StringBuilder

        sql.AppendLine(" SELECT * FROM (")
        sql.AppendLine(RetornaSQLOcorrenciaLicitacaoCancelamentos(filtros, "ANULACAO_EXC", clsESfingeEnumerator.enuTipoOcorrencia.ANULADO))

        sql.AppendLine(UNION_ALL)
        sql.AppendLine(RetornaSQLOcorrenciaLicitacaoCancelamentos(filtros, "REVOGACAO_EXC", clsESfingeEnumerator.enuTipoOcorrencia.REVOGADA))

        sql.AppendLine(UNION_ALL)
        sql.AppendLine(RetornaSQLOcorrenciaLicitacaoCancelamentos(filtros, "DESERTA_EXC", clsESfingeEnumerator.enuTipoOcorrencia.DESERTA))

        sql.AppendLine(UNION_ALL)
        sql.AppendLine(RetornaSQLOcorrenciaLicitacaoCancelamentos(filtros, "FRUSTRADA_EXC", clsESfingeEnumerator.enuTipoOcorrencia.FRACASSADA))

        sql.AppendLine(UNION_ALL)
        sql.AppendLine(RetornaSQLOcorrenciaLicitacaoCancelamentos(filtros, "SUSPENSAO_PROCESSO_EXC", clsESfingeEnumerator.enuTipoOcorrencia.SUSPENSA))

        sql.AppendLine(UNION_ALL)
        sql.AppendLine(RetornaSQLOcorrenciaLicitacaoCancelamentos(filtros, "SUSPENSAO_PROCESSO_EXC", clsESfingeEnumerator.enuTipoOcorrencia.REVOGACAO_SUSPENSAO))

        sql.AppendLine(UNION_ALL)
        sql.AppendLine(RetornaSQLOcorrenciaLicitacaoCancelamentos(filtros, "PUBLICACAO_EXC", clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO))

        sql.AppendLine(UNION_ALL)
        sql.AppendLine(RetornaSQLOcorrenciaLicitacaoCancelamentos(filtros, "PUBLICACAO_EXC", clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO))

        ' Closes the outer SELECT * FROM ( opened above; the union sits in a derived table, which
        ' needs the alias OCORRENCIAS.
        sql.AppendLine(" 	) AS OCORRENCIAS")

        Return sql.ToString

    End Function

    ''' <summary>
    ''' One cancellation branch: the shared cancellation SELECT for nomeTabela followed by the
    ''' shared cancellation WHERE. Both get the same subject and tipoOcorrencia, and the WHERE also
    ''' gets the literal "EXC".
    ''' </summary>
    Private Shared Function RetornaSQLOcorrenciaLicitacaoCancelamentos(ByVal filtros As clsFiltroEsfinge,
                                                                        ByVal nomeTabela As String, ByVal tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia) As String
        Dim sql As New Text.StringBuilder

        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComunEventosCancela(nomeTabela, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, tipoOcorrencia, False))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, "EXC", tipoOcorrencia, False))

        Return sql.ToString()

    End Function


    ''' <summary>
    ''' Builds the main query as eight UNION ALL branches. Republication is built twice, once per
    ''' enuTipoPublicacao value, giving two distinct occurrence types.
    ''' </summary>
    Private Shared Function RetornaSQLOcorrenciaLicitacao(ByVal filtros As clsFiltroEsfinge) As String

        Dim sql As New Text.StringBuilder

        sql.AppendLine(" SELECT * FROM (")
        OcorrenciaSuspensaoProcesso(filtros, sql)

        sql.AppendLine(UNION_ALL)
        OcorrenciaRevogacaoSuspensaoProcesso(filtros, sql)

        sql.AppendLine(UNION_ALL)
        OcorrenciaAnulacao(filtros, sql)

        sql.AppendLine(UNION_ALL)
        OcorrenciaRevogacao(filtros, sql)

        sql.AppendLine(UNION_ALL)
        OcorrenciaDeserta(filtros, sql)

        sql.AppendLine(UNION_ALL)
        OcorrenciaFrustada(filtros, sql)

        sql.AppendLine(UNION_ALL)
        OcorrenciaRepublicacao(filtros, sql, enuTipoPublicacao.Processo)

        sql.AppendLine(UNION_ALL)
        OcorrenciaRepublicacao(filtros, sql, enuTipoPublicacao.Homologacao)
        sql.AppendLine(" 	) AS OCORRENCIAS")

        Return sql.ToString

    End Function


    ''' <summary>
    ''' Maps Processo to PUBLICACAO_ERRADA_REPUBLICACAO and Homologacao to CORRECAO_HOMOLOGACAO. Any
    ''' other value appends nothing, so callers must pass only these two, because the caller has
    ''' already appended UNION ALL before calling.
    ''' </summary>
    Private Shared Sub OcorrenciaRepublicacao(ByVal filtros As clsFiltroEsfinge,
                                              ByVal sql As Text.StringBuilder, ByVal tipoPublicacao As enuTipoPublicacao)

        If tipoPublicacao = enuTipoPublicacao.Processo Then
            OcorrenciaRepublicacaoProcesso(filtros, sql, clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO, tipoPublicacao)
        ElseIf tipoPublicacao = enuTipoPublicacao.Homologacao Then
            OcorrenciaRepublicacaoProcesso(filtros, sql, clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO, tipoPublicacao)
        End If

    End Sub

    ''' <summary>
    ''' Emits one republication branch. The derived table PUB keeps publications of the requested
    ''' type whose SEQUENCIA is above 1 and that pass the transmission-state test below. Each kept
    ''' publication yields one row per process, dated by its earliest PUBLICACAO_ORGAO date.
    ''' </summary>
    Private Shared Sub OcorrenciaRepublicacaoProcesso(ByVal filtros As clsFiltroEsfinge,
                                              ByVal sql As Text.StringBuilder,
                                              ByVal tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia, ByVal tipoPublicacao As enuTipoPublicacao)

        ' Doubles single quotes so the description can be embedded in a SQL string literal, e.g.
        ' O'X becomes O''X.
        Dim descricaoTipoOcorrenciaFENRETEC As String = Replace(clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoTipoOcorrenciaFENRETEC(tipoOcorrencia), "'", "''")

        sql.AppendLine(" 	SELECT PUB.DATA_PUBLICACAO AS DATA_EVENTO")
        sql.AppendLine(" 	    ,PUB.DATA_PUBLICACAO AS DATA_LIMITE")

        sql.AppendLine(String.Format("	    ,'{0}' AS DESCRICAO_OCORRENCIA", descricaoTipoOcorrenciaFENRETEC))
        sql.AppendLine(" 		,0 AS CODIGO_SUSPENSAO")
        sql.AppendLine(" 		,null AS ID_SUSPENSAO_PROCESSO")
        sql.AppendLine(" 		,PUB.SEQUENCIA as SEQUENCIA_PUBLICACAO")
        sql.AppendLine(" 		,PUB.ID_PUBLICACAO")

        ' AppendFormat adds no line break, and the trailing comma is kept because the shared
        ' RetornaSQLComumEventos text continues the select list right after it. Every branch
        ' follows this pattern.
        sql.AppendFormat(" 	,{0} AS TIPO_OCORRENCIA,", CShort(tipoOcorrencia))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())

        sql.AppendLine(" 	INNER JOIN (SELECT PO.DATA_PUBLICACAO DATA_PUBLICACAO")
        sql.AppendLine("          		           ,ID_PROCESSO_LICITATORIO")
        sql.AppendLine(" 						   ,SEQUENCIA")
        sql.AppendLine(" 						   ,P.ID as ID_PUBLICACAO")
        sql.AppendLine("          		FROM PUBLICACAO P")
        sql.AppendLine("          		INNER JOIN TIPO_PUBLICACAO  TP ON TP.ID = P.ID_TIPO_PUBLICACAO ")
        ' Takes the earliest PUBLICACAO_ORGAO row of the publication. With no such row, OUTER
        ' APPLY still keeps the publication, with a null DATA_PUBLICACAO.
        sql.AppendLine("    OUTER APPLY (SELECT TOP 1 DATA_PUBLICACAO AS DATA_PUBLICACAO, ID")
        sql.AppendLine("                   FROM PUBLICACAO_ORGAO ")
        sql.AppendLine(" 			      WHERE ID_PUBLICACAO = P.ID")
        sql.AppendLine(" 			      ORDER BY DATA_PUBLICACAO) PO	")
        ' MAX_SEQ finds the publication with the highest SEQUENCIA of the same type for the same
        ' process.
        sql.AppendLine(" 	OUTER APPLY (SELECT TOP 1 SEQUENCIA AS SEQ, P2.ID AS ID_PUBLICACAO")
        sql.AppendLine("  			       FROM PUBLICACAO P2")
        sql.AppendLine("                  INNER JOIN TIPO_PUBLICACAO  TP2 ON TP2.ID = P2.ID_TIPO_PUBLICACAO ")
        sql.AppendLine("  			      WHERE P2.ID_PROCESSO_LICITATORIO = P.ID_PROCESSO_LICITATORIO")
        ' The enum value is compared directly with TIPO_PUBLICACAO.CODIGO, so enuTipoPublicacao
        ' values must equal the stored codes.
        sql.AppendLine(String.Format(" 					AND TP2.CODIGO = {0}", CInt(tipoPublicacao)))
        sql.AppendLine(" 				  ORDER BY SEQUENCIA DESC) AS MAX_SEQ")

        ' Reads this publication's row from VW_FENRETEC_REGESFINGE_ULT_OCORRE, with null codes
        ' replaced by 1. When no row exists, OUTER APPLY yields nulls, and the COALESCE calls
        ' further down also turn those into 1.
        sql.AppendLine(String.Format(" 	OUTER APPLY (SELECT COALESCE(CODIGO_TIPO_OPERACAO,{0}) AS TIPO_OPERACAO, ", 1))
        sql.AppendLine(String.Format(" 						COALESCE(CODIGO_SITUACAO_TRANSMISSAO,{0}) AS SIT_TRANSMISSAO", 1))
        sql.AppendLine(" 				   FROM VW_FENRETEC_REGESFINGE_ULT_OCORRE ")
        sql.AppendLine(" 				  WHERE ID_PUBLICACAO = P.ID) AS PUB_ORGAO_ESFINGE 	")
        sql.AppendLine(String.Format(" 	WHERE TP.CODIGO = {0}", CInt(tipoPublicacao)))
        ' SEQUENCIA > 1 skips the first publication. For example, with sequences 1, 2 and 3 only 2
        ' and 3 can become republication events.
        sql.AppendLine("       AND (P.SEQUENCIA > 1 ")

        ' A publication passes if the highest-sequence publication has no view row with operation
        ' 1 and situation 3, or if its own operation and situation are not both 1. Example: a
        ' publication with no view row counts as (1,1), fails the second test and then depends on
        ' the NOT EXISTS test alone.
        sql.AppendLine(" 		AND (NOT EXISTS (SELECT O3.ID_FENRETEC_REGISTRO_ESFINGE")
        sql.AppendLine("  							  FROM VW_FENRETEC_REGESFINGE_ULT_OCORRE O3")
        sql.AppendLine("  							 INNER JOIN PUBLICACAO P3 ON P3.ID = O3.ID_PUBLICACAO")
        sql.AppendLine("  							 WHERE P3.ID = MAX_SEQ.ID_PUBLICACAO")
        sql.AppendLine(String.Format("  							   AND O3.CODIGO_TIPO_OPERACAO = {0}", 1))
        sql.AppendLine(String.Format("  							   AND O3.CODIGO_SITUACAO_TRANSMISSAO = {0})) ", 3))
        sql.AppendLine(String.Format(" 			OR (NOT (COALESCE(PUB_ORGAO_ESFINGE.TIPO_OPERACAO,{0}) = {1}", 1, 1))
        sql.AppendLine(String.Format(" 			     AND COALESCE(PUB_ORGAO_ESFINGE.SIT_TRANSMISSAO,{0}) = {1})))", 1, 1))
        ' PL is not defined here; its alias must come from the shared RetornaSQLComumEventos text.
        sql.AppendLine("          	) AS PUB ON PUB.ID_PROCESSO_LICITATORIO = PL.PKID")

        ' Unlike the other branches, this one passes True as the third argument to the shared
        ' registry join.
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(tipoOcorrencia, False, True))
        ' PUB.DATA_PUBLICACAO is the date column the shared filters apply to in this branch.
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, "PUB.DATA_PUBLICACAO"))
        ' Keeps registry rows tied to this same publication, or rows with no publication at all.
        ' RE is an alias from the shared SQL appended just above.
        sql.AppendLine("  AND (RE.ID_PUBLICACAO = PUB.ID_PUBLICACAO OR RE.ID_PUBLICACAO IS NULL)")
    End Sub

    ''' <summary>
    ''' Failed-bid branch: dates come from FRUSTRADA.dtAtoFrustrada, and the four columns it lacks
    ''' are filled by AdicionarCamposZerados. FRUSTRADA links to the process through
    ''' FK_PROCESSOLICITATORIO, not the ID_PROCESSO_LICITATORIO used by DESERTA, REVOGACAO and
    ''' ANULACAO.
    ''' </summary>
    Private Shared Sub OcorrenciaFrustada(ByVal filtros As clsFiltroEsfinge, ByVal sql As Text.StringBuilder)

        Dim descricaoTipoOcorrenciaFENRETEC As String = Replace(clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.FRACASSADA), "'", "''")

        sql.AppendLine(" SELECT F.dtAtoFrustrada AS DATA_EVENTO")
        sql.AppendLine(" 	,F.dtAtoFrustrada AS DATA_LIMITE")
        sql.AppendLine(String.Format(" 	,'{0}' AS DESCRICAO_OCORRENCIA", descricaoTipoOcorrenciaFENRETEC))

        AdicionarCamposZerados(sql)

        sql.AppendFormat(" 	,{0} AS TIPO_OCORRENCIA,", CShort(clsESfingeEnumerator.enuTipoOcorrencia.FRACASSADA))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())
        sql.AppendLine(" 	LEFT JOIN FRUSTRADA F ON F.FK_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuTipoOcorrencia.FRACASSADA, False, False))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, "F.dtAtoFrustrada"))

    End Sub

    ''' <summary>
    ''' Deserted-bid branch, built the same way as the failed-bid one but reading
    ''' DESERTA.dtAtoDeserta.
    ''' </summary>
    Private Shared Sub OcorrenciaDeserta(ByVal filtros As clsFiltroEsfinge, ByVal sql As Text.StringBuilder)

        Dim descricaoTipoOcorrenciaFENRETEC As String = Replace(clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.DESERTA), "'", "''")

        sql.AppendLine("SELECT D.dtAtoDeserta AS DATA_EVENTO")
        sql.AppendLine("      ,D.dtAtoDeserta AS DATA_LIMITE")
        sql.AppendLine(String.Format("     ,'{0}' AS DESCRICAO_OCORRENCIA", descricaoTipoOcorrenciaFENRETEC))

        AdicionarCamposZerados(sql)

        sql.AppendFormat(" 	,{0} AS TIPO_OCORRENCIA,", CShort(clsESfingeEnumerator.enuTipoOcorrencia.DESERTA))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())
        sql.AppendLine(" 	LEFT JOIN DESERTA D ON D.ID_PROCESSO_LICITATORIO = PL.PKID")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuTipoOcorrencia.DESERTA, False, False))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, "D.dtAtoDeserta"))

    End Sub

    ''' <summary>
    ''' Revocation branch, built the same way but reading REVOGACAO.dtAtoRevogacao.
    ''' </summary>
    Private Shared Sub OcorrenciaRevogacao(ByVal filtros As clsFiltroEsfinge, ByVal sql As Text.StringBuilder)

        Dim descricaoTipoOcorrenciaFENRETEC As String = Replace(clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.REVOGADA), "'", "''")

        sql.AppendLine(" SELECT R.dtAtoRevogacao AS DATA_EVENTO")
        sql.AppendLine("    ,R.dtAtoRevogacao AS DATA_LIMITE")
        sql.AppendLine(String.Format("	,'{0}' AS DESCRICAO_OCORRENCIA", descricaoTipoOcorrenciaFENRETEC))

        AdicionarCamposZerados(sql)

        sql.AppendFormat(" 	,{0} AS TIPO_OCORRENCIA,", CShort(clsESfingeEnumerator.enuTipoOcorrencia.REVOGADA))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())
        sql.AppendLine(" 	LEFT JOIN REVOGACAO R ON R.ID_PROCESSO_LICITATORIO = PL.PKID")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuTipoOcorrencia.REVOGADA, False, False))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, "R.dtAtoRevogacao"))

    End Sub

    ''' <summary>
    ''' Annulment branch, built the same way but reading ANULACAO.dtAtoAnulacao.
    ''' </summary>
    Private Shared Sub OcorrenciaAnulacao(ByVal filtros As clsFiltroEsfinge, ByVal sql As Text.StringBuilder)

        Dim descricaoTipoOcorrenciaFENRETEC As String = Replace(clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.ANULADO), "'", "''")

        sql.AppendLine(" SELECT A.dtAtoAnulacao AS DATA_EVENTO")
        sql.AppendLine(" 	,A.dtAtoAnulacao AS DATA_LIMITE")
        sql.AppendLine(String.Format("	,'{0}' AS DESCRICAO_OCORRENCIA", descricaoTipoOcorrenciaFENRETEC))

        AdicionarCamposZerados(sql)

        sql.AppendFormat(" 	,{0} AS TIPO_OCORRENCIA,", CShort(clsESfingeEnumerator.enuTipoOcorrencia.ANULADO))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())
        sql.AppendLine(" 	LEFT JOIN ANULACAO A ON A.ID_PROCESSO_LICITATORIO = PL.PKID")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuTipoOcorrencia.ANULADO, False, False))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, "A.dtAtoAnulacao"))

    End Sub

    ''' <summary>
    ''' Suspension branch: selects the real CODIGO and ID of SUSPENSAO_PROCESSO instead of zero
    ''' fields, and uses DATA_SUSPENSAO as the date. Both suspension branches pass True as the
    ''' second argument to the shared registry join.
    ''' </summary>
    Private Shared Sub OcorrenciaSuspensaoProcesso(ByVal filtros As clsFiltroEsfinge, ByVal sql As Text.StringBuilder)

        Dim descricaoTipoOcorrenciaFENRETEC As String = Replace(clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.SUSPENSA), "'", "''")

        sql.AppendLine(" SELECT S.DATA_SUSPENSAO AS DATA_EVENTO")
        sql.AppendLine(" 	,S.DATA_SUSPENSAO AS DATA_LIMITE")
        sql.AppendLine(String.Format("	,'{0}' AS DESCRICAO_OCORRENCIA", descricaoTipoOcorrenciaFENRETEC))
        sql.AppendLine(" 		,S.CODIGO AS CODIGO_SUSPENSAO")
        sql.AppendLine(" 		,S.ID AS ID_SUSPENSAO_PROCESSO")
        sql.AppendLine(" 		,0 AS SEQUENCIA_PUBLICACAO")
        sql.AppendLine(" 		,null AS ID_PUBLICACAO")

        sql.AppendFormat(" 	,{0} AS TIPO_OCORRENCIA,", CShort(clsESfingeEnumerator.enuTipoOcorrencia.SUSPENSA))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())
        sql.AppendLine(" 	LEFT JOIN SUSPENSAO_PROCESSO S ON S.ID_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuTipoOcorrencia.SUSPENSA, True, False))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, "S.DATA_SUSPENSAO"))

    End Sub

    ''' <summary>
    ''' Resumption branch: reads the same SUSPENSAO_PROCESSO rows as the suspension branch but uses
    ''' DATA_RETOMADA as the date, so one suspension can yield one event in each branch.
    ''' </summary>
    Private Shared Sub OcorrenciaRevogacaoSuspensaoProcesso(ByVal filtros As clsFiltroEsfinge, ByVal sql As Text.StringBuilder)

        Dim descricaoTipoOcorrenciaFENRETEC As String = Replace(clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.REVOGACAO_SUSPENSAO), "'", "''")

        sql.AppendLine(" SELECT S.DATA_RETOMADA AS DATA_EVENTO")
        sql.AppendLine("    ,S.DATA_RETOMADA AS DATA_LIMITE")
        sql.AppendLine(String.Format("	,'{0}' AS DESCRICAO_OCORRENCIA", descricaoTipoOcorrenciaFENRETEC))
        sql.AppendLine(" 		,S.CODIGO AS CODIGO_SUSPENSAO")
        sql.AppendLine(" 		,S.ID AS ID_SUSPENSAO_PROCESSO")
        sql.AppendLine(" 		,0 AS SEQUENCIA_PUBLICACAO")
        sql.AppendLine(" 		,null AS ID_PUBLICACAO")

        sql.AppendFormat(" 	,{0} AS TIPO_OCORRENCIA,", CShort(clsESfingeEnumerator.enuTipoOcorrencia.REVOGACAO_SUSPENSAO))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())
        sql.AppendLine(" 	LEFT JOIN SUSPENSAO_PROCESSO S ON S.ID_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuTipoOcorrencia.REVOGACAO_SUSPENSAO, True, False))
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, "S.DATA_RETOMADA"))

    End Sub

    ''' <summary>
    ''' Fills the four columns that the annulment, revocation, deserted and failed branches lack.
    ''' The order must match the explicit branches (CODIGO_SUSPENSAO, ID_SUSPENSAO_PROCESSO,
    ''' SEQUENCIA_PUBLICACAO, ID_PUBLICACAO), because UNION ALL matches columns by position, not by
    ''' alias.
    ''' </summary>
    Private Shared Sub AdicionarCamposZerados(ByVal sql As Text.StringBuilder)

        sql.AppendLine(" 		,0  AS CODIGO_SUSPENSAO")
        sql.AppendLine(" 		,null AS ID_SUSPENSAO_PROCESSO")
        sql.AppendLine(" 		,0 as SEQUENCIA_PUBLICACAO")
        sql.AppendLine(" 		,null AS ID_PUBLICACAO")

    End Sub

End Class
