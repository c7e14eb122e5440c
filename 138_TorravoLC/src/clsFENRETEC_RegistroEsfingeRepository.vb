' Builds and runs hand-assembled SQL over the FENRETEC_REGISTRO_ESFINGE tables and the
' last-occurrence view, to read and update the transmission history of registros and their
' occurrences. Many lookups are thin wrappers. Each one composes a WHERE fragment with fixed
' assunto, operation and situation codes and hands it to a private worker
' (RetornaUltimoEventoTransmissao, RetornaUltimoEventoTransmitidoSucesso or a RetornaCampo
' helper), which owns the SELECT and maps the first row into a small result class. The
' later-events listing works the same way through delegates: RetornaAssuntosPosteriores picks, per
' sequence, functions that supply extra columns, joins, filters and a summary text, and
' RetornaAssuntoPosterior stitches them into one query. Several methods only return SQL text for
' others to run, while the update and delete methods change occurrence rows directly, some in an
' order that matters. Nested classes carry the results between these methods and their callers.
Imports [AS].Comum
Imports Torravo.LC.clsESfingeEnumerator

Public Class clsFENRETEC_RegistroEsfingeRepository

#Region "Helpers"

    ''' <summary>
    ''' Uses assunto code 1 keyed by the process id. With the worker's default arguments, a lookup
    ''' that matches nothing returns a PENDENTE placeholder, not Nothing.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoEdital(ByVal idProcesso As Integer) As clsEventoTransmitido

        Dim where As New Text.StringBuilder
        ' The fragment must open the WHERE clause, because the worker appends its own AND on the
        ' operation code right after it.
        where.AppendLine(String.Format("WHERE CODIGO_ASSUNTO = {0}", 1))
        where.AppendLine(String.Format("  AND ID_PROCESSOLICITATORIO = {0}", idProcesso))

        Return RetornaUltimoEventoTransmissao(where.ToString)

    End Function

    ''' <summary>
    ''' Same shape as the edital lookup, with assunto code 3.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoHomologacao(ByVal idProcesso As Integer) As clsEventoTransmitido

        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE CODIGO_ASSUNTO = {0}", 3))
        where.AppendLine(String.Format("  AND ID_PROCESSOLICITATORIO = {0}", idProcesso))

        Return RetornaUltimoEventoTransmissao(where.ToString)

    End Function

    ''' <summary>
    ''' Uses assunto code 6 filtered only by ID_CONTRATO; unlike
    ''' RetornaUltimoEventoTransmitidoSucessoContrato, no condition on ID_TERMOADITIVO is added
    ''' here.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoContrato(ByVal idContrato As Integer) As clsEventoTransmitido

        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE CODIGO_ASSUNTO = {0}", 6))
        where.AppendLine(String.Format("  AND ID_CONTRATO = {0}", idContrato))

        Return RetornaUltimoEventoTransmissao(where.ToString)

    End Function
    ''' <summary>
    ''' Uses assunto code 8, matching the parameter against ID_MEDICAO_MANUTENCAO_CONTRATO.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoMedicaoContratoTermoAditivo(ByVal idMedicaoContratoTermoAditivo As Integer) As clsEventoTransmitido

        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE CODIGO_ASSUNTO = {0}", 8))
        where.AppendLine(String.Format("  AND ID_MEDICAO_MANUTENCAO_CONTRATO = {0}", idMedicaoContratoTermoAditivo))

        Return RetornaUltimoEventoTransmissao(where.ToString)

    End Function

    ''' <summary>
    ''' Reads the transmission timestamp of one occurrence row straight from the table by its ID,
    ''' without going through the view.
    ''' </summary>
    Friend Shared Function RetornaDataTransmissao(ByVal idRegistroOcorre As Integer) As Date
        Return clsSQL.LerValorAsDate(String.Format("SELECT DATA_HORA_TRANSMISSAO FROM FENRETEC_REGISTRO_ESFINGE_OCORRE WHERE ID = {0}", idRegistroOcorre))
    End Function
    ''' <summary>
    ''' Keyed by the situation date and the gestora unit instead of an entity id. The date passes
    ''' through clsSQL.DataToSQL before being spliced into the fragment.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoSituacaoObraServicoEngenharia(ByVal dataSituacao As Date, ByVal codigoUnidadeGestora As Integer) As clsEventoTransmitido

        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE CODIGO_ASSUNTO = {0}", 9))
        where.AppendLine(String.Format("  AND DATA_SITUACAO_MANUTENCAO_CONTRATO = {0}", clsSQL.DataToSQL(dataSituacao)))
        where.AppendLine(String.Format("  AND CODIGO_UNIDADE_GESTORA = {0}", codigoUnidadeGestora))

        Return RetornaUltimoEventoTransmissao(where.ToString)

    End Function

    ''' <summary>
    ''' This overload returns a date instead of an event: the latest
    ''' DATA_SITUACAO_MANUTENCAO_CONTRATO of the unit among view rows with operation code 1 or 3,
    ''' found by sorting descending and taking TOP 1. No assunto filter is applied, so rows of any
    ''' assunto are considered.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoSituacaoObraServicoEngenharia(ByVal codigoUnidadeGestora As Integer) As Nullable(Of Date)
        Return clsSQL.LerValorAsDate(String.Format("SELECT TOP 1 DATA_SITUACAO_MANUTENCAO_CONTRATO 
                                       FROM ({0}) as T 
                                      WHERE T.CODIGO_TIPO_OPERACAO IN ({1}, {2})
                                        AND T.CODIGO_UNIDADE_GESTORA = {3}
                                       ORDER BY DATA_SITUACAO_MANUTENCAO_CONTRATO DESC ", _
                                       clsView_VW_FENRETEC_REGESFINGE_ULT_OCORRE.RetornaSql(False),
                                       1,
                                       3,
                                        codigoUnidadeGestora))
    End Function

    ''' <summary>
    ''' Takes the occurrence with the highest ID for the given CODIGO_REGISTRO_INFO, using the
    ''' largest ID as the most recent. The code is quoted through StringToSQL before being spliced.
    ''' </summary>
    Friend Shared Function RetornaIdUltimaOcorrencia(ByVal codigoRegistroInformacao As String) As Integer
        Dim esfinge = New Text.StringBuilder
        esfinge.AppendLine("SELECT TOP 1 ID")
        esfinge.AppendLine("FROM FENRETEC_REGISTRO_ESFINGE_OCORRE")
        esfinge.AppendLine("WHERE CODIGO_REGISTRO_INFO = " & clsSQL.StringToSQL(codigoRegistroInformacao))
        esfinge.AppendLine("ORDER BY ID DESC")

        Return clsSQL.LerValorAsInteger(esfinge.ToString)

    End Function
    ''' <summary>
    ''' Shares assunto code 6 with the contract lookup and tells the two apart by filtering on
    ''' ID_TERMOADITIVO instead of ID_CONTRATO.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoTermoAditivo(ByVal idTermoAditivo As Integer) As clsEventoTransmitido

        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE CODIGO_ASSUNTO = {0}", 6))
        where.AppendLine(String.Format("  AND ID_TERMOADITIVO = {0}", idTermoAditivo))

        Return RetornaUltimoEventoTransmissao(where.ToString)

    End Function

    ''' <summary>
    ''' The three publication lookups all match ID_PUBLICACAO_ORGAO: this one with assunto code 2,
    ''' the next two with codes 4 and 7.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoPublicacao(ByVal idPublicacaoOrgao As Integer) As clsEventoTransmitido
        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE CODIGO_ASSUNTO = {0}", 2))
        where.AppendLine(String.Format("  AND ID_PUBLICACAO_ORGAO = {0}", idPublicacaoOrgao))

        Return RetornaUltimoEventoTransmissao(where.ToString)

    End Function
    Friend Shared Function RetornaUltimoEventoTransmissaoNovaPublicacaoHomolo(ByVal idPublicacaoOrgao As Integer) As clsEventoTransmitido
        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE CODIGO_ASSUNTO = {0}", 4))
        where.AppendLine(String.Format("  AND ID_PUBLICACAO_ORGAO = {0}", idPublicacaoOrgao))

        Return RetornaUltimoEventoTransmissao(where.ToString)

    End Function

    Friend Shared Function RetornaUltimoEventoTransmissaoNovaPublicacaoContrato(ByVal idPublicacaoOrgao As Integer) As clsEventoTransmitido
        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE CODIGO_ASSUNTO = {0}", 7))
        where.AppendLine(String.Format("  AND ID_PUBLICACAO_ORGAO = {0}", idPublicacaoOrgao))

        Return RetornaUltimoEventoTransmissao(where.ToString)

    End Function

    ''' <summary>
    ''' The ocorrência lookups reuse the common joins and pass consideraOcorrencia, so the worker
    ''' also selects O.CODIGO, which exists only because RetornaWhereComumOcorrencia joined
    ''' FENRETEC_TIPO_OCORRENCIA as O. With retornaNothing set to True, an empty result yields
    ''' Nothing instead of the PENDENTE placeholder.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoOcorrencia(ByVal idProcesso As Integer, ByVal tipoOcorrencia As enuTipoOcorrencia, ByVal idPublicacao As Integer, Optional ByVal retornaNothing As Boolean = False) As clsEventoTransmitido

        Dim where = RetornaWhereComumOcorrencia(idProcesso, tipoOcorrencia)
        ' Appended after the shared WHERE, so it narrows the ocorrência rows to the one
        ' publication id.
        where.AppendLine(String.Format(" AND ID_PUBLICACAO = {0}", idPublicacao))

        Return RetornaUltimoEventoTransmissao(where.ToString, True, retornaNothing)

    End Function

    ''' <summary>
    ''' Narrows the shared ocorrência filter to one suspension record. retornaNothing is left False,
    ''' so a missing match returns the PENDENTE placeholder.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoOcorrenciaSuspensao(ByVal idProcesso As Integer, ByVal idSuspensaoProcesso As Integer, ByVal tipoOcorrencia As enuTipoOcorrencia) As clsEventoTransmitido

        Dim where = RetornaWhereComumOcorrencia(idProcesso, tipoOcorrencia)
        where.AppendLine(String.Format(" AND ID_SUSPENSAO_PROCESSO = {0}", idSuspensaoProcesso))

        Return RetornaUltimoEventoTransmissao(where.ToString, True)

    End Function

    ''' <summary>
    ''' No extra id filter is added: every registro of the process with that occurrence type
    ''' qualifies, and the worker maps only the first row it reads.
    ''' </summary>
    Friend Shared Function RetornaUltimoEventoTransmissaoOcorrencia(ByVal idProcesso As Integer, ByVal tipoOcorrencia As enuTipoOcorrencia) As clsEventoTransmitido

        Return RetornaUltimoEventoTransmissao(RetornaWhereComumOcorrencia(idProcesso, tipoOcorrencia).ToString(), True)

    End Function

    ''' <summary>
    ''' Returns the builder rather than a string so callers can append further AND clauses. The
    ''' joins come before WHERE because the worker places the fragment right after its FROM. They
    ''' reference alias U, which only the worker defines, so the fragment is valid only inside
    ''' RetornaUltimoEventoTransmissao. Assunto code 5 is fixed.
    ''' </summary>
    Private Shared Function RetornaWhereComumOcorrencia(ByVal idProcesso As Integer, ByVal tipoOcorrencia As enuTipoOcorrencia) As Text.StringBuilder

        Dim where = New Text.StringBuilder
        where.AppendLine("INNER JOIN FENRETEC_REG_ESFINGE_TIPO_OCORRE UO ON UO.ID_FENRETEC_REGISTRO_ESFINGE =  U.ID_FENRETEC_REGISTRO_ESFINGE")
        where.AppendLine("INNER JOIN FENRETEC_TIPO_OCORRENCIA O ON O.ID = UO.ID_FENRETEC_TIPO_OCORRENCIA")
        where.AppendLine(String.Format("WHERE U.ID_PROCESSOLICITATORIO = {0}", idProcesso))
        where.AppendLine(String.Format("  AND U.CODIGO_ASSUNTO = {0}", 5))
        ' CShort turns the enum into its number; String.Format on the enum itself would print the
        ' member name, which the CODIGO comparison would not accept.
        where.AppendLine(String.Format("  AND O.CODIGO = {0}", CShort(tipoOcorrencia)))
        Return where

    End Function

    ''' <summary>
    ''' Shared worker for the assunto lookups. It wraps the last-occurrence view SQL from
    ''' RetornaSql(False) as derived table U, appends the caller's fragment, then adds its own AND
    ''' on operation codes 1 and 3, so every fragment must end inside an open WHERE. No ORDER BY is
    ''' added, so with several matches the mapped row is whichever the database returns first.
    ''' </summary>
    Private Shared Function RetornaUltimoEventoTransmissao(ByVal where As String, _
                                                           Optional ByVal consideraOcorrencia As Boolean = False, _
                                                           Optional ByVal retornaNothing As Boolean = False) As clsEventoTransmitido

        ' This is the default that callers receive when nothing matches and retornaNothing is
        ' False: PENDENTE, with IdRegistroEsfinge 0 and Nothing in the string properties.
        Dim retorno = New clsEventoTransmitido With {.SituacaoTransmissao = enuSituacaoTransmissao.PENDENTE}
        Using query = New clsQuery
            query.Append("SELECT U.CODIGO_SITUACAO_TRANSMISSAO")
            query.Append("      ,U.JSON_ENVIO")
            query.Append("      ,U.CODIGO_REGISTRO_INFO")
            query.Append("      ,U.CODIGO_REGISTRO_INFO")
            query.Append("      ,U.ID_FENRETEC_REGISTRO_ESFINGE")
            query.Append("      ,U.ID_FENRETEC_REGISTRO_ESFINGE_OCORRE")
            query.Append("      ,U.CODIGO_TIPO_OPERACAO")
            ' Valid only when the fragment joined FENRETEC_TIPO_OCORRENCIA as O, as
            ' RetornaWhereComumOcorrencia does; any other fragment would make the statement
            ' reference an unknown alias.
            If (consideraOcorrencia) Then
                query.Append("  ,O.CODIGO AS CODIGO_TIPO_OCORRENCIA")
            End If
            query.Append(String.Format("  FROM ({0}) as U", clsView_VW_FENRETEC_REGESFINGE_ULT_OCORRE.RetornaSql(False)))
            query.Append(where)
            ' Because this comes after the caller's fragment, the final statement reads "... WHERE
            ' <caller filters> AND U.CODIGO_TIPO_OPERACAO IN (1, 3)".
            query.Append(String.Format("   AND U.CODIGO_TIPO_OPERACAO IN ({0}, {1})", 1, 3))
            query.Open()
            ' Nothing is returned only when the query is empty and the caller asked for it.
            ' Otherwise execution falls through, HasRecords is false, and the PENDENTE default is
            ' returned unchanged.
            If query.Empty Then
                If retornaNothing Then Return Nothing
            End If
            If query.HasRecords Then
                ' The stored numeric codes are converted to enums through AsEnum.
                ' IdRegistroEsfingeOcorre is filled here, whereas the success worker leaves it at
                ' 0.
                retorno.SituacaoTransmissao = query.Field("CODIGO_SITUACAO_TRANSMISSAO").AsEnum(Of enuSituacaoTransmissao)
                retorno.TipoOperacao = query.Field("CODIGO_TIPO_OPERACAO").AsEnum(Of enuTipoOperacao)
                retorno.Json = query.Field("JSON_ENVIO").AsString
                retorno.IdRegistroEsfinge = query.Field("ID_FENRETEC_REGISTRO_ESFINGE").AsInteger
                retorno.IdRegistroEsfingeOcorre = query.Field("ID_FENRETEC_REGISTRO_ESFINGE_OCORRE").AsInteger
                retorno.CodigoRegistroInfo = query.Field("CODIGO_REGISTRO_INFO").AsString
            End If
        End Using
        Return retorno

    End Function

    ''' <summary>
    ''' Returns SQL text without running it: one row per registro with its CODIGO_REGISTRO_INFO, the
    ''' process year, number and gestora unit, and the assunto description aliased DESCRICAO. The
    ''' inner joins drop registros whose ID_PROCESSOLICITATORIO or assunto has no matching row.
    ''' </summary>
    Public Shared Function RetornaSQL_ConsultaF2CodRegistroInfo() As String
        Return "SELECT RE.CODIGO_REGISTRO_INFO, PL.dtAnoProcesso, PL.NRPROCESSO, PL.CDUNIDADEGESTORA, E.DESCRICAO_ASSUNTO_TCE AS DESCRICAO
                FROM FENRETEC_REGISTRO_ESFINGE RE
                INNER JOIN FENRETEC_ASSUNTO E ON E.ID = RE.ID_FENRETEC_ASSUNTO
                INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = RE.ID_PROCESSOLICITATORIO"
    End Function

    ''' <summary>
    ''' Translates an occurrence type enum into the table's ID by matching its numeric CODIGO.
    ''' </summary>
    Friend Shared Function RetornaIdTipoOcorrencia(ByVal tipoOcorrencia As enuTipoOcorrencia) As Integer
        Return clsSQL.LerValorAsInteger(String.Format("SELECT ID FROM FENRETEC_TIPO_OCORRENCIA WHERE CODIGO = {0}", CShort(tipoOcorrencia)))
    End Function

    ''' <summary>
    ''' True when at least one occurrence of this registro with this exact CODIGO_REGISTRO_INFO has
    ''' operation code 2 or 4. Both filters must match, so the same info code under another registro
    ''' is not counted.
    ''' </summary>
    Public Shared Function ExisteOcorrenciaCancelamento(ByVal idRegistroEsfinge As Integer, ByVal codigoRegistroInfo As String) As Boolean

        Using query = clsQuery.NewRaw()
            query.Append("SELECT REO.ID")
            query.Append("  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE REO")
            query.Append(" INNER JOIN FENRETEC_TIPO_OPERACAO TP")
            query.Append("    ON TP.ID = REO.ID_FENRETEC_TIPO_OPERACAO")
            query.Append(String.Format(" WHERE REO.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge))
            query.Append(String.Format("   AND REO.CODIGO_REGISTRO_INFO = {0}", clsSQL.StringToSQL(codigoRegistroInfo)))
            query.Append(String.Format("   AND TP.CODIGO IN ({0}, {1})", 2, 4))
            query.Open()
            Return query.HasRecords
        End Using

    End Function
    ''' <summary>
    ''' Moves every occurrence of idRegistroEsfinge to idRegistroEsfingeCancela by recording the new
    ''' owner in ID_FENRETEC_REGISTRO_ESFINGE_CANCELA and clearing the old link.
    ''' </summary>
    Friend Shared Sub TransfereOcorrenciasParaCancelamento(ByVal idRegistroEsfingeCancela As Integer, ByVal idRegistroEsfinge As Integer)

        clsSQL.Executa([String].Format("UPDATE FENRETEC_REGISTRO_ESFINGE_OCORRE 
                            SET ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = {0}
                            WHERE ID_FENRETEC_REGISTRO_ESFINGE = {1}", idRegistroEsfingeCancela, idRegistroEsfinge))

        ' Order matters: the first UPDATE finds the occurrences by their current
        ' ID_FENRETEC_REGISTRO_ESFINGE and copies it into ID_FENRETEC_REGISTRO_ESFINGE_CANCELA. Running
        ' the second UPDATE first would null that link, and the first would then match no rows.
        clsSQL.Executa([String].Format("UPDATE FENRETEC_REGISTRO_ESFINGE_OCORRE 
                            SET ID_FENRETEC_REGISTRO_ESFINGE = NULL
                            WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge))

    End Sub

    ''' <summary>
    ''' Lists the órgão publications of one publication that already have a registro of the given
    ''' assunto in the last-occurrence view. Rows are ordered by publication date and then by
    ''' PUBLICACAO_ORGAO id, so equal dates keep a stable order. The view is joined by name here
    ''' rather than inlined through RetornaSql. When nothing matches, the result is an empty list.
    ''' </summary>
    Friend Shared Function RetornaListaIdsPublicacaoOrgao(ByVal idPublicacao As Integer, ByVal assunto As enuAssuntoTCE) As Generic.List(Of clsPublicacaoOrgao)

        Dim retorno = New Generic.List(Of clsPublicacaoOrgao)
        Using query = New clsQuery
            query.Append("SELECT E.ID_PUBLICACAO_ORGAO, PO.DATA_PUBLICACAO")
            query.Append("  FROM PUBLICACAO P")
            query.Append(" INNER JOIN PUBLICACAO_ORGAO PO ON PO.ID_PUBLICACAO = P.ID")
            query.Append(" INNER JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_PUBLICACAO_ORGAO = PO.ID")
            query.Append(String.Format("WHERE P.ID = {0}", idPublicacao))
            ' CType to Int16 makes the enum print as its number in the SQL.
            query.Append(String.Format("  AND E.CODIGO_ASSUNTO = {0}", CType(assunto, Int16)))
            query.Append(" ORDER BY PO.DATA_PUBLICACAO, PO.ID")
            query.Open()
            ' Iterate runs the lambda once per row while query.Field reads the current row, so
            ' each clsPublicacaoOrgao takes that row's values.
            query.Iterate(
                Sub()
                    retorno.Add(New clsPublicacaoOrgao With {.idPublicacaoOrgao = query.Field("ID_PUBLICACAO_ORGAO").AsInteger, _
                                                             .dataPublicacao = query.Field("DATA_PUBLICACAO").AsDate})
                End Sub)
        End Using
        Return retorno

    End Function

    ''' <summary>
    ''' Despite the name, this returns ID_FENRETEC_REGISTRO_ESFINGE values. They are limited to
    ''' operation code 1 with situation code 3 and ordered like RetornaListaIdsPublicacaoOrgao.
    ''' </summary>
    Friend Shared Function RetornaListaIdsPubOrgaoRepublicacaoJaEnviados(ByVal idPublicacao As Integer, ByVal assunto As enuAssuntoTCE) As Generic.List(Of Integer)

        Dim retorno = New Generic.List(Of Integer)
        Using query = New clsQuery
            query.Append("SELECT E.ID_FENRETEC_REGISTRO_ESFINGE")
            query.Append("  FROM PUBLICACAO P")
            query.Append(" INNER JOIN PUBLICACAO_ORGAO PO ON PO.ID_PUBLICACAO = P.ID")
            query.Append(" INNER JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_PUBLICACAO_ORGAO = PO.ID")
            query.Append(String.Format("WHERE P.ID = {0}", idPublicacao))
            query.Append(String.Format("  AND E.CODIGO_ASSUNTO = {0}", CType(assunto, Int16)))
            query.Append(String.Format("  AND E.CODIGO_TIPO_OPERACAO = {0}", 1))
            query.Append(String.Format("  AND E.CODIGO_SITUACAO_TRANSMISSAO = {0}", 3))
            query.Append(" ORDER BY PO.DATA_PUBLICACAO, PO.ID")
            query.Open()
            query.Iterate(
                Sub()
                    retorno.Add(query.Field("ID_FENRETEC_REGISTRO_ESFINGE").AsInteger)
                End Sub)
        End Using
        Return retorno

    End Function

    ''' <summary>
    ''' Retorna o último evento já transmitido com sucesso referente ao contrato
    ''' </summary>
    Public Shared Function RetornaUltimoEventoTransmitidoSucessoContrato(ByVal idContrato As Integer) As clsEventoTransmitido

        ' Without the IS NULL filter, registros that carry both this contract id and a termo
        ' aditivo id would also qualify.
        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE TA.CODIGO = {0}", 6))
        where.AppendLine(String.Format("  AND RE.ID_CONTRATO = {0}", idContrato))
        where.AppendLine("  AND RE.ID_TERMOADITIVO IS NULL")

        Return RetornaUltimoEventoTransmitidoSucesso(where.ToString)

    End Function

    ''' <summary>
    ''' Retorna último envio bem sucedido do edital do processo de licitação
    ''' </summary>
    Public Shared Function RetornaUltimoEventoTransmitidoSucessoPrePublicacaoEdital(ByVal idProcessoLicitatorio As Integer) As clsEventoTransmitido

        Dim where As New Text.StringBuilder
        where.AppendLine(String.Format("WHERE TA.CODIGO = {0}", 1))
        where.AppendLine(String.Format("  AND RE.ID_PROCESSOLICITATORIO = {0}", idProcessoLicitatorio))

        Return RetornaUltimoEventoTransmitidoSucesso(where.ToString)

    End Function

    ''' <summary>
    ''' Unlike RetornaUltimoEventoTransmissao, this reads the occurrence table directly instead of
    ''' the view, so every past occurrence is a candidate. TOP 1 with ORDER BY REO.ID DESC picks the
    ''' highest id among those with situation code 3. SituacaoTransmissao is preset rather than
    ''' read, and IdRegistroEsfingeOcorre stays 0. Fragments must use the aliases RE and TA and open
    ''' the WHERE clause.
    ''' </summary>
    Private Shared Function RetornaUltimoEventoTransmitidoSucesso(ByVal where As String) As clsEventoTransmitido

        Dim retorno = New clsEventoTransmitido With {.SituacaoTransmissao = enuSituacaoTransmissao.SUCESSO}
        Using query = New clsQuery
            query.Append("SELECT TOP 1 TPO.CODIGO AS CODIGO_TIPO_OPERACAO")
            query.Append("     , REO.JSON_ENVIO")
            query.Append("	   , REO.ID_FENRETEC_REGISTRO_ESFINGE")
            query.Append("	   , REO.CODIGO_REGISTRO_INFO")
            query.Append("  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE REO")
            query.Append(" INNER JOIN FENRETEC_REGISTRO_ESFINGE RE")
            query.Append("    ON RE.ID = REO.ID_FENRETEC_REGISTRO_ESFINGE")
            query.Append(" INNER JOIN FENRETEC_TIPO_OPERACAO TPO")
            query.Append("    ON TPO.ID = REO.ID_FENRETEC_TIPO_OPERACAO")
            query.Append(" INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO ST")
            query.Append("    ON ST.ID = REO.ID_FENRETEC_SITUACAO_TRANSMISSAO")
            query.Append(" INNER JOIN FENRETEC_ASSUNTO TA")
            query.Append("    ON TA.ID = RE.ID_FENRETEC_ASSUNTO")
            query.Append(where)
            query.Append(String.Format("   AND ST.CODIGO = {0}", 3))
            query.Append(" ORDER BY REO.ID DESC")
            query.Open()
            ' Callers must handle Nothing here; this worker has no placeholder result, unlike
            ' RetornaUltimoEventoTransmissao.
            If query.Empty Then
                Return Nothing
            End If
            If query.HasRecords Then
                retorno.TipoOperacao = query.Field("CODIGO_TIPO_OPERACAO").AsEnum(Of enuTipoOperacao)
                retorno.Json = query.Field("JSON_ENVIO").AsString
                retorno.IdRegistroEsfinge = query.Field("ID_FENRETEC_REGISTRO_ESFINGE").AsInteger
                retorno.CodigoRegistroInfo = query.Field("CODIGO_REGISTRO_INFO").AsString
            End If
        End Using
        Return retorno

    End Function
    ''' <summary>
    ''' Clears only the registro's link to the órgão publication; the registro's occurrence rows are
    ''' left unchanged.
    ''' </summary>
    Friend Shared Sub RemoveVinculoPublicacao(ByVal iDTCESCRegistroEsfinge As Integer)
        clsSQL.Executa("UPDATE FENRETEC_REGISTRO_ESFINGE SET ID_PUBLICACAO_ORGAO = NULL " + _
                       "WHERE ID = " & iDTCESCRegistroEsfinge)
    End Sub

    ''' <summary>
    ''' The complement table is LEFT JOINed on the composite key of year, process type and number,
    ''' so a process without a complement row still yields a row, with NUMERO_EDITAL_ESFINGE null.
    ''' </summary>
    Public Shared Function RetornaProcessoReduzido(ByVal idProcesso As Integer) As clsProcessoLicitatorioReduzido

        Using query = clsQuery.NewRaw()
            query.Append("SELECT PL.dtAnoProcesso")
            query.Append("     , PL.nrProcesso")
            query.Append("     , PC.NUMERO_EDITAL_ESFINGE")
            query.Append("  FROM PROCESSOLICITATORIO PL")
            query.Append("  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC")
            query.Append("    ON PC.DT_ANO_PROCESSO = PL.dtAnoProcesso")
            query.Append("   AND PC.CD_TIPO_PROCESSO = PL.cdTipoProcesso")
            query.Append("   AND PC.NR_PROCESSO = PL.nrProcesso")
            query.Append(String.Format(" WHERE PL.PKID = {0}", idProcesso))
            query.Open()
            ' Guard before the fields are read: a PKID with no row is reported through
            ' LancaMsgInterrupcao with the message shown.
            If Not query.HasRecords Then
                Call modTrataErrosCompat.LancaMsgInterrupcao("Não foi possível localizar o processo.")
            End If
            Return New clsProcessoLicitatorioReduzido(query.Field("dtAnoProcesso").AsShort, _
                                                      query.Field("nrProcesso").AsInteger, _
                                                      query.Field("NUMERO_EDITAL_ESFINGE").AsString)
        End Using

    End Function

    ''' <summary>
    ''' Returns the registro's highest occurrence id, whatever its operation or situation.
    ''' AtualizaCodigoRegistroInfo relies on it to find the row to update.
    ''' </summary>
    Friend Shared Function RetornaIdUltimaOcorrenciaRegistroEsfinge(ByVal idRegistroEsfinge As Integer) As Integer

        Dim esfinge = New Text.StringBuilder
        esfinge.AppendLine("SELECT TOP 1 ID")
        esfinge.AppendLine("  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE")
        esfinge.AppendLine(String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge))
        esfinge.AppendLine(" ORDER BY ID DESC")

        Return clsSQL.LerValorAsInteger(esfinge.ToString)

    End Function

    ''' <summary>
    ''' The two JSON readers share one helper that takes a column name. The name is spliced unquoted
    ''' into the SELECT list and then used to read the field back, so it must be an existing column
    ''' of the view.
    ''' </summary>
    Friend Shared Function RetornaJsonEnvioUltimoEventoTransmitido(ByVal idRegistroEsfinge As Integer) As String
        Return RetornaCampoUltimoEventoTransmitido(idRegistroEsfinge, "JSON_ENVIO")
    End Function

    Friend Shared Function RetornaJsonRetornoUltimoEventoTransmitido(ByVal idRegistroEsfinge As Integer) As String
        Return RetornaCampoUltimoEventoTransmitido(idRegistroEsfinge, "JSON_RETORNO")
    End Function

    ''' <summary>
    ''' Reads one column from the registro's row in the last-occurrence view, calling RetornaSql
    ''' with True where the event workers pass False. It returns String.Empty when the registro has
    ''' no row, so a missing row looks the same as an empty value.
    ''' </summary>
    Private Shared Function RetornaCampoUltimoEventoTransmitido(ByVal idRegistroEsfinge As Integer, ByVal campo As String) As String

        Using query = New clsQuery
            query.Append(String.Format("SELECT U.{0}", campo))
            query.Append(String.Format("  FROM ({0}) AS U", clsView_VW_FENRETEC_REGESFINGE_ULT_OCORRE.RetornaSql(True)))
            query.Append(String.Format(" WHERE U.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge))
            query.Open()
            If query.HasRecords Then Return query.Field(campo).AsString
        End Using
        Return String.Empty

    End Function

    ''' <summary>
    ''' Same pattern as the registro readers, but addressed to a single occurrence by its own ID.
    ''' </summary>
    Friend Shared Function RetornaJsonEnvioOcorrencia(ByVal idRegistroEsfingeOcorre As Integer) As String
        Return RetornaCampoOcorrencia(idRegistroEsfingeOcorre, "JSON_ENVIO")
    End Function

    Friend Shared Function RetornaJsonRetornoOcorrencia(ByVal idRegistroEsfingeOcorre As Integer) As String
        Return RetornaCampoOcorrencia(idRegistroEsfingeOcorre, "JSON_RETORNO")
    End Function

    ''' <summary>
    ''' Queries the occurrence table directly, bypassing the view; returns String.Empty when that ID
    ''' does not exist.
    ''' </summary>
    Private Shared Function RetornaCampoOcorrencia(ByVal idRegistroEsfingeOcorre As Integer, ByVal campo As String) As String

        Using query = New clsQuery
            query.Append(String.Format("SELECT {0}", campo))
            query.Append("  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE")
            query.Append(String.Format(" WHERE ID = {0}", idRegistroEsfingeOcorre))
            query.Open()
            If query.HasRecords Then Return query.Field(campo).AsString
        End Using
        Return String.Empty

    End Function
    ''' <summary>
    ''' Returns SQL for the caller to run. It lists the registro's occurrence ids, aliased
    ''' ID_OCORRE, that have operation code 4 and situation code 4, in ascending id order.
    ''' </summary>
    Friend Shared Function RetornaSqlAlteracoesCancelamentoComErro(ByVal idRegistroEsfinge As Integer) As String

        Dim [select] = New Text.StringBuilder
        [select].AppendLine("SELECT O.ID AS ID_OCORRE")
        [select].AppendLine("FROM FENRETEC_REGISTRO_ESFINGE E ")
        [select].AppendLine("INNER JOIN FENRETEC_REGISTRO_ESFINGE_OCORRE O ON O.ID_FENRETEC_REGISTRO_ESFINGE = E.ID")
        [select].AppendLine("INNER JOIN FENRETEC_TIPO_OPERACAO T ON T.ID = O.ID_FENRETEC_TIPO_OPERACAO")
        [select].AppendLine("INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = O.ID_FENRETEC_SITUACAO_TRANSMISSAO")
        [select].AppendLine(String.Format("WHERE E.ID = {0}", idRegistroEsfinge))
        [select].AppendLine(String.Format("AND T.CODIGO = {0}", 4))
        [select].AppendLine(String.Format("AND ST.CODIGO = {0}", 4))
        [select].AppendLine("ORDER BY O.ID ")
        Return [select].ToString

    End Function
    ''' <summary>
    ''' Matches the assunto by FENRETEC_ASSUNTO.CODIGO, using the integer value of the enum.
    ''' </summary>
    Friend Shared Function RetornaIdFenreTecRegistroEsfingeProcessoAssunto(ByVal idProcesso As Integer, ByVal assunto As enuAssuntoTCE) As Integer
        Dim esfinge = New Text.StringBuilder
        esfinge.AppendLine("SELECT E.ID")
        esfinge.AppendLine("  FROM FENRETEC_REGISTRO_ESFINGE E")
        esfinge.AppendLine(" INNER JOIN FENRETEC_ASSUNTO A ON A.ID = E.ID_FENRETEC_ASSUNTO")
        esfinge.AppendLine(String.Format("WHERE E.ID_PROCESSOLICITATORIO = {0}", idProcesso))
        esfinge.AppendLine(String.Format("  AND A.CODIGO = {0}", CInt(assunto)))

        Return clsSQL.LerValorAsInteger(esfinge.ToString)
    End Function

    ''' <summary>
    ''' Sibling query without the situation join. It lists the registro's occurrences with operation
    ''' code 1 whose FL_AGUARDANDO_TRANSMISSAO is -1.
    ''' AtualizaEnvioAlteracaoCancelamentoRemessaInexistente sets that flag to 0, which drops the
    ''' row from this result. No ORDER BY is added.
    ''' </summary>
    Friend Shared Function RetornaSqleEnvioAlteracoesCancelamentoComErro(ByVal idRegistroESfinge As Integer) As String

        Dim [select] = New Text.StringBuilder
        [select].AppendLine("SELECT O.ID AS ID_OCORRE")
        [select].AppendLine("FROM FENRETEC_REGISTRO_ESFINGE E ")
        [select].AppendLine("INNER JOIN FENRETEC_REGISTRO_ESFINGE_OCORRE O ON O.ID_FENRETEC_REGISTRO_ESFINGE = E.ID")
        [select].AppendLine("INNER JOIN FENRETEC_TIPO_OPERACAO T ON T.ID = O.ID_FENRETEC_TIPO_OPERACAO")
        [select].AppendLine(String.Format("WHERE E.ID = {0}", idRegistroESfinge))
        [select].AppendLine(String.Format("AND T.CODIGO = {0}", 1))
        [select].AppendLine("AND O.FL_AGUARDANDO_TRANSMISSAO = -1")
        Return [select].ToString

    End Function

    ''' <summary>
    ''' Returns SQL listing the occurrences queued after the registro's last accepted send. The
    ''' OUTER APPLY finds the highest-id occurrence with operation code 1, situation code 3 and a
    ''' non-empty CODIGO_REGISTRO_INFO; COALESCE makes NULL count as empty. The outer filter keeps
    ''' operation-4 rows, and operation-1 rows still flagged -1, whose id is above that send.
    ''' Example: occurrences 8 (op 4), 10 (op 1, sit 3, code set), 12 (op 4) and 15 (op 1, flag -1)
    ''' give ENVIO.ID 10 and return 12 and 15.
    ''' </summary>
    Friend Shared Function RetornaSqlAlteracoesCancelamento(ByVal idRegistroESfinge As Integer) As String

        Dim [select] = New Text.StringBuilder
        [select].AppendLine("SELECT O.ID")
        [select].AppendLine("FROM FENRETEC_REGISTRO_ESFINGE R")
        [select].AppendLine("INNER JOIN FENRETEC_REGISTRO_ESFINGE_OCORRE O ON O.ID_FENRETEC_REGISTRO_ESFINGE = R.ID")
        [select].AppendLine("INNER JOIN FENRETEC_TIPO_OPERACAO OP ON OP.ID = O.ID_FENRETEC_TIPO_OPERACAO")
        [select].AppendLine("INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = O.ID_FENRETEC_SITUACAO_TRANSMISSAO")
        [select].AppendLine("OUTER APPLY (SELECT TOP 1 O2.ID ")
        [select].AppendLine("			   FROM FENRETEC_REGISTRO_ESFINGE_OCORRE O2")
        [select].AppendLine("			  INNER JOIN FENRETEC_TIPO_OPERACAO OP2 ON OP2.ID = O2.ID_FENRETEC_TIPO_OPERACAO")
        [select].AppendLine("			  INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO ST2 ON ST2.ID = O2.ID_FENRETEC_SITUACAO_TRANSMISSAO")
        [select].AppendLine("		      WHERE ID_FENRETEC_REGISTRO_ESFINGE = R.ID")
        [select].AppendLine(String.Format("			AND OP2.CODIGO = {0}", 1))
        [select].AppendLine(String.Format("			AND ST2.CODIGO =  {0}", 3))
        [select].AppendLine("				AND COALESCE(O2.CODIGO_REGISTRO_INFO,'') <> ''")
        [select].AppendLine("			  ORDER BY ID DESC) AS ENVIO")
        [select].AppendLine(String.Format("WHERE R.ID = {0}", idRegistroESfinge))
        [select].AppendLine(String.Format("AND (OP.CODIGO = {0} OR (OP.CODIGO = {1} AND FL_AGUARDANDO_TRANSMISSAO = -1))", 4, 1))
        ' When no qualifying send exists, ENVIO.ID is NULL, the comparison evaluates to unknown,
        ' and the query returns no rows.
        [select].AppendLine("AND O.ID > ENVIO.ID")
        Return [select].ToString

    End Function

    ''' <summary>
    ''' The situation id is looked up through clsFENRETEC_SituacaoTransmissaoRepository, not written as
    ''' a literal code.
    ''' </summary>
    Friend Shared Sub AtualizaAlteracaoCancelamentoRemessaInexistente(ByVal idRegistroOcorre As Integer)
        ' CShort narrows the looked-up id before formatting, so an id above 32767 raises an
        ' overflow exception.
        clsSQL.Executa(String.Format("UPDATE FENRETEC_REGISTRO_ESFINGE_OCORRE 
                            SET ID_FENRETEC_SITUACAO_TRANSMISSAO = {0} 
                            WHERE ID = {1}", CShort(clsFENRETEC_SituacaoTransmissaoRepository.RetornaId(enuSituacaoTransmissao.SUCESSO)), idRegistroOcorre))
    End Sub

    ''' <summary>
    ''' Removes exactly one occurrence row by its id; T-SQL accepts DELETE without FROM.
    ''' </summary>
    Friend Shared Sub DeletaAlteracaoCancelamentoRemessaInexistente(ByVal idRegistroOcorre As Integer)
        clsSQL.Executa(String.Format("DELETE FENRETEC_REGISTRO_ESFINGE_OCORRE WHERE ID = {0}", idRegistroOcorre))
    End Sub
    ''' <summary>
    ''' Writes the code onto the registro's newest occurrence, which
    ''' RetornaIdUltimaOcorrenciaRegistroEsfinge resolves at call time. It must run after the
    ''' occurrence being sent has been inserted; called earlier, it would write the code onto the
    ''' previous occurrence instead.
    ''' </summary>
    Friend Shared Sub AtualizaCodigoRegistroInfo(ByVal idRegistroESfinge As Integer, ByVal codigoRegistroInfo As String)

        clsSQL.Executa([String].Format("UPDATE FENRETEC_REGISTRO_ESFINGE_OCORRE
                        SET CODIGO_REGISTRO_INFO = {0}
                        WHERE ID = {1}", clsSQL.StringToSQL(codigoRegistroInfo), RetornaIdUltimaOcorrenciaRegistroEsfinge(idRegistroESfinge)))

    End Sub

    ''' <summary>
    ''' Sets the waiting flag of one occurrence to 0, which removes it from both queries above that
    ''' filter on -1.
    ''' </summary>
    Friend Shared Sub AtualizaEnvioAlteracaoCancelamentoRemessaInexistente(ByVal idRegistroOcorre As Integer)
        clsSQL.Executa(String.Format("UPDATE FENRETEC_REGISTRO_ESFINGE_OCORRE SET FL_AGUARDANDO_TRANSMISSAO = 0 WHERE ID = {0}", idRegistroOcorre))
    End Sub

    ''' <summary>
    ''' Dispatches on the sequence value to one or two RetornaAssuntoPosterior calls. Each call
    ''' passes the assunto code to match, the column, join and filter builders, the summary builder,
    ''' and the arguments for the filter builder. The three publication sequences share the default
    ''' publication builders and differ only in assunto code (2, 4 or 7) and publication type. A
    ''' sequence with no Case leaves lista as Nothing, and Nothing is returned.
    ''' </summary>
    Public Shared Function RetornaAssuntosPosteriores(ByVal assuntoParametro As clsAssuntoTransmitido, ByVal assuntoSequencia As enuAssuntoSequenciaTCE) As clsListaAssuntoTransmitidoPosterior

        ' These defaults serve the publication cases; the other cases pass their own AddressOf
        ' delegates inline.
        Dim funcaoCamposDefault As ChamaFuncaoCamposDelegate = AddressOf MontaSqlEventosPosterioresCamposPublicacao
        Dim funcaoJoinsDefault As ChamaFuncaoJoinsDelegate = AddressOf MontaSqlEventosPosterioresJoinPublicacao
        Dim funcaoWhereDefault As ChamaFuncaoWhereDelegate = AddressOf MontaSqlEventosPosterioresWherePublicacao

        Dim lista As clsListaAssuntoTransmitidoPosterior = Nothing
        Select Case assuntoSequencia

            Case enuAssuntoSequenciaTCE.PUBLICACAO_PROCESSO
                lista = RetornaAssuntoPosterior(assuntoParametro, CType(2, enuAssuntoTCE), funcaoCamposDefault, funcaoJoinsDefault, funcaoWhereDefault, AddressOf MontaInfoComplementarPublicacao, New Object() {enuTipoPublicacao.Processo})

            Case enuAssuntoSequenciaTCE.HOMOLOGACAO_LICITACAO
                ' RetornaVazio adds no extra filter, so only the common process, operation,
                ' situation and assunto filters apply.
                lista = RetornaAssuntoPosterior(assuntoParametro, enuAssuntoTCE.HOMOLOGACAO_LICITACAO, AddressOf MontaSqlEventosPosterioresCamposHomolog, AddressOf MontaSqlEventosPosterioresJoinHomolog, AddressOf RetornaVazio, AddressOf MontaInfoComplementarHomolog, Nothing)

            Case enuAssuntoSequenciaTCE.NOVA_PUBLICACAO_HOMOLOGACAO
                lista = RetornaAssuntoPosterior(assuntoParametro, CType(4, enuAssuntoTCE), funcaoCamposDefault, funcaoJoinsDefault, funcaoWhereDefault, AddressOf MontaInfoComplementarPublicacao, New Object() {enuTipoPublicacao.Homologacao})

            Case enuAssuntoSequenciaTCE.OCORRENCIA_LICITACAO
                lista = RetornaAssuntoPosterior(assuntoParametro, enuAssuntoTCE.OCORRENCIA_LICITACAO, AddressOf MontaSqlEventosPosterioresCamposOcorrencia, AddressOf MontaSqlEventosPosterioresJoinOcorrencia, AddressOf RetornaVazio, AddressOf MontaInfoComplementarOcorrencia, Nothing)

            Case enuAssuntoSequenciaTCE.CONTRATOS
                ' Contracts and termos aditivos both query assunto CONTRATOS, and their filter
                ' builders split them on whether ID_TERMOADITIVO is null. A nullable id with no
                ' value boxes to Nothing, which makes the builder skip its id filter.
                lista = RetornaAssuntoPosterior(assuntoParametro, enuAssuntoTCE.CONTRATOS, AddressOf MontaSqlEventosPosterioresCamposContrato, AddressOf MontaSqlEventosPosterioresJoinContrato, AddressOf MontaSqlEventosPosterioresWhereContrato, AddressOf MontaInfoComplementarContrato, New Object() {assuntoParametro.IdContrato})

            Case enuAssuntoSequenciaTCE.TERMO_ADITIVO
                lista = RetornaAssuntoPosterior(assuntoParametro, enuAssuntoTCE.CONTRATOS, AddressOf MontaSqlEventosPosterioresCamposAditivo, AddressOf MontaSqlEventosPosterioresJoinAditivo, AddressOf MontaSqlEventosPosterioresWhereAditivo, AddressOf MontaInfoComplementarAditivo, New Object() {assuntoParametro.IdTermoAditivo})

            Case enuAssuntoSequenciaTCE.NOVA_PUBLICACAO_CONTRATO
                ' Contract republications are queried twice, once per publication type, and
                ' concatenated with the contract rows first. Both lists are newly built, so
                ' AddRange changes only this local result.
                Dim lista1 As clsListaAssuntoTransmitidoPosterior = RetornaAssuntoPosterior(assuntoParametro, CType(7, enuAssuntoTCE), funcaoCamposDefault, funcaoJoinsDefault, funcaoWhereDefault, AddressOf MontaInfoComplementarPublicacao, New Object() {enuTipoPublicacao.Contrato})
                Dim lista2 As clsListaAssuntoTransmitidoPosterior = RetornaAssuntoPosterior(assuntoParametro, CType(7, enuAssuntoTCE), funcaoCamposDefault, funcaoJoinsDefault, funcaoWhereDefault, AddressOf MontaInfoComplementarPublicacao, New Object() {enuTipoPublicacao.TermoAditivo})
                lista = lista1
                lista.AddRange(lista2)

            Case enuAssuntoSequenciaTCE.MEDICAO_CONTRATO
                lista = RetornaAssuntoPosterior(assuntoParametro, enuAssuntoTCE.MEDICAO_CONTRATO, AddressOf MontaSqlEventosPosterioresCamposMedicao, AddressOf MontaSqlEventosPosterioresJoinMedicao, AddressOf RetornaVazio, AddressOf MontaInfoComplementarMedicao, Nothing)

        End Select

        Return lista

    End Function

    ''' <summary>
    ''' Builds the full SQL by invoking the column, join and filter delegates once and handing their
    ''' text to MontaSqlEventosPosterioresComum, then turns each row into an item. The summary
    ''' delegate reads the current row of the open query, so it may read only columns its paired
    ''' column builder selected; for example, DATA_HOMOLOGACAO comes from
    ''' MontaSqlEventosPosterioresCamposHomolog. Every item shares the same assuntoParametro
    ''' instance.
    ''' </summary>
    Private Shared Function RetornaAssuntoPosterior(ByVal assuntoParametro As clsAssuntoTransmitido, _
                                                    ByVal tipoAssunto As enuAssuntoTCE, _
                                                    ByVal funcaoCampos As ChamaFuncaoCamposDelegate, _
                                                    ByVal funcaoJoins As ChamaFuncaoJoinsDelegate, _
                                                    ByVal funcaoWhere As ChamaFuncaoWhereDelegate, _
                                                    ByVal funcaoInfoComplementar As ChamaFuncaoInfoComplementarDelegate, _
                                                    ByVal args As Object()) As clsListaAssuntoTransmitidoPosterior

        Dim lista As New clsListaAssuntoTransmitidoPosterior
        ' args goes only to the filter delegate. Passing Nothing works only with RetornaVazio,
        ' because the other filter builders read args(0).
        Dim [select] = MontaSqlEventosPosterioresComum(assuntoParametro, tipoAssunto, funcaoCampos.Invoke, funcaoJoins.Invoke, funcaoWhere.Invoke(args))
        Using query = New clsQuery([select])
            query.Open()
            query.Iterate(
                Sub()
                    ' The transmission time is stored as text formatted by FmtDataHoraMin,
                    ' matching the String type of the property.
                    lista.Add(New clsAssuntoTransmitidoPosterior With {.Assunto = assuntoParametro, _
                                                                           .DataHoraTransmissao = clsString.FmtDataHoraMin(query.Field("DATA_HORA_TRANSMISSAO").AsDate), _
                                                                           .TipoAssuntoDescricao = query.Field("DESCRICAO_ASSUNTO").AsString, _
                                                                           .Usuario = query.Field("NOME_USUARIO").AsString, _
                                                                           .IdRegistroEsfinge = query.Field("ID_FENRETEC_REGISTRO_ESFINGE").AsInteger, _
                                                                           .CodigoRegistroInfo = query.Field("CODIGO_REGISTRO_INFO").AsString, _
                                                                           .InformacoesComplementares = funcaoInfoComplementar.Invoke(query)})
                End Sub)
        End Using
        Return lista

    End Function

    ''' <summary>
    ''' Filter builder that ignores args and returns no text, for sequences that need only the
    ''' common filters.
    ''' </summary>
    Private Shared Function RetornaVazio(ByVal args As Object()) As String
        Return String.Empty
    End Function
    ''' <summary>
    ''' Common SELECT over the last-occurrence view, aliased O, joined to USUARIO as U; here U is
    ''' the user table, not the derived table used elsewhere. The fixed column list ends with a
    ''' comma, so camposEspecificos must hold at least one column and must not end with a comma.
    ''' whereEspecifico must begin with AND, since it follows the fixed filters.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresComum(ByVal assuntoParametro As clsAssuntoTransmitido, _
                                                            ByVal tipoAssunto As enuAssuntoTCE, _
                                                            ByVal camposEspecificos As String, _
                                                            ByVal joinsEspecificos As String, _
                                                            ByVal whereEspecifico As String) As String

        Dim [select] = New Text.StringBuilder
        [select].AppendLine("SELECT O.ID_FENRETEC_REGISTRO_ESFINGE,")
        [select].AppendLine("	   O.CODIGO_ASSUNTO,")
        [select].AppendLine("	   O.CODIGO_REGISTRO_INFO,")
        [select].AppendLine("	   O.DESCRICAO_ASSUNTO,")
        [select].AppendLine("	   U.NmCompletoUsuario AS NOME_USUARIO,")
        [select].AppendLine("	   O.DATA_HORA_TRANSMISSAO,")
        [select].AppendLine(camposEspecificos)
        [select].AppendLine(" FROM VW_FENRETEC_REGESFINGE_ULT_OCORRE O ")
        [select].AppendLine("INNER JOIN USUARIO U ON U.CdUsuario = O.CODIGO_USUARIO")
        [select].AppendLine(joinsEspecificos)
        [select].AppendLine(String.Format("WHERE O.ID_PROCESSOLICITATORIO = {0}", assuntoParametro.IdProcesso))
        ' IsNothing on these Nullable properties is True when they hold no value, so the contract
        ' and termo filters are added only when the parameter carries those ids.
        If Not IsNothing(assuntoParametro.IdContrato) Then [select].AppendLine(String.Format("  AND O.ID_CONTRATO = {0}", assuntoParametro.IdContrato))
        If Not IsNothing(assuntoParametro.IdTermoAditivo) Then [select].AppendLine(String.Format("  AND O.ID_TERMOADITIVO = {0}", assuntoParametro.IdTermoAditivo))
        ' Only rows with operation code 1 and situation code 3 are listed, for the assunto code
        ' passed in, converted to an integer.
        [select].AppendLine(String.Format("  AND O.CODIGO_TIPO_OPERACAO = {0}", 1))
        [select].AppendLine(String.Format("  AND O.CODIGO_SITUACAO_TRANSMISSAO = {0}", 3))
        [select].AppendLine(String.Format("  AND O.CODIGO_ASSUNTO = {0}", CInt(tipoAssunto)))
        [select].AppendLine(whereEspecifico)
        Return [select].ToString

    End Function

    ''' <summary>
    ''' MontaInfoComplementarPublicacao reads these columns back. The órgão name comes from the
    ''' Fornecedor joined through OrgaoOficialPublicacao.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresCamposPublicacao() As String

        Dim [select] = New Text.StringBuilder
        [select].AppendLine("	   PO.DATA_PUBLICACAO,")
        [select].AppendLine("	   F.nmFantasia AS ORGAO_PUBLICACAO")
        Return [select].ToString
    End Function
    ''' <summary>
    ''' A single column aliased DATA_HOMOLOGACAO, taken from the process that
    ''' MontaSqlEventosPosterioresJoinHomolog joins.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresCamposHomolog() As String

        Return " PL.dtHomologacao as DATA_HOMOLOGACAO"
    End Function


    ''' <summary>
    ''' OC is the occurrence type joined by MontaSqlEventosPosterioresJoinOcorrencia.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresCamposOcorrencia() As String

        Return " OC.DESCRICAO AS OCORRENCIA"


    End Function
    ''' <summary>
    ''' TA comes from a LEFT JOIN in the medição joins, so NUMERO_ADITIVO is NULL for measurements
    ''' that have no termo aditivo.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresCamposMedicao() As String

        Dim [select] = New Text.StringBuilder
        [select].AppendLine("M.DATA_MEDICAO,")
        [select].AppendLine("M.VALOR_MEDICAO,")
        [select].AppendLine("C.dtAnoInstrumentoContratual AS ANO_CONTRATO,")
        [select].AppendLine("C.nrInstrumentoContratual AS NUMERO_CONTRATO,")
        [select].AppendLine("C.cdUnidadeGestora AS UG_CONTRATO,")
        [select].AppendLine("TA.nrTermoAditivo AS NUMERO_ADITIVO")
        Return [select].ToString
    End Function
    ''' <summary>
    ''' DATA_ASSINATURA holds the contract's dtAssinaturaContratada here; the aditivo builder gives
    ''' the same alias to dtTermoAditivo.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresCamposContrato() As String

        Dim [select] = New Text.StringBuilder
        [select].AppendLine("C.dtAnoInstrumentoContratual AS ANO_CONTRATO,")
        [select].AppendLine("C.nrInstrumentoContratual AS NUMERO_CONTRATO,")
        [select].AppendLine("C.cdUnidadeGestora AS UG_CONTRATO,")
        [select].AppendLine("C.dtAssinaturaContratada AS DATA_ASSINATURA")
        Return [select].ToString

    End Function

    Private Shared Function MontaSqlEventosPosterioresCamposAditivo() As String

        Dim [select] = New Text.StringBuilder
        [select].AppendLine("C.dtAnoInstrumentoContratual AS ANO_CONTRATO,")
        [select].AppendLine("C.nrInstrumentoContratual AS NUMERO_CONTRATO,")
        [select].AppendLine("C.cdUnidadeGestora AS UG_CONTRATO,")
        [select].AppendLine("TA.nrTermoAditivo AS NUMERO_ADITIVO,")
        [select].AppendLine("TA.dtTermoAditivo AS DATA_ASSINATURA")
        Return [select].ToString

    End Function

    ''' <summary>
    ''' All five joins are INNER, so a publication missing its type, its official organ or that
    ''' organ's Fornecedor drops out. MontaSqlEventosPosterioresWherePublicacao filters on the alias
    ''' TP.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresJoinPublicacao() As String

        Dim [select] = New Text.StringBuilder
        [select].AppendLine("INNER JOIN PUBLICACAO_ORGAO PO ON PO.ID = O.ID_PUBLICACAO_ORGAO")
        [select].AppendLine("INNER JOIN PUBLICACAO P ON P.ID = PO.ID_PUBLICACAO")
        [select].AppendLine("INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO")
        [select].AppendLine("INNER JOIN OrgaoOficialPublicacao OOP ON OOP.ID = PO.ID_ORGAOOFICIALPUBLICACAO")
        [select].AppendLine("INNER JOIN Fornecedor F ON F.cdFornecedor = OOP.cdFornecedor")
        Return [select].ToString

    End Function
    Private Shared Function MontaSqlEventosPosterioresJoinHomolog() As String
        Return "INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = O.ID_PROCESSOLICITATORIO"
    End Function

    ''' <summary>
    ''' The termo aditivo join is LEFT, so measurements without a termo still appear; the contract
    ''' and measurement joins are INNER.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresJoinMedicao() As String

        Return "INNER JOIN CONTRATO C ON C.PKID = O.ID_CONTRATO
 LEFT JOIN TERMOADITIVO TA ON TA.PKID = O.ID_TERMOADITIVO
INNER JOIN MEDICAO_MANUTENCAO_CONTRATO M ON M.PKID = O.ID_MEDICAO_MANUTENCAO_CONTRATO"

    End Function

    ''' <summary>
    ''' A registro linked to several occurrence types produces one row per type.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresJoinOcorrencia() As String
        Return "INNER JOIN FENRETEC_REG_ESFINGE_TIPO_OCORRE ROC ON ROC.ID_FENRETEC_REGISTRO_ESFINGE = O.ID_FENRETEC_REGISTRO_ESFINGE
INNER JOIN FENRETEC_TIPO_OCORRENCIA OC ON OC.ID = ROC.ID_FENRETEC_TIPO_OCORRENCIA"

    End Function
    Private Shared Function MontaSqlEventosPosterioresJoinContrato() As String

        Return "INNER JOIN CONTRATO C ON C.PKID = O.ID_CONTRATO"
    End Function
    ''' <summary>
    ''' Both joins are INNER, so only registros whose termo aditivo id exists in TERMOADITIVO are
    ''' returned.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresJoinAditivo() As String

        Return "INNER JOIN CONTRATO C ON C.PKID = O.ID_CONTRATO
INNER JOIN TERMOADITIVO TA ON TA.PKID = O.ID_TERMOADITIVO"

    End Function

    ''' <summary>
    ''' args(0) is the enuTipoPublicacao passed by RetornaAssuntosPosteriores; CInt turns it into
    ''' the number compared with TP.CODIGO.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresWherePublicacao(ByVal args() As Object) As String

        Return String.Format(" AND TP.CODIGO = {0}", CInt(args(0)))

    End Function
    ''' <summary>
    ''' IS NULL keeps plain contract registros apart from termo aditivo registros of the same
    ''' assunto. The id filter is added only when args(0) is not Nothing.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresWhereContrato(ByVal args() As Object) As String

        Dim where As New Text.StringBuilder
        where.AppendLine("AND O.ID_TERMOADITIVO IS NULL")
        If Not IsNothing(args(0)) Then where.AppendLine(String.Format("AND O.ID_CONTRATO = {0}", CInt(args(0))))
        Return where.ToString

    End Function
    ''' <summary>
    ''' Mirror of the contract filter: it requires a termo aditivo id and narrows to args(0) when
    ''' one is given.
    ''' </summary>
    Private Shared Function MontaSqlEventosPosterioresWhereAditivo(ByVal args() As Object) As String

        Dim where As New Text.StringBuilder
        where.AppendLine("AND O.ID_TERMOADITIVO IS NOT NULL")
        If Not IsNothing(args(0)) Then where.AppendLine(String.Format("AND O.ID_TERMOADITIVO = {0}", CInt(args(0))))
        Return where.ToString

    End Function

    ''' <summary>
    ''' Reads DATA_PUBLICACAO and ORGAO_PUBLICACAO, both selected by
    ''' MontaSqlEventosPosterioresCamposPublicacao, and formats the date with FmtData.
    ''' </summary>
    Private Shared Function MontaInfoComplementarPublicacao(ByVal query As clsQuery) As String

        Return String.Format("Data de Publicacação: {0}; Órgão de Publicão: {1}", clsString.FmtData(query.Field("DATA_PUBLICACAO").AsDate), query.Field("ORGAO_PUBLICACAO").AsString)

    End Function
    Private Shared Function MontaInfoComplementarOcorrencia(ByVal query As clsQuery) As String

        Return String.Format("Tipo de Ocorrência: {0}", query.Field("OCORRENCIA").AsString)

    End Function

    Private Shared Function MontaInfoComplementarHomolog(ByVal query As clsQuery) As String

        Return String.Format("Data da Homologação/Deliberação Superior: {0}", clsString.FmtData(query.Field("DATA_HOMOLOGACAO").AsDate))

    End Function

    ''' <summary>
    ''' Builds "Contrato: number/year;" and, when NUMERO_ADITIVO is not NULL, appends a dash and
    ''' that number, then adds the UG, measurement date and value. AsIntegerNullable is used only to
    ''' test presence; the number is read again as text. Example: number 12, year 2020 and aditivo 3
    ''' give "Contrato: 12/2020;-3" before the UG part.
    ''' </summary>
    Private Shared Function MontaInfoComplementarMedicao(ByVal query As clsQuery) As String

        Dim numContrato As String = String.Format("Contrato: {0}/{1};", query.Field("NUMERO_CONTRATO").AsString, query.Field("ANO_CONTRATO").AsString)
        If Not IsNothing(query.Field("NUMERO_ADITIVO").AsIntegerNullable) Then numContrato += String.Format("-{0}", query.Field("NUMERO_ADITIVO").AsString)

        Return String.Format("{0}; UG: {1}; Data da Medição: {2}; Valor: {3}", numContrato, clsString.fmtUG(query.Field("UG_CONTRATO").AsShort), clsString.FmtData(query.Field("DATA_MEDICAO").AsDate), clsString.FmtMoeda(query.Field("VALOR_MEDICAO").AsDecimal))

    End Function
    ''' <summary>
    ''' Example: number 12 and year 2020 give "Contrato: 12/2020; UG:" followed by the fmtUG text
    ''' and the signature date from FmtData.
    ''' </summary>
    Private Shared Function MontaInfoComplementarContrato(ByVal query As clsQuery) As String

        Return String.Format("Contrato: {0}/{1}; UG:{2}; Data da Assinatura: {3}", query.Field("NUMERO_CONTRATO").AsString, query.Field("ANO_CONTRATO").AsString, clsString.fmtUG(query.Field("UG_CONTRATO").AsShort), clsString.FmtData(query.Field("DATA_ASSINATURA").AsDate))

    End Function

    ''' <summary>
    ''' Same fields as the contract summary, plus the aditivo number after a dash, as in "Contrato:
    ''' 12/2020-3".
    ''' </summary>
    Private Shared Function MontaInfoComplementarAditivo(ByVal query As clsQuery) As String

        Return String.Format("Contrato: {0}/{1}-{2}; UG:{3}; Assinatura: {4}", query.Field("NUMERO_CONTRATO").AsString, query.Field("ANO_CONTRATO").AsString, query.Field("NUMERO_ADITIVO").AsString, clsString.fmtUG(query.Field("UG_CONTRATO").AsShort), clsString.FmtData(query.Field("DATA_ASSINATURA").AsDate))

    End Function
#End Region


    ''' <summary>
    ''' Loads one registro's FENRETEC_REG_ESFINGE_TIPO_OCORRE rows as DAO objects through
    ''' EnumeraSql, selecting only ID. The enumeration is materialized with ToList and copied into a
    ''' new list, so an empty result gives an empty list.
    ''' </summary>
    Public Shared Function RetornaIdFenreTecRegistroEsfingeTipoOcorre(ByVal idRegistroEsfinge As Integer) As Generic.List(Of clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE)
        Dim lista As New Generic.List(Of clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE)
        Dim [select] = String.Format("
            SELECT ID
            FROM FENRETEC_REG_ESFINGE_TIPO_OCORRE
            WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}
            ", idRegistroEsfinge)

        For Each item As clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE In clsSQL.EnumeraSql(Of clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE)([select]).ToList()
            lista.Add(item)
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Same pattern, applied to the registro's occurrence rows.
    ''' </summary>
    Public Shared Function RetornaIdFenreTecRegistroEsfingeOcorre(ByVal idRegistroEsfinge As Integer) As Generic.List(Of clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE)
        Dim lista As New Generic.List(Of clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE)
        Dim [select] = String.Format("
            SELECT ID 
            FROM FENRETEC_REGISTRO_ESFINGE_OCORRE 
            WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}
            ", idRegistroEsfinge)

        For Each item As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE In clsSQL.EnumeraSql(Of clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE)([select]).ToList()
            lista.Add(item)
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Same pattern, applied to the registros of a process and keyed by ID_PROCESSOLICITATORIO.
    ''' </summary>
    Public Shared Function RetornaIdFenreTecRegistroEsfinge(ByVal idProcessoLicitarorio As Integer) As Generic.List(Of clsDAO_FENRETEC_REGISTRO_ESFINGE)
        Dim lista As New Generic.List(Of clsDAO_FENRETEC_REGISTRO_ESFINGE)
        Dim [select] = String.Format("
            SELECT ID 
            FROM FENRETEC_REGISTRO_ESFINGE
            WHERE ID_PROCESSOLICITATORIO = {0}
            ", idProcessoLicitarorio)

        For Each item As clsDAO_FENRETEC_REGISTRO_ESFINGE In clsSQL.EnumeraSql(Of clsDAO_FENRETEC_REGISTRO_ESFINGE)([select]).ToList()
            lista.Add(item)
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Retorna um assunto para pode fazer a comparação das alterações em relação ao último evento transmitido com sucesso que é sempre o evento posterior
    ''' </summary>
    Public Shared Function RetornaAssuntoComparacao(ByVal idRegistroEsfinge As Integer) As clsAssuntoTransmitido

        ' Loads the registro's process, contract and termo ids and its assunto code, returning
        ' Nothing when the registro does not exist. The result feeds RetornaAssuntosPosteriores,
        ' whose sequence enum has a TERMO_ADITIVO value, so the assunto is mapped onto the
        ' sequence below.
        Using query = New clsQuery
            query.Append("SELECT R.ID_PROCESSOLICITATORIO, ")
            query.Append("       R.ID_CONTRATO,")
            query.Append("       R.ID_TERMOADITIVO,")
            query.Append("       A.CODIGO AS CODIGO_ASSUNTO")
            query.Append("  FROM FENRETEC_REGISTRO_ESFINGE R")
            query.Append(" INNER JOIN FENRETEC_ASSUNTO A ON A.ID = R.ID_FENRETEC_ASSUNTO")
            query.Append(String.Format(" WHERE R.ID = {0}", idRegistroEsfinge))
            query.Open()
            If query.Empty Then Return Nothing
            Dim assunto = query.Field("CODIGO_ASSUNTO").AsEnum(Of enuAssuntoTCE)
            Dim retorno = New clsAssuntoTransmitido With {.IdRegistroEsfinge = idRegistroEsfinge, _
                                                          .IdProcesso = query.Field("ID_PROCESSOLICITATORIO").AsInteger, _
                                                          .IdContrato = query.Field("ID_CONTRATO").AsIntegerNullable, _
                                                          .IdTermoAditivo = query.Field("ID_TERMOADITIVO").AsIntegerNullable}
            ' A CONTRATOS registro with a termo id becomes TERMO_ADITIVO. An assunto numerically
            ' above CONTRATOS is shifted up by one, and any other assunto keeps its number.
            ' Example: an assunto two above CONTRATOS maps to the sequence value three above
            ' CONTRATOS' number.
            If assunto = enuAssuntoTCE.CONTRATOS AndAlso Not IsNothing(retorno.IdTermoAditivo) Then
                retorno.TipoAssunto = enuAssuntoSequenciaTCE.TERMO_ADITIVO
            ElseIf CByte(assunto) > CType(enuAssuntoTCE.CONTRATOS, Byte) Then
                retorno.TipoAssunto = CType(CByte(assunto) + 1, enuAssuntoSequenciaTCE)
            Else
                retorno.TipoAssunto = CType(assunto, enuAssuntoSequenciaTCE)
            End If
            Return retorno
        End Using

    End Function

#Region "Classes Auxiliares"

    ''' <summary>
    ''' Result of the event lookups. When no row matches, it may carry only the PENDENTE default
    ''' from RetornaUltimoEventoTransmissao, with ids 0 and strings Nothing.
    ''' </summary>
    Public Class clsEventoTransmitido
        Public Property IdRegistroEsfinge As Integer
        Public Property IdRegistroEsfingeOcorre As Integer
        Public Property CodigoRegistroInfo As String
        Public Property SituacaoTransmissao As enuSituacaoTransmissao
        Public Property TipoOperacao As enuTipoOperacao
        Public Property Json As String
    End Class

    ''' <summary>
    ''' One órgão publication and its date, as listed by RetornaListaIdsPublicacaoOrgao.
    ''' </summary>
    Public Class clsPublicacaoOrgao
        Public Property idPublicacaoOrgao As Integer
        Public Property dataPublicacao As Date
    End Class

    ''' <summary>
    ''' Describes an event with fields that mirror the registro and its occurrence; clsComplemento
    ''' holds the extra publication, suspension, measurement and occurrence data.
    ''' </summary>
    Public Class clsAssuntoEsfinge

        Public Sub New()
        End Sub

        ''' <summary>
        ''' IDTCESCRegistroEsfingeOcorre and CodigoStatusRetorno are not set by this constructor and
        ''' keep their defaults.
        ''' </summary>
        Public Sub New(ByVal iDTCESCRegistroEsfinge As Integer, _
                       ByVal codigoUnidadeGestora As Integer, _
                       ByVal codigoFenretecEvento As enuAssuntoTCE, _
                       ByVal codigoControleRetorno As String, _
                       ByVal codigoRegistroInfo As String, _
                       ByVal codigoTipoOperacao As enuTipoOperacao, _
                       ByVal codigoSituacaoTransmissao As enuSituacaoTransmissao, _
                       ByVal idProcessolicitatorio As Nullable(Of Integer), _
                       ByVal idContrato As Nullable(Of Integer), _
                       ByVal idTermoaditivo As Nullable(Of Integer), _
                       ByVal dataHoraGeracao As Date, _
                       ByVal dataHoraTransmissao As Nullable(Of Date), _
                       ByVal jsonEnvio As String, _
                       ByVal jsonRetorno As String, _
                       ByVal justificativaAltExc As String, _
                       ByVal complemento As clsComplemento)
            Me.IDTCESCRegistroEsfinge = iDTCESCRegistroEsfinge
            Me.CodigoUnidadeGestora = codigoUnidadeGestora
            Me.CodigoFenretecEvento = codigoFenretecEvento
            Me.CodigoControleRetorno = codigoControleRetorno
            Me.CodigoRegistroInfo = codigoRegistroInfo
            Me.CodigoTipoOperacao = codigoTipoOperacao
            Me.CodigoSituacaoTransmissao = codigoSituacaoTransmissao
            ' A comparison with a Nullable that has no value yields Nothing, which If treats as
            ' False, so the property stays Nothing for a missing id and also for 0 or negative
            ' ids.
            If idProcessolicitatorio > 0 Then Me.IdProcessolicitatorio = idProcessolicitatorio
            Me.IdContrato = idContrato
            Me.IdTermoaditivo = idTermoaditivo
            Me.JsonEnvio = jsonEnvio
            Me.JsonRetorno = jsonRetorno
            Me.Complemento = complemento
            Me.DataHoraGeracao = dataHoraGeracao
            ' Without a value, the property keeps Date's default, since the property is not
            ' nullable.
            If dataHoraTransmissao.HasValue Then Me.DataHoraTransmissao = dataHoraTransmissao.Value
            Me.JustificativaAltExc = justificativaAltExc
        End Sub

        Public Property IDTCESCRegistroEsfinge As Integer
        Public Property IDTCESCRegistroEsfingeOcorre As Integer
        Public Property CodigoUnidadeGestora As Integer
        Public Property CodigoControleRetorno As String
        Public Property CodigoFenretecEvento As enuAssuntoTCE
        Public Property CodigoRegistroInfo As String
        Public Property CodigoTipoOperacao As enuTipoOperacao
        Public Property CodigoSituacaoTransmissao As enuSituacaoTransmissao
        Public Property IdProcessolicitatorio As Nullable(Of Integer)
        Public Property IdContrato As Nullable(Of Integer)
        Public Property IdTermoaditivo As Nullable(Of Integer)
        Public Property JsonEnvio As String
        Public Property CodigoStatusRetorno As String
        Public Property JsonRetorno As String
        Public Property JustificativaAltExc As String
        Public Property DataHoraGeracao As Date
        Public Property DataHoraTransmissao As Date
        Public Property Complemento As clsComplemento

        ''' <summary>
        ''' True only for OCORRENCIA_LICITACAO events whose occurrence type is one of the two listed
        ''' types. AndAlso prevents Complemento from being read for other assuntos, but for an
        ''' ocorrência event Complemento must not be Nothing.
        ''' </summary>
        Friend Function OcorrenciaComRetransmissao() As Boolean
            Return CodigoFenretecEvento = enuAssuntoTCE.OCORRENCIA_LICITACAO AndAlso _
                   (Complemento.TipoOcorrencia = enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO Or _
                    Complemento.TipoOcorrencia = enuTipoOcorrencia.CORRECAO_HOMOLOGACAO)
        End Function

        Public Class clsComplemento

            Public Sub New(ByVal idPublicacao As Nullable(Of Integer), _
                           ByVal idPublicacaoOrgao As Nullable(Of Integer), _
                           ByVal idSuspensaoProcesso As Nullable(Of Integer), _
                           ByVal idMedicaoManutencaoContrato As Nullable(Of Integer), _
                           ByVal tipoOcorrencia As enuTipoOcorrencia, _
                           ByVal dataSituacaoObra As Nullable(Of Date))
                Me.IdPublicacao = idPublicacao
                Me.IdPublicacaoOrgao = idPublicacaoOrgao
                Me.IdSuspensaoProcesso = idSuspensaoProcesso
                Me.IdMedicaoManutencaoContrato = idMedicaoManutencaoContrato
                Me.TipoOcorrencia = tipoOcorrencia
                Me.DataSituacaoObra = dataSituacaoObra
            End Sub

            Public Property IdPublicacao As Nullable(Of Integer)
            Public Property IdPublicacaoOrgao As Nullable(Of Integer)
            Public Property IdSuspensaoProcesso As Nullable(Of Integer)
            Public Property IdMedicaoManutencaoContrato As Nullable(Of Integer)
            Public Property TipoOcorrencia As enuTipoOcorrencia
            Public Property DataSituacaoObra As Nullable(Of Date)

        End Class

    End Class

    ''' <summary>
    ''' Typed list of events; it adds no members.
    ''' </summary>
    Public Class clsListaEventosEsfinge
        Inherits Generic.List(Of clsAssuntoEsfinge)
    End Class

    ''' <summary>
    ''' RetornaProcessoReduzido fills this object; the edital number reflects a LEFT JOIN, so it may
    ''' come from a missing complement row.
    ''' </summary>
    Public Class clsProcessoLicitatorioReduzido

        Public Sub New(ByVal anoProcesso As Short, ByVal numeroProcesso As Integer, ByVal numeroEditalEsfinge As String)
            Me.AnoProcesso = anoProcesso
            Me.NumeroProcesso = numeroProcesso
            Me.NumeroEditalEsfinge = numeroEditalEsfinge
        End Sub

        Public Property AnoProcesso As Short
        Public Property NumeroProcesso As Integer
        Public Property NumeroEditalEsfinge As String

    End Class

    ''' <summary>
    ''' Identifies the registro whose later events are listed. When set, the nullable ids add
    ''' contract and termo filters in MontaSqlEventosPosterioresComum.
    ''' </summary>
    Public Class clsAssuntoTransmitido
        Public Property IdRegistroEsfinge As Integer
        Public Property TipoAssunto As enuAssuntoSequenciaTCE
        Public Property IdProcesso As Integer
        Public Property IdContrato As Nullable(Of Integer)
        Public Property IdTermoAditivo As Nullable(Of Integer)
    End Class

    ''' <summary>
    ''' One row of the later-events list. DataHoraTransmissao is preformatted text, and
    ''' InformacoesComplementares is the summary built by the sequence's info delegate.
    ''' </summary>
    Public Class clsAssuntoTransmitidoPosterior
        Public Property Assunto As clsAssuntoTransmitido
        Public Property TipoAssuntoDescricao As String
        Public Property Usuario As String
        Public Property DataHoraTransmissao As String
        Public Property InformacoesComplementares As String
        Public Property IdRegistroEsfinge As Integer
        Public Property CodigoRegistroInfo As String
    End Class

    Public Class clsListaAssuntoTransmitidoPosterior
        Inherits Generic.List(Of clsAssuntoTransmitidoPosterior)
    End Class

    ''' <summary>
    ''' Signatures of the builders that RetornaAssuntoPosterior invokes: the column and join
    ''' builders take nothing, the filter builder takes the args array, and the summary builder
    ''' reads the current row of the open query.
    ''' </summary>
    Private Delegate Function ChamaFuncaoCamposDelegate() As String
    Private Delegate Function ChamaFuncaoInfoComplementarDelegate(ByVal query As clsQuery) As String
    Private Delegate Function ChamaFuncaoJoinsDelegate() As String
    Private Delegate Function ChamaFuncaoWhereDelegate(ByVal args As Object()) As String

#End Region

End Class
