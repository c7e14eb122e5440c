' Reads and writes rows of the CONTABILIZACAO_FILA table, building each statement as concatenated
' SQL text and running it on the caller's DAODatabase through supConsultaSQL, supExecutaSQL,
' supValorSQL or supExisteSQL. Single-row reads use CamposContabilizacaoFila and MapToModel. The
' filtered monitoring search and the pending-by-date search join the movement and accounting-fact
' tables and map extra columns onto each ContabilizacaoFila. Removal deletes dependent
' CONTABILIZACAO_EVENTOS rows before the queue row, and RemoverPorNrLancamento looks up the ID and
' then reuses Remover.
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Utils.PropriedadesComputador


''' <summary>
''' Holds no fields; every method receives the DAODatabase it runs against from the caller.
''' </summary>
Public Class ContabilizacaoFilaDao
    Implements IContabilizacaoFilaDao

#Region "Metodos"

    ''' <summary>
    ''' Appends the ID condition to the base SELECT and passes the recordset to MapToModel, which
    ''' returns Nothing when no row matches and closes the recordset in both cases.
    ''' </summary>
    Function ObterPorId(id As Integer, db As DAODatabase) As ContabilizacaoFila Implements IContabilizacaoFilaDao.ObterPorId
        Dim rs As DAORecordset = Nothing
        Dim sSql As New AutoStringBuilder

        supConsultaSQL(CamposContabilizacaoFila() & " WHERE ID = " & id, 512, db, rs)
        Return MapToModel(rs, db)
    End Function
    ''' <summary>
    ''' Returns a single code, which still works inside the IN (...) list that ObterPorFiltros wraps
    ''' around it.
    ''' </summary>
    Private Function FatoContabilEmpenho() As String
        Return FatoContabilEnum.EMPENHO
    End Function

    ''' <summary>
    ''' Joins six codes with ", " so the result can go straight into an SQL IN list in the priority
    ''' CASE.
    ''' </summary>
    Private Function FatoContabilLiquidacao() As String
        '82 - REEMBOLSO (PARCELAMENTO) - D ou GP
        '83 - ENCARGO. TRANSIT DIRE / INDIR - D ou GP
        Return FatoContabilEnum.LIQ_11 & ", " & FatoContabilEnum.LIQ_24 & ", " &
               FatoContabilEnum.LIQ_26 & ", " & FatoContabilEnum.LIQ_57 & ", " &
               FatoContabilEnum.REEMBOLSO_PARCELAMENTO_D_OU_GP & ", " & FatoContabilEnum.ENCARGO_TRANSIT_DIRE_INDIR_D_OU_GP
    End Function

    ''' <summary>
    ''' Payment codes, joined the same way for the IN list that selects PRIORIDADE_PAGAMENTO.
    ''' </summary>
    Private Function FatoContabilPagamento() As String
        Return FatoContabilEnum.PAG_PREV & ", " & FatoContabilEnum.PAG_038 & ", " &
               FatoContabilEnum.PAG_INDEVIDO_INSS & ", " & FatoContabilEnum.PAG_TRANSIT_DIRE_INDIR
    End Function

    ''' <summary>
    ''' Collection codes; these are tested before payment, liquidation and commitment in the
    ''' priority CASE.
    ''' </summary>
    Private Function FatoContabilArrecadacao() As String
        Return FatoContabilEnum.ARRECADACAO_549 & ", " & FatoContabilEnum.ARR_DIVBEN_563 & ", " &
               FatoContabilEnum.ARR_DIVBEN_564 & ", " & FatoContabilEnum.ARR_DIVBEN_565
    End Function

    ''' <summary>
    ''' Builds an inner query over the queue, movement, fact and configuration tables and wraps it
    ''' as the derived table FILA. This lets the outer query filter and sort on the computed
    ''' PRIORIDADE alias, and optionally cap the row count with TOP.
    ''' </summary>
    Function ObterPorFiltros(filtroPrincipal As FiltroPrincipal, filtroSecundario As FiltroSecundario, db As DAODatabase) As ICollection(Of ContabilizacaoFila) Implements IContabilizacaoFilaDao.ObterPorFiltros
        Dim rs As DAORecordset = Nothing
        Dim str As New AutoStringBuilder()
        Dim dataHora As Date
        Dim clausulaStatus As String = ""
        ' Applied after every table reference in this query, so either all of them read with
        ' NOLOCK or none do.
        Dim clausulaNoLock As String = If(filtroPrincipal.IncluiClausulaNolock, "(NOLOCK)", "")

        ' A zero or negative total means no cap; for example, 100 yields SELECT TOP (100) * FROM (
        ' ... ) FILA.
        If filtroPrincipal.TotalRegistros > 0 Then
            str = " SELECT TOP (" & filtroPrincipal.TotalRegistros & ") * FROM ("
        Else
            str = " SELECT * FROM ("
        End If
        str &= " SELECT "
        str &= " CF.ID, "
        str &= " CF.UNIDADE_GESTORA, "
        str &= " CF.DATA_INCLUSAO, "
        str &= " CF.DATA_MOVIMENTO, "
        ' Replaces a null conclusion date with an empty string converted to the column type, so a
        ' null never reaches the mapper for this column.
        str &= " ISNULL(CF.DATA_CONCLUSAO,'') AS DATA_CONCLUSAO, "
        str &= " CF.STATUS, "
        str &= " CF.LANCAMENTO, "
        str &= " CF.DADOS_LANCAMENTO, "
        str &= " CF.FATO_CONTABIL, "
        str &= " CF.EXERCICIO ,"
        str &= " CF.CD_USUARIO,"
        str &= " CF.DS_USUARIO,"
        str &= " M.idSistema ,"
        str &= " FC.nmFatoContabil DESCRICAO_FATO_CONTABIL ,"
        str &= " M.vlMovimento VALOR_MOVIMENTO,"
        str &= " M.cdDespesa DESPESA,"
        str &= " M.cdReceita RECEITA, "
        str &= " M.nrEmpenho EMPENHO, "
        str &= " M.idEmpenho TIPO_EMPENHO, "
        str &= " M.dtAnoEmissao ANO_EMISSAO_EMPENHO, "
        ' Any movement with idEstorno above zero is labelled a reversal ("Estorno"); zero or
        ' negative is "Original".
        str &= " (CASE WHEN M.idEstorno > 0 THEN 'Estorno' ELSE 'Original' END) MOVIMENTO, "
        ' Priority is chosen in a fixed order: the AdmRes system, then GestaoPessoas, then the
        ' collection, payment, liquidation and commitment fact lists, then the default. So a
        ' GestaoPessoas movement with a payment fact gets PRIORIDADE_GP, because the system tests
        ' come first.
        str &= " (CASE WHEN M.idSistema = " & SiafemWebSystemsEnum.AdmRes & " THEN CFC.PRIORIDADE_AR ELSE "
        str &= "       (CASE WHEN M.idSistema = " & SiafemWebSystemsEnum.GestaoPessoas & " THEN CFC.PRIORIDADE_GP ELSE "
        str &= $"             (CASE WHEN CF.FATO_CONTABIL IN ({FatoContabilArrecadacao()}) THEN CFC.PRIORIDADE_ARRECADACAO ELSE "
        str &= $"                   (CASE WHEN CF.FATO_CONTABIL IN ({FatoContabilPagamento()}) THEN CFC.PRIORIDADE_PAGAMENTO ELSE "
        str &= $"                         (CASE WHEN CF.FATO_CONTABIL IN ({FatoContabilLiquidacao()}) THEN CFC.PRIORIDADE_LIQUIDACAO ELSE "
        str &= $"                               (CASE WHEN CF.FATO_CONTABIL IN ({FatoContabilEmpenho()}) THEN CFC.PRIORIDADE_EMPENHO ELSE "
        str &= "      CFC.PRIORIDADE_DEMAIS_FATOS "
        ' Six END keywords close the six nested CASE expressions opened above.
        str &= " END) END) END) END) END) END) PRIORIDADE "
        str &= $" FROM CONTABILIZACAO_FILA CF {clausulaNoLock}"
        ' DbMovimento is written directly before the alias M with no space between, so the
        ' supplied value has to end in a separator for the alias to parse.
        str &= $"     INNER JOIN {filtroPrincipal.DbMovimento}M {clausulaNoLock}"
        str &= "        ON M.cdUnidadeGestora = CF.UNIDADE_GESTORA "
        str &= "       AND M.nrSequencia=CF.LANCAMENTO "

        ' Revenue table is joined only when a revenue code or revenue-nature filter is given.
        ' Being an inner join, it also drops movements whose cdReceita has no match.
        If filtroPrincipal.Receita <> 0 Or filtroSecundario.NaturezaReceita <> String.Empty Then
            str &= $" INNER JOIN {filtroSecundario.DbReceita} Receita {clausulaNoLock}"
            str &= "         ON Receita.cdReceita = M.cdReceita "
        End If

        ' Expense table follows the same rule, keyed on the expense code or expense-nature filter.
        If filtroPrincipal.Despesa <> 0 Or filtroSecundario.NaturezaDespesa <> String.Empty Then
            str &= $" INNER JOIN {filtroSecundario.DbDespesa} Despesa {clausulaNoLock}"
            str &= "         ON Despesa.cdDespesa = M.cdDespesa "
        End If

        str &= $"     INNER JOIN PPAFatoContabil FC {clausulaNoLock}"
        str &= "        ON FC.cdFatoContabil = CF.FATO_CONTABIL"
        ' The priority CASE reads its values from this table, and every queue row is paired with
        ' every configuration row.
        str &= $"     CROSS JOIN CONFIGURACAO_FILA_CONTABILIZACAO CFC {clausulaNoLock}"
        ' Three modes. 9999 adds WHERE 1=1, so all later conditions can start with AND. 9998 joins
        ' the unit table and keeps institution types 1, 2 and 7. Any other value filters to that
        ' single unit.
        If filtroPrincipal.UnidadeGestora = 9999 Then  'Se 9999, sem filtro de unidade gestora
            str &= " WHERE 1=1 "
        ElseIf filtroPrincipal.UnidadeGestora = 9998 Then 'Se 9998, seleciona somente as OrgaoSuperior
            str &= " INNER JOIN " & filtroPrincipal.DbUnidadeGestora & " UN " & clausulaNoLock & " ON (UN.cdUnidadeGestora = CF.UNIDADE_GESTORA)"
            str &= " WHERE UN.idTipoInstituicao IN (1,2,7)"
        Else
            str &= " WHERE CF.UNIDADE_GESTORA = " & filtroPrincipal.UnidadeGestora
        End If

        ' Monta clausula de status
        If filtroPrincipal.Status IsNot Nothing Then
            ' Only values defined in StatusContabilizacaoEnum are kept, so undefined numbers are
            ' silently skipped; for example, {0, 2, 99} builds "0, 2, ".
            For Each it As StatusContabilizacaoEnum In filtroPrincipal.Status
                If [Enum].IsDefined(GetType(StatusContabilizacaoEnum), it) Then
                    clausulaStatus &= it & ", "
                End If
            Next
        End If

        ' Strips the trailing ", ", so "0, 2, " becomes AND STATUS IN( 0, 2). A null or
        ' all-undefined list adds no status condition.
        If (Not String.IsNullOrEmpty(clausulaStatus)) AndAlso clausulaStatus.EndsWith(", ") Then
            clausulaStatus = Mid(clausulaStatus, 1, Len(clausulaStatus) - 2)
            str &= $" AND STATUS IN( {clausulaStatus})"
        End If

        If filtroPrincipal.Lancamento <> 0 Then
            ' A non-empty LancamentoVinculado is appended verbatim in place of the equality test,
            ' so it must carry its own leading AND.
            If String.IsNullOrEmpty(filtroPrincipal.LancamentoVinculado) Then
                str &= " AND LANCAMENTO = " & filtroPrincipal.Lancamento
            Else
                str &= filtroPrincipal.LancamentoVinculado
            End If
        End If

        If filtroPrincipal.Exercicio <> 0 Then
            str &= " AND EXERCICIO = " & filtroPrincipal.Exercicio
        End If

        ' Date.MinValue marks an unset bound for each of the four date filters.
        If filtroPrincipal.DataInclusaoInicial > Date.MinValue Then
            str &= " AND DATA_INCLUSAO >= " & fugAjustaConsultaSQLComDataHora(filtroPrincipal.DataInclusaoInicial)
        End If

        If filtroPrincipal.DataInclusaoFinal > Date.MinValue Then
            ' The final inclusion date becomes an exclusive bound on the following day. For a
            ' final date at midnight of day 10, anything included at any time on day 10 passes and
            ' day 11 at 00:00 does not.
            str &= " AND DATA_INCLUSAO <  " & fugAjustaConsultaSQLComDataHora(DateAdd(DateInterval.Day, 1, filtroPrincipal.DataInclusaoFinal))
        End If

        If filtroPrincipal.DataMovimentoInicial > Date.MinValue Then
            ' Movement dates are formatted without time and both bounds are inclusive.
            str &= " AND DATA_MOVIMENTO >= " & fugAjustaConsultaSQLComData(filtroPrincipal.DataMovimentoInicial)
        End If

        If filtroPrincipal.DataMovimentoFinal > Date.MinValue Then
            str &= " AND DATA_MOVIMENTO <= " & fugAjustaConsultaSQLComData(filtroPrincipal.DataMovimentoFinal)
        End If

        ' Empenho holds a complete SQL condition, which is appended after AND.
        If (Not String.IsNullOrEmpty(filtroPrincipal.Empenho)) Or Int(Val(filtroPrincipal.Empenho)) > 0 Then
            str &= " AND " & filtroPrincipal.Empenho & " "
        End If

        ' Equality on the movement's expense code. When non-zero, the Despesa join above is also
        ' present.
        If filtroPrincipal.Despesa <> 0 Then
            str &= " AND M.cdDespesa = " & filtroPrincipal.Despesa
        End If

        If filtroPrincipal.Receita <> 0 Then
            str &= " AND M.cdReceita = " & filtroPrincipal.Receita
        End If
        ' Each non-empty secondary filter is a ready-made condition string appended after AND;
        ' empty ones add nothing.
        If filtroSecundario IsNot Nothing Then
            If Not String.IsNullOrEmpty(filtroSecundario.NaturezaReceita) Then
                str &= " AND " & filtroSecundario.NaturezaReceita
            End If

            If Not String.IsNullOrEmpty(filtroSecundario.NaturezaDespesa) Then
                str &= " AND " & filtroSecundario.NaturezaDespesa
            End If

            If Not String.IsNullOrEmpty(filtroSecundario.FonteRecurso) Then
                str &= " AND " & filtroSecundario.FonteRecurso
            End If

            If Not String.IsNullOrEmpty(filtroSecundario.CodigoAplicacao) Then
                str &= " AND " & filtroSecundario.CodigoAplicacao
            End If

            If Not String.IsNullOrEmpty(filtroSecundario.FatoContabil) Then
                str &= " AND " & filtroSecundario.FatoContabil
            End If

            If Not String.IsNullOrEmpty(filtroSecundario.SistemaOrigem) Then
                str &= " AND " & filtroSecundario.SistemaOrigem
            End If

            If Not String.IsNullOrEmpty(filtroSecundario.UsuarioSistema) Then
                str &= " AND " & filtroSecundario.UsuarioSistema
            End If
        End If
        ' Closes the derived table so the outer WHERE and ORDER BY can use the PRIORIDADE alias.
        str &= " ) FILA "
        dataHora = Date.Now
        ' From Monday to Friday, strictly after 06:00 and strictly before 18:00 local time, only
        ' rows with PRIORIDADE below 4 are returned. On Wednesday at 10:00 the filter applies; at
        ' exactly 18:00 or on Saturday all priorities come back.
        If dataHora.DayOfWeek > DayOfWeek.Sunday AndAlso dataHora.DayOfWeek < DayOfWeek.Saturday Then
            If dataHora > dataHora.Date.AddHours(6) Then
                If dataHora < dataHora.Date.AddHours(18) Then
                    str &= " WHERE PRIORIDADE < 4 "
                End If
            End If
        End If
        ' Movement date sorts first, so an older movement with priority 5 still precedes a newer
        ' one with priority 1; priority only breaks ties within a date.
        str &= " ORDER BY DATA_MOVIMENTO, PRIORIDADE, DATA_INCLUSAO, LANCAMENTO"
        supConsultaSQL(str, 512, db, rs)

        ' MapToListModel returns an empty collection when nothing matches.
        Return MapToListModel(rs)
    End Function

    ''' <summary>
    ''' Inserts one queue row with DATA_CONCLUSAO set to Date.MaxValue; Atualizar skips that same
    ''' value. DS_USUARIO comes from UsuarioLogado, not from obj.
    ''' </summary>
    Function Adicionar(obj As ContabilizacaoFila, db As DAODatabase) As ContabilizacaoFila Implements IContabilizacaoFilaDao.Adicionar
        Dim strInsert As New AutoStringBuilder()

        strInsert &= "INSERT INTO CONTABILIZACAO_FILA (" &
                "UNIDADE_GESTORA, " &
                "DATA_INCLUSAO, " &
                "DATA_MOVIMENTO, " &
                "DATA_CONCLUSAO, " &
                "STATUS, " &
                "LANCAMENTO, " &
                "DADOS_LANCAMENTO, " &
                "FATO_CONTABIL, " &
                "EXERCICIO, " &
                "CD_USUARIO, " &
                "DS_USUARIO" &
                ") " &
                "VALUES (" & obj.UnidadeGestora & "," &
                fugAjustaConsultaSQLComDataHora(obj.DataInclusao) & "," &
                fugAjustaConsultaSQLComData(obj.DataMovimento) & "," &
                fugAjustaConsultaSQLComData(Date.MaxValue) & "," &
                obj.Status & "," &
                obj.Lancamento & "," &
                fugAjustaConsultaSQLComString(obj.DadosLancamento) & "," &
                obj.FatoContabil & "," &
                obj.Exercicio & "," &
                obj.UsuarioLog & "," &
                fugAjustaConsultaSQLComString(UsuarioLogado) & ") "

        ' Failure is reported through sugRepassaMensagemExcecao. The generated ID is not read
        ' back, so the returned obj keeps whatever Id it had.
        If Not supExecutaSQL(strInsert, 0, db) Then
            sugRepassaMensagemExcecao("Não foi possível inserir as informações na fila de contabilização")
        End If

        Return obj
    End Function

    Function Atualizar(obj As ContabilizacaoFila, db As DAODatabase) As ContabilizacaoFila Implements IContabilizacaoFilaDao.Atualizar
        Dim sSql As New AutoStringBuilder()

        sSql &= "UPDATE CONTABILIZACAO_FILA SET "
        ' Conclusion date is written only when set and not the Date.MaxValue placeholder; it is
        ' formatted date-only as mm/dd/yyyy between #, so any time part is dropped. STATUS is
        ' always written.
        If (obj.DataConclusao <> Nothing) And (obj.DataConclusao <> Date.MaxValue) Then
            sSql &= "DATA_CONCLUSAO = #" & VB6Methods.Format6(obj.DataConclusao, "mm/dd/yyyy", 0, 0) & "#, "
        End If
        sSql &= "STATUS = " & obj.Status
        sSql &= " WHERE ID = " & obj.Id
        ' Unlike Adicionar, a failed update throws instead of returning.
        If supExecutaSQL(sSql, 0, db) Then
            Return obj
        Else
            Throw New Exception("Erro ao atualizar a fila de contabilização")
        End If

    End Function

    ''' <summary>
    ''' Deletes the event rows first and then the queue row. If the event delete reports failure,
    ''' the queue row is left in place and False is returned.
    ''' </summary>
    Function Remover(id As Integer, db As DAODatabase) As Boolean Implements IContabilizacaoFilaDao.Remover
        If supExecutaSQL((New AutoStringBuilder() & ("DELETE FROM CONTABILIZACAO_EVENTOS WHERE ID_CONTABILIZACAO_FILA = " & id)).ToString(), 0, db) Then
            Return supExecutaSQL(New AutoStringBuilder() & ("DELETE FROM CONTABILIZACAO_FILA WHERE ID = " & id), 0, db)
        Else
            Return False
        End If
    End Function

    Function RemoverPorNrLancamento(nrLancamento As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Boolean Implements IContabilizacaoFilaDao.RemoverPorNrLancamento
        Dim lngIdContabilizacaoFila As Integer

        ' supValorSQL yields 0 when no queue row has this unit and entry number.
        lngIdContabilizacaoFila = supValorSQL((New AutoStringBuilder() & "SELECT ID AS idContabilizacaoFila FROM CONTABILIZACAO_FILA" &
            (" WHERE UNIDADE_GESTORA = " & cdUnidadeGestora) &
            (" AND LANCAMENTO = " & nrLancamento)).ToString(), 512, db, "idContabilizacaoFila", 0)

        ' Zero means there is nothing to remove, which counts as success and returns True.
        If lngIdContabilizacaoFila <> 0 Then
            Return Remover(lngIdContabilizacaoFila, db)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Base SELECT for single-row reads; it carries only the constructor columns, which MapToModel
    ''' reads.
    ''' </summary>
    Private Function CamposContabilizacaoFila() As String
        Return New AutoStringBuilder() _
        & "SELECT " _
        & "CF.ID, " _
        & "CF.UNIDADE_GESTORA, " _
        & "CF.DATA_INCLUSAO, " _
        & "CF.DATA_MOVIMENTO, " _
        & "CF.DATA_CONCLUSAO, " _
        & "CF.STATUS, " _
        & "CF.LANCAMENTO, " _
        & "CF.DADOS_LANCAMENTO, " _
        & "CF.FATO_CONTABIL, " _
        & "CF.EXERCICIO, " _
        & "CF.CD_USUARIO" _
        & " FROM CONTABILIZACAO_FILA CF "
    End Function

    ''' <summary>
    ''' Reads at most the first row and closes the recordset in both branches. Unlike MapToListModel
    ''' it does not check for a Nothing recordset.
    ''' </summary>
    Private Function MapToModel(recordSet As DAORecordset, db As DAODatabase) As ContabilizacaoFila
        If Not recordSet.EOF Then
            Dim obj = New ContabilizacaoFila(recordSet.Item("UNIDADE_GESTORA").Value, recordSet.Item("DATA_INCLUSAO").Value, recordSet.Item("DATA_MOVIMENTO").Value, recordSet.Item("DATA_CONCLUSAO").Value, recordSet.Item("STATUS").Value, recordSet.Item("LANCAMENTO").Value, recordSet.Item("DADOS_LANCAMENTO").Value, recordSet.Item("FATO_CONTABIL").Value, recordSet.Item("EXERCICIO").Value, recordSet.Item("CD_USUARIO").Value) With {.Id = recordSet.Item("ID").Value}
            recordSet.Close()

            Return obj
        Else
            recordSet.Close()
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Mapeia dados para pesquisa de monitoria
    ''' </summary>
    Private Function MapToListModel(recordSet As DAORecordset) As ICollection(Of ContabilizacaoFila)
        ' Starts empty, so a Nothing recordset or no rows yields an empty collection rather than
        ' Nothing.
        Dim items As ICollection(Of ContabilizacaoFila) = New List(Of ContabilizacaoFila)

        If recordSet IsNot Nothing Then
            Do Until recordSet.EOF
                Dim obj = New ContabilizacaoFila(recordSet.Item("UNIDADE_GESTORA").Value,
                                recordSet.Item("DATA_INCLUSAO").Value,
                                recordSet.Item("DATA_MOVIMENTO").Value,
                                recordSet.Item("DATA_CONCLUSAO").Value,
                                recordSet.Item("STATUS").Value,
                                recordSet.Item("LANCAMENTO").Value,
                                recordSet.Item("DADOS_LANCAMENTO").Value,
                                recordSet.Item("FATO_CONTABIL").Value,
                                recordSet.Item("EXERCICIO").Value,
                                recordSet.Item("CD_USUARIO").Value) With {.Id = recordSet.Item("ID").Value}

                ' These column names match the aliases produced by ObterPorFiltros, so this mapper
                ' fits only that query's column set.
                obj.DescricaoFatoContabil = recordSet.Item("DESCRICAO_FATO_CONTABIL").Value
                obj.Despesa = recordSet.Item("DESPESA").Value
                obj.Empenho = recordSet.Item("EMPENHO").Value
                obj.Receita = recordSet.Item("RECEITA").Value
                obj.IdSistema = recordSet.Item("IdSistema").Value
                obj.TipoEmpenho = recordSet.Item("TIPO_EMPENHO").Value
                obj.ValorMovimento = recordSet.Item("VALOR_MOVIMENTO").Value
                obj.DtAnoEmissaoEmpenho = recordSet.Item("ANO_EMISSAO_EMPENHO").Value
                obj.Movimento = recordSet.Item("MOVIMENTO").Value
                obj.dsUsuario = recordSet.Item("DS_USUARIO").Value
                items.Add(obj)

                recordSet.MoveNext()
            Loop
            recordSet.Close()
        End If
        Return items
    End Function

    ''' <summary>
    ''' Verifica se existe contabilização com data de inclusao MENOR ou IGUAL ao parâmetro dataLimite e status
    ''' diferente de 1 e 3.
    ''' Se encontrado nenhum registro, retorna FALSO
    ''' Caso contrário, retorna VERDADEIRO
    ''' </summary>
    ''' <param name="ug">Unidade gestora</param>
    ''' <param name="dataLimite">Data limite para verificação</param>
    ''' <param name="db">Conexão com o banco de dados.</param>
    Function UgPossuiContabilizacaoPendente(ug As Short,
                                            dataLimite As DateTime,
                                            db As DAODatabase) As Boolean _
        Implements IContabilizacaoFilaDao.UgPossuiContabilizacaoPendente


        ' dataLimite is rendered with the current culture's short date and parsed as style 103
        ' (dd/mm/yyyy). The comparison is against midnight of that day, so a row included at 09:00
        ' on the limit day is not counted.
        Dim sSql As New AutoStringBuilder()
        sSql &= "SELECT UNIDADE_GESTORA FROM CONTABILIZACAO_FILA" &
                " WHERE UNIDADE_GESTORA = " & ug &
                "   AND DATA_INCLUSAO <= convert(datetime,'" & dataLimite.ToShortDateString() & "', 103)" &
                "   AND STATUS NOT IN (1,3)"

        ' True as soon as any matching row exists.
        Return supExisteSQL(sSql, 512, db)
    End Function

    ''' <summary>
    ''' Retorna o status na fila associada ao usuário no Exercicio informado. Caso não encontrado, retorna o status 1.
    ''' </summary>
    ''' <param name="parUsuario">Código do usuario</param>
    ''' <param name="parExercicio">Ano</param>
    ''' <param name="parDataBasePPA">Db de conexão</param>
    Public Function ObterStatusContabilizacaoPendenteUsuario(parUsuario As Short, parExercicio As Short, parDataBasePPA As VBLibrary.DAODatabase) As StatusContabilizacaoEnum Implements IContabilizacaoFilaDao.ObterStatusContabilizacaoPendenteUsuario
        Dim SQL As String
        Dim itemRetorno As StatusContabilizacaoEnum

        ' Considers only statuses 0 and 2, highest first, so 2 wins when the user has both.
        SQL = "SELECT TOP 1 STATUS FROM CONTABILIZACAO_FILA (NOLOCK)"
        SQL &= " WHERE CD_USUARIO = " & parUsuario
        SQL &= "   AND EXERCICIO = " & parExercicio
        SQL &= "   AND STATUS IN (0,2)"
        SQL &= "   ORDER BY STATUS DESC"
        ' Falls back to status 1 when no row matches.
        itemRetorno = CType(supValorSQL(SQL, 512, parDataBasePPA, "STATUS", CType(1, StatusContabilizacaoEnum)), StatusContabilizacaoEnum)

        Return itemRetorno
    End Function

    ''' <summary>
    ''' Retorna as contabilizações da fila com data de movimento até a data limite e status diferente de 1 e 3.
    ''' </summary>
    ''' <param name="consolidado">Se verdadeiro, carrega base de todas as unidades gestoras. Caso falso, filtra por parâmetro listaUg</param>
    ''' <param name="listaUg">String com a lista de unidade gestora</param>
    ''' <param name="dataLimite">Data máxima da timestamp a ser verificado</param>
    ''' <param name="dbMovimento">Nome do db de movimentação</param>
    ''' <param name="db">Database de banco de dados</param>
    Public Function ObterUgsComContabilizacaoPendente(consolidado As Boolean, listaUg As String, dataLimite As Date, dbMovimento As String, db As DAODatabase) As ICollection(Of ContabilizacaoFila) Implements IContabilizacaoFilaDao.ObterUgsComContabilizacaoPendente

        ' Maps each row with the constructor columns plus the fact description and movement value;
        ' the date-style caveat of UgPossuiContabilizacaoPendente applies to DATA_MOVIMENTO here.
        Dim rs As DAORecordset = Nothing
        Dim itens As ICollection(Of ContabilizacaoFila) = New List(Of ContabilizacaoFila)
        Dim sSql As New AutoStringBuilder()
        Dim obj As ContabilizacaoFila

        sSql = "SELECT "
        sSql &= "CF.ID, "
        sSql &= "CF.UNIDADE_GESTORA, "
        sSql &= "CF.DATA_INCLUSAO, "
        sSql &= "CF.DATA_MOVIMENTO, "
        sSql &= "CF.DATA_CONCLUSAO, "
        sSql &= "CF.STATUS, "
        sSql &= "CF.LANCAMENTO, "
        sSql &= "CF.DADOS_LANCAMENTO, "
        sSql &= "CF.FATO_CONTABIL, "
        sSql &= "CF.EXERCICIO, "
        sSql &= "CF.CD_USUARIO,"
        sSql &= "FC.nmFatoContabil DESCRICAO_FATO_CONTABIL , "
        sSql &= "M.vlMovimento VALOR_MOVIMENTO "
        sSql &= " FROM CONTABILIZACAO_FILA CF"
        ' dbMovimento is joined to the alias M with no space, as in ObterPorFiltros.
        sSql &= "     INNER JOIN " & dbMovimento & "M"
        sSql &= "        ON M.cdUnidadeGestora = CF.UNIDADE_GESTORA"
        sSql &= "       AND M.nrSequencia = CF.LANCAMENTO "
        sSql &= "     INNER JOIN PPAFatoContabil FC"
        sSql &= "        ON FC.cdFatoContabil = CF.FATO_CONTABIL"
        sSql &= " WHERE CF.DATA_MOVIMENTO <= convert(datetime,'" & dataLimite.ToShortDateString() & "', 103)"
        sSql &= "   AND CF.STATUS NOT IN (1,3)"

        ' listaUg follows IN verbatim, so it must supply its own parentheses, for example "(10,
        ' 20)".
        If Not consolidado Then
            sSql &= "   AND UNIDADE_GESTORA IN " & listaUg
        End If

        supConsultaSQL(sSql, 512, db, rs)
        If rs IsNot Nothing Then
            Do Until rs.EOF
                obj = New ContabilizacaoFila(rs.Item("UNIDADE_GESTORA").Value,
                                            rs.Item("DATA_INCLUSAO").Value,
                                            rs.Item("DATA_MOVIMENTO").Value,
                                            rs.Item("DATA_CONCLUSAO").Value,
                                            rs.Item("STATUS").Value,
                                            rs.Item("LANCAMENTO").Value,
                                            rs.Item("DADOS_LANCAMENTO").Value,
                                            rs.Item("FATO_CONTABIL").Value,
                                            rs.Item("EXERCICIO").Value,
                                            rs.Item("CD_USUARIO").Value) With {.Id = rs.Item("ID").Value}

                obj.DescricaoFatoContabil = rs.Item("DESCRICAO_FATO_CONTABIL").Value
                obj.ValorMovimento = rs.Item("VALOR_MOVIMENTO").Value
                itens.Add(obj)
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        Return itens

    End Function

    ''' <summary>
    ''' Only suppresses finalization; the class holds no resources of its own.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
