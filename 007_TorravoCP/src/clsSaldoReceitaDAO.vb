' Reads revenue balances ("saldo de receita") from the movement database and returns them as
' SULibrary containers or as SQL text. Most methods concatenate a SELECT over
' DATAVIEW_SALDO_RECEITA, run it through supCreateRecordset, LoadFromSQL or supConsultaSQL against
' the shared glbDatabaseMvto/glbDatabaseMvtoODBC connections, and hand the rows back through a
' ByRef container. funRetornaCamposSelect supplies the shared aggregate column list for the
' per-list and per-revenue queries, and funMontaSqlBcteFinanceiro supplies an optional
' closing-status filter. The two balance-sheet reader methods load level-based revenue totals. The
' two "Total" methods then take those containers, plus expense containers built elsewhere, and
' derive one-row summary containers from them.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.InterfaceToForms
''' <summary>
''' Declares no fields, so an instance keeps no state between calls; every query is built only from
''' the arguments and the global connection and prefix variables.
''' </summary>
Public Class clsSaldoReceitaDAO

    ''' <summary>
    ''' Has nothing to prepare and always reports success, so callers can treat it as a no-op step
    ''' in their initialisation sequence.
    ''' </summary>
    Public Function Inicializar() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Builds only the SELECT and column part of a query; the caller must append FROM
    ''' DATAVIEW_SALDO_RECEITA aliased as SaldoReceita, its WHERE and, when parRetornarDadosReceita
    ''' is True, a GROUP BY on the six Receita columns. Columns named "Ano" have no date test of
    ''' their own, so they cover whatever date range the caller's WHERE allows. The other movement
    ''' columns are limited to parDataInicio through parDataFim.
    ''' </summary>
    Private Function funRetornaCamposSelect(parRetornarDadosReceita As Boolean, parDataInicio As Date, parDataFim As Date) As String
        Dim locSQLSelect As String = ""

        locSQLSelect = "                SELECT "
        ' The six identifying columns end with a bare comma so that the first aggregate column can
        ' follow them directly. When the flag is False, the query returns only aggregates and
        ' yields a single total row.
        If (parRetornarDadosReceita) Then
            locSQLSelect &= "                Receita.cdReceita  "
            locSQLSelect &= "              , Receita.cdunidadegestora"
            locSQLSelect &= "              , Receita.cdfonterecurso"
            locSQLSelect &= "              , Receita.cdAplicacao"
            locSQLSelect &= "              , Receita.cdNaturezaReceita"
            locSQLSelect &= "              , Receita.idNaturezaReceita"
            locSQLSelect &= "              , "
        End If
        ' Forecast values (OI = initial, RR = re-estimate) are summed with no date or
        ' movement-type test, so they reflect every row the caller's WHERE keeps.
        locSQLSelect &= "               COALESCE(SUM(vlOI_ReceitaMenosEstorno),0) AS vlPrevisaoInicialReceitaBruta"
        locSQLSelect &= "              ,COALESCE(SUM(vlOI_DedTotalMenosEstorno),0) AS vlPrevisaoInicialDeducoes"
        locSQLSelect &= "              ,COALESCE(SUM(vlOI_ReceitaTotalLiquido),0) AS vlPrevisaoInicialReceitaLiquida"
        locSQLSelect &= "              ,COALESCE(SUM(vlRR_ReceitaMenosEstorno),0) AS vlReestimativaReceitaBruta"
        locSQLSelect &= "              ,COALESCE(SUM(vlRR_DedTotalMenosEstorno),0) AS vlReestimativaDeducao"
        locSQLSelect &= "              ,COALESCE(SUM(vlRR_ReceitaTotalLiquido),0) AS vlReestimativaReceitaLiquida"
        ' The updated forecast is the initial net value plus the re-estimate net value, summed row
        ' by row inside one SUM.
        locSQLSelect &= "              ,COALESCE(SUM(vlOI_ReceitaTotalLiquido + vlRR_ReceitaTotalLiquido),0) AS vlPrevisaoAtualizadaReceita"
        ' The type codes are spliced in as numeric literals, so the SQL reads "IN (473 ,474)".
        ' This year-to-date reversal column is bounded only by parDataFim, not by parDataInicio.
        locSQLSelect &= "    ,COALESCE(SUM(CASE WHEN cdTipoMovimento IN (" & 473
        locSQLSelect &= "                                      ," & 474 & ") AND dtMovimento <= " & funSQLAjustaData(parDataFim)
        ' Reversal amounts are multiplied by -1 so the column reports the opposite sign of the
        ' stored value; a stored -100 is reported as 100.
        locSQLSelect &= "              THEN vlReceitaArrecadadaBruta * -1 "
        locSQLSelect &= "              ELSE 0 END),0) AS vlEstornoArrecadacaoAno "
        ' Gross collection for the period counts only movement type 472 rows dated from
        ' parDataInicio to parDataFim inclusive. Other types add 0 through the ELSE branch.
        locSQLSelect &= "    ,COALESCE(SUM(CASE WHEN cdTipoMovimento = " & 472 & " AND dtMovimento BETWEEN " & funSQLAjustaData(parDataInicio)
        locSQLSelect &= "                                                                                                       AND " & funSQLAjustaData(parDataFim)
        locSQLSelect &= "              THEN vlReceitaArrecadadaBruta "
        locSQLSelect &= "              ELSE 0 END),0) AS vlArrecadacaoReceitaBruta "
        locSQLSelect &= "    ,COALESCE(SUM(CASE WHEN cdTipoMovimento IN (" & 473
        locSQLSelect &= "                                      ," & 474 & ") AND dtMovimento BETWEEN " & funSQLAjustaData(parDataInicio)
        locSQLSelect &= "                                                                                                      AND " & funSQLAjustaData(parDataFim)
        locSQLSelect &= "              THEN vlReceitaArrecadadaBruta * -1 "
        locSQLSelect &= "              ELSE 0 END),0) AS vlEstornoArrecadacao "
        ' Period deductions take type 474 rows but exclude those whose cdHistoricoSistema is also
        ' 474. The reversal columns above still count every type 474 row.
        locSQLSelect &= "    ,COALESCE(SUM(CASE WHEN cdTipoMovimento = " & 474 & " AND cdHistoricoSistema <> " & 474
        locSQLSelect &= "                                                                               AND dtMovimento BETWEEN " & funSQLAjustaData(parDataInicio)
        locSQLSelect &= "                                                                                                   AND " & funSQLAjustaData(parDataFim)
        locSQLSelect &= "              THEN vlDedTotal "
        locSQLSelect &= "              ELSE 0 END),0) AS vlDeducaoReceita "
        locSQLSelect &= "    ,COALESCE(SUM(CASE WHEN cdTipoMovimento = " & 475 & " AND dtMovimento BETWEEN " & funSQLAjustaData(parDataInicio)
        locSQLSelect &= "                                                                                                          AND " & funSQLAjustaData(parDataFim)
        locSQLSelect &= "              THEN vlDedTotal * -1 "
        locSQLSelect &= "              ELSE 0 END),0) AS vlEstornoDeducao "
        ' Net collection for the period has no movement-type test, so every row in the date range
        ' adds its vlReceitaArrecadadaLiquida.
        locSQLSelect &= "    ,COALESCE(SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(parDataInicio) & " AND " & funSQLAjustaData(parDataFim)
        locSQLSelect &= "              THEN vlReceitaArrecadadaLiquida "
        locSQLSelect &= "              ELSE 0 END),0) AS vlArrecadacaoReceitaLiquida "
        ' The year variants repeat the period formulas without the date test, relying on the
        ' caller's "dtmovimento <= parDataFim" condition to bound them.
        locSQLSelect &= "    ,COALESCE(SUM(CASE WHEN cdTipoMovimento = " & 472 & " "
        locSQLSelect &= "              THEN vlReceitaArrecadadaBruta "
        locSQLSelect &= "              ELSE 0 END),0) AS vlArrecadacaoReceitaBrutaAno"
        locSQLSelect &= "    ,COALESCE(SUM(CASE WHEN cdTipoMovimento = " & 474 & " AND cdHistoricoSistema <> " & 474
        locSQLSelect &= "              THEN vlDedTotal "
        locSQLSelect &= "              ELSE 0 END),0) AS vlDeducaoReceitaAno "
        locSQLSelect &= "    ,COALESCE(SUM(CASE WHEN cdTipoMovimento = " & 475
        locSQLSelect &= "              THEN vlDedTotal * -1 "
        locSQLSelect &= "              ELSE 0 END),0) AS vlEstornoDeducaoReceitaAno "

        locSQLSelect &= "    ,COALESCE(SUM(vlReceitaArrecadadaLiquida),0) as vlArrecadacaoReceitaLiquidaAno"
        ' ValorPrevisao adds the net forecast, the seven forecast deductions and the seven
        ' realised deductions as separate SUMs. In SQL, a single NULL SUM makes the whole
        ' expression NULL, and the outer COALESCE then reports the column as 0.
        locSQLSelect &= "              , COALESCE(SUM(SaldoReceita.vlReceitaPrevistaLiquida) + "
        locSQLSelect &= "                      (SUM(SaldoReceita.vlPrevDedRenuncia) + "
        locSQLSelect &= "                       SUM(SaldoReceita.vlPrevDedRestituicao) + "
        locSQLSelect &= "                       SUM(SaldoReceita.vlPrevDedDescontoConcedido) + "
        locSQLSelect &= "                       SUM(SaldoReceita.vlPrevDedCompensacao) + "
        locSQLSelect &= "                       SUM(SaldoReceita.vlPrevDedOutrasDeducoes) + "
        locSQLSelect &= "                       SUM(SaldoReceita.vlPrevDedFUNDEB) + "
        locSQLSelect &= "                       SUM(SaldoReceita.vlPrevDedRetificacao)) + "
        locSQLSelect &= "                      SUM(SaldoReceita.vlDedRenuncia) + "
        locSQLSelect &= "                      SUM( SaldoReceita.vlDedRestituicao)+ "
        locSQLSelect &= "                      SUM( SaldoReceita.vlDedDescontoConcedido) + "
        locSQLSelect &= "                      SUM( SaldoReceita.vlDedCompensacao ) + "
        locSQLSelect &= "                      SUM( SaldoReceita.vlDedOutrasDeducoes ) + "
        locSQLSelect &= "                      SUM( SaldoReceita.vlDedFUNDEB ) + "
        locSQLSelect &= "                      SUM( SaldoReceita.vlDedRetificacao ), 0) AS ValorPrevisao "
        ' ValorPrevDed is the forecast-deduction group alone, with the same all-or-nothing
        ' COALESCE behaviour as ValorPrevisao.
        locSQLSelect &= "             , COALESCE((SUM(SaldoReceita.vlPrevDedRenuncia) + "
        locSQLSelect &= "                         SUM(SaldoReceita.vlPrevDedRestituicao) + "
        locSQLSelect &= "                         SUM(SaldoReceita.vlPrevDedDescontoConcedido) + "
        locSQLSelect &= "                         SUM(SaldoReceita.vlPrevDedCompensacao) + "
        locSQLSelect &= "                         SUM(SaldoReceita.vlPrevDedOutrasDeducoes) + "
        locSQLSelect &= "                         SUM(SaldoReceita.vlPrevDedFUNDEB) + "
        locSQLSelect &= "                         SUM(SaldoReceita.vlPrevDedRetificacao)),0) AS ValorPrevDed "
        locSQLSelect &= "             , COALESCE(SUM(SaldoReceita.vlReceitaPrevistaLiquida ),0) AS ValorTotalPrevisao "
        ' IIF turns rows outside the period into 0 before summing. For example, a row dated just
        ' after parDataFim adds nothing here but still counts in ValorArrecadadoAno below.
        locSQLSelect &= "             , COALESCE(SUM(IIF(saldoreceita.dtmovimento BETWEEN " & funSQLAjustaData(parDataInicio) & " AND " & funSQLAjustaData(parDataFim) & ", "
        locSQLSelect &= "                                SaldoReceita.vlReceitaArrecadadaLiquida + "
        locSQLSelect &= "                                (SaldoReceita.vlDedRenuncia + "
        locSQLSelect &= "                                 SaldoReceita.vlDedRestituicao + "
        locSQLSelect &= "                                 SaldoReceita.vlDedDescontoConcedido + "
        locSQLSelect &= "                                 SaldoReceita.vlDedCompensacao + "
        locSQLSelect &= "                                 SaldoReceita.vlDedOutrasDeducoes + "
        locSQLSelect &= "                                 SaldoReceita.vlDedFUNDEB + "
        locSQLSelect &= "                                 SaldoReceita.vlDedRetificacao),  0)),0) AS ValorArrecadado"
        locSQLSelect &= "             , COALESCE(SUM(IIF(saldoreceita.dtmovimento BETWEEN " & funSQLAjustaData(parDataInicio) & " AND " & funSQLAjustaData(parDataFim) & ", "
        locSQLSelect &= "                                (SaldoReceita.vlDedRenuncia + "
        locSQLSelect &= "                                 SaldoReceita.vlDedRestituicao + "
        locSQLSelect &= "                                 SaldoReceita.vlDedDescontoConcedido + "
        locSQLSelect &= "                                 SaldoReceita.vlDedCompensacao + "
        locSQLSelect &= "                                 SaldoReceita.vlDedOutrasDeducoes + "
        locSQLSelect &= "                                 SaldoReceita.vlDedFUNDEB + "
        locSQLSelect &= "                                 SaldoReceita.vlDedRetificacao),  0)),0) AS ValorDeducoes"
        ' The period net collection without deductions, so ValorArrecadado minus
        ' ValorTotalArrecadado equals ValorDeducoes for the same rows.
        locSQLSelect &= "             , COALESCE(SUM(IIF(saldoreceita.dtmovimento BETWEEN " & funSQLAjustaData(parDataInicio) & " AND " & funSQLAjustaData(parDataFim) & ", "
        locSQLSelect &= "                                SaldoReceita.vlReceitaArrecadadaLiquida,  0)),0) AS ValorTotalArrecadado"
        ' Year-to-date counterparts of the three period columns above. They have no IIF, so every
        ' row passing the caller's WHERE contributes.
        locSQLSelect &= "             , COALESCE(SUM(SaldoReceita.vlReceitaArrecadadaLiquida + (SaldoReceita.vlDedRenuncia + "
        locSQLSelect &= "                                                                       SaldoReceita.vlDedRestituicao + "
        locSQLSelect &= "                                                                       SaldoReceita.vlDedDescontoConcedido + "
        locSQLSelect &= "                                                                       SaldoReceita.vlDedCompensacao + "
        locSQLSelect &= "                                                                       SaldoReceita.vlDedOutrasDeducoes + "
        locSQLSelect &= "                                                                       SaldoReceita.vlDedFUNDEB + "
        locSQLSelect &= "                                                                       SaldoReceita.vlDedRetificacao)),0) AS ValorArrecadadoAno"
        locSQLSelect &= "             , COALESCE(SUM((SaldoReceita.vlDedRenuncia + "
        locSQLSelect &= "                             SaldoReceita.vlDedRestituicao + "
        locSQLSelect &= "                             SaldoReceita.vlDedDescontoConcedido + "
        locSQLSelect &= "                             SaldoReceita.vlDedCompensacao + "
        locSQLSelect &= "                             SaldoReceita.vlDedOutrasDeducoes + "
        locSQLSelect &= "                             SaldoReceita.vlDedFUNDEB + "
        locSQLSelect &= "                             SaldoReceita.vlDedRetificacao)),0) AS ValorDeducoesAno"
        locSQLSelect &= "             , COALESCE(SUM(SaldoReceita.vlReceitaArrecadadaLiquida),0) AS ValorTotalArrecadadoAno"
        Return locSQLSelect
    End Function

    ''' <summary>
    ''' Returns one aggregate row per revenue, grouped by the Receita identifying columns, for the
    ''' codes in parListaReceitas, with movements up to parDataFim. The result goes to
    ''' parContainerDadosSaldoReceita only on success. Any exception returns False and leaves the
    ''' caller's container untouched.
    ''' </summary>
    Public Function ObterSaldoPorListaDeReceitas(ByRef parContainerDadosSaldoReceita As SULibrary.clsContainer, parFiltro As clsFiltro, parListaReceitas As String, parDataInicio As Date, parDataFim As Date, parUnidadeGestora As objGrupoUnidadeGestora, locCondicoesAdicionaisSQL As String) As Boolean
        Try
            Dim locSQlWhere As String = ""
            Dim locSQLSelect As String = ""
            Dim locDAORecordset As DAORecordset
            Dim locContainerDadosSaldoReceita As clsContainer

            ' True asks for the Receita key columns, which is why this method must end with the
            ' matching GROUP BY.
            locSQLSelect = funRetornaCamposSelect(True, parDataInicio, parDataFim)
            locSQLSelect &= "        FROM DATAVIEW_SALDO_RECEITA SaldoReceita "
            locSQLSelect &= "  INNER JOIN DATAVIEW_RECEITA Receita"
            locSQLSelect &= "          ON Receita.cdreceita = SaldoReceita.cdreceita"

            ' For direct administration, UnidadeGestora is joined so the institution-type filter
            ' further down can reference it.
            If parUnidadeGestora.AdministracaoDireta Then
                locSQLSelect &= " INNER JOIN UnidadeGestora "
                locSQLSelect &= "         ON Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            End If

            ' This AND extends whichever ON clause was appended last. With the UnidadeGestora join
            ' present it becomes part of that join's condition; otherwise it belongs to the
            ' Receita join.
            locSQLSelect &= "         AND Receita.cdunidadegestora = SaldoReceita.cdunidadegestora"
            ' parListaReceitas is inserted verbatim inside the parentheses, so it must already be
            ' a comma-separated list of revenue codes, such as "10,11,12".
            locSQLSelect &= "       WHERE SaldoReceita.cdReceita IN (" & parListaReceitas & ")"
            locSQLSelect &= "         AND SaldoReceita.dtmovimento <= " & funSQLAjustaData(parDataFim)

            ' AdministracaoDireta is tested first, so when it is set the Consolidado flag is
            ' ignored. A consolidated group gets no unit filter at all.
            If parUnidadeGestora.AdministracaoDireta Then
                locSQLSelect &= "      AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
            ElseIf Not parUnidadeGestora.Consolidado Then
                ' The group's inGrupoUnidadeGestora text follows IN with no added parentheses, so
                ' it must supply its own, as in "(1,2)".
                locSQLSelect &= "      AND Receita.cdUnidadeGestora IN " & parUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' The additional conditions are appended raw after the WHERE. The caller must start
            ' them with " AND " or another operator for the SQL to stay valid.
            If Not String.IsNullOrEmpty(locCondicoesAdicionaisSQL) Then
                locSQLSelect &= locCondicoesAdicionaisSQL
            End If

            ' The deduction-type and legal-basis filters from parFiltro are appended in this order
            ' after the caller's conditions and before GROUP BY.
            locSQLSelect &= parFiltro.fugRetornaSQLFiltroTipoDeducao()
            locSQLSelect &= parFiltro.fugRetornaSQLFiltroFundamentoLegal("SaldoReceita", "ID_FUNDAMENTO_LEGAL")

            ' These six columns must match those emitted by funRetornaCamposSelect(True); any
            ' column added there must be added here too.
            locSQLSelect &= "    GROUP BY Receita.cdReceita  "
            locSQLSelect &= "             , Receita.cdunidadegestora"
            locSQLSelect &= "             , Receita.cdfonterecurso"
            locSQLSelect &= "             , Receita.cdAplicacao"
            locSQLSelect &= "             , Receita.cdNaturezaReceita"
            locSQLSelect &= "             , Receita.idNaturezaReceita"

            ' A failed recordset creation returns False before a container is built, so the ByRef
            ' argument keeps its previous value.
            If Not supCreateRecordset(locSQLSelect, Nothing, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, locDAORecordset) Then Return False

            locContainerDadosSaldoReceita = New clsContainer()
            ' The recordset rows are copied into a new container, so the recordset can be closed
            ' right after without losing the data.
            locContainerDadosSaldoReceita.LoadFromRecordset(locDAORecordset, False)

            parContainerDadosSaldoReceita = locContainerDadosSaldoReceita
            locDAORecordset.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the single aggregate row for one revenue and unit, covering movements up to
    ''' parDataFim. Period columns use parDataInicio. When the closing filter is set, only rows with
    ''' the matching idBcteFinanceiro are kept.
    ''' </summary>
    Public Function ObterSaldoPorReceita(ByRef parContainerDadosSaldoReceita As SULibrary.clsContainer, parReceita As clsReceita, parDataInicio As Date, parDataFim As Date, Optional parFiltroTipoEncerramento As enuFiltroTipoRegistro = enuFiltroTipoRegistro.enuFiltroTipoRegistro_Nenhum) As Boolean
        Dim locDAORecordset As DAORecordset
        Dim loccontainerDadosSaldoReceita As clsContainer
        Dim locSqlSelect As String = ""

        ' Any runtime error jumps to TrataErro. The function's value has not been set by then, so
        ' it returns False.
        On Error GoTo TrataErro

        ' False omits the key columns, and no GROUP BY is added, so the query yields exactly one
        ' row of totals.
        locSqlSelect = funRetornaCamposSelect(False, parDataInicio, parDataFim)
        locSqlSelect &= "        FROM DATAVIEW_SALDO_RECEITA SaldoReceita "
        locSqlSelect &= "       WHERE SaldoReceita.cdReceita = " & parReceita.ReceitaId
        locSqlSelect &= "         AND SaldoReceita.cdUnidadeGestora = " & parReceita.UnidadeGestora
        locSqlSelect &= "         AND SaldoReceita.dtmovimento <= " & funSQLAjustaData(parDataFim)

        ' Only positive enum values add the closing filter; the default Nenhum value leaves all
        ' rows in.
        If parFiltroTipoEncerramento > 0 Then
            locSqlSelect &= "      AND " & funMontaSqlBcteFinanceiro(parFiltroTipoEncerramento)
        End If

        'cria recordset
        If Not supCreateRecordset(locSqlSelect, Nothing, glbDatabaseMvto, _
                                            glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, locDAORecordset) Then
            ' Leaving here returns False because the function value is still unset.
            Exit Function
        End If

        'carrega informações do recordset para o container
        loccontainerDadosSaldoReceita = New clsContainer()
        loccontainerDadosSaldoReceita.LoadFromRecordset(locDAORecordset, False)

        parContainerDadosSaldoReceita = loccontainerDadosSaldoReceita

        'fecha o recordset após finalizar o uso
        locDAORecordset.Close()

        ' Success falls through into TrataErro too; clearing the local there does not affect the
        ' container already handed to the caller.
        ObterSaldoPorReceita = True

TrataErro:
        loccontainerDadosSaldoReceita = Nothing
    End Function

    ''' <summary>
    ''' Lists, per revenue and unit, net revenue values (TipoReceita 1) and FUNDEB deduction values
    ''' (TipoReceita 2) for movements dated from parDataInicio to parDataFim inclusive. Both come
    ''' from one UNION query.
    ''' </summary>
    Public Function ObterSaldoPorUnidadeGestora(ByRef parContainerDadosSaldoReceita As SULibrary.clsContainer, parListaUGs As String, parDataInicio As Date, parDataFim As Date, Optional parFiltroTipoEncerramento As enuFiltroTipoRegistro = enuFiltroTipoRegistro.enuFiltroTipoRegistro_Nenhum) As Boolean
        Dim locDAORecordset As DAORecordset
        Dim loccontainerDadosSaldoReceita As clsContainer
        Dim locSqlSelect As String = ""

        On Error GoTo TrataErro

        ' Parentheses are stripped so the list can be wrapped in exactly one pair below; "(1,2)"
        ' and "1,2" both become "IN (1,2)".
        parListaUGs = Replace(parListaUGs, "(", "")
        parListaUGs = Replace(parListaUGs, ")", "")

        ' The application code from the PPA database function is converted to text and split into
        ' its first three and last four characters. A returned value of 1234567 gives "123" and
        ' "4567".
        Dim locAplicacaoProgramacao As String = "LEFT(Convert(VARCHAR, " & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(cdaplicacao)),3)"
        Dim locCodigoDetalhamentoProgramacao As String = "RIGHT(Convert(VARCHAR, " & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(cdaplicacao)),4)"

        locSqlSelect = " SELECT SaldoReceita.cdReceita cdReceita "
        locSqlSelect &= "  ,cdNaturezaReceita "
        locSqlSelect &= "  ,cdUnidadeGestora "
        locSqlSelect &= "  ,cdFonteRecurso "
        locSqlSelect &= "  , " & locAplicacaoProgramacao & " AS CodigoEspecificacaoFonteDestinacaoRecursos "
        locSqlSelect &= "  , " & locCodigoDetalhamentoProgramacao & " AS CodigoDetalhamentoFonteDestinacaoRecursos "
        ' The constant TipoReceita marks which half of the UNION produced a row, since both halves
        ' share the same column names.
        locSqlSelect &= "  ,1 as TipoReceita "
        locSqlSelect &= "  ,COALESCE(SUM(vlOI_ReceitaTotalLiquido), 0) AS PrevisaoInicial "
        locSqlSelect &= "  ,COALESCE(SUM(vlOI_ReceitaTotalLiquido + vlRR_ReceitaTotalLiquido), 0) AS PrevisaoAtualizada "
        locSqlSelect &= "  ,COALESCE(SUM(vlReceitaArrecadadaLiquida), 0) AS ValorArrecadado "
        locSqlSelect &= " FROM DATAVIEW_SALDO_RECEITA SaldoReceita "
        locSqlSelect &= " WHERE SaldoReceita.cdUnidadeGestora IN (" & parListaUGs & ") "
        ' Unlike the per-revenue queries, this uses a closed date range, so earlier movements are
        ' excluded from every value, including the forecasts.
        locSqlSelect &= "     AND SaldoReceita.dtmovimento BETWEEN " & funSQLAjustaData(parDataInicio) & " AND " & funSQLAjustaData(parDataFim)
        locSqlSelect &= " GROUP BY SaldoReceita.cdReceita "
        locSqlSelect &= "  ,cdNaturezaReceita "
        locSqlSelect &= "  ,cdUnidadeGestora "
        locSqlSelect &= "  ,cdFonteRecurso "
        ' The grouping also includes cdFonteRecursoReceita and cdAplicacao, so one revenue can
        ' yield several rows that differ only in values derived from those columns.
        locSqlSelect &= "  ,cdFonteRecursoReceita "
        locSqlSelect &= "  ,cdAplicacao "
        ' UNION, not UNION ALL, removes rows that are identical across all selected columns.
        locSqlSelect &= " UNION "
        locSqlSelect &= " SELECT SaldoReceita.cdReceita cdReceita "
        locSqlSelect &= "  ,cdNaturezaReceita "
        locSqlSelect &= "  ,cdUnidadeGestora "
        locSqlSelect &= "  ,cdFonteRecurso "
        locSqlSelect &= "  , " & locAplicacaoProgramacao & " AS CodigoEspecificacaoFonteDestinacaoRecursos "
        locSqlSelect &= "  , " & locCodigoDetalhamentoProgramacao & " AS CodigoDetalhamentoFonteDestinacaoRecursos "
        ' The second half reads the FUNDEB deduction columns in place of the net revenue columns,
        ' under the same aliases.
        locSqlSelect &= "  ,2 as TipoReceita "
        locSqlSelect &= "  ,COALESCE(SUM(vlOI_DedFUNDEBMenosEstorno), 0) AS PrevisaoInicial "
        locSqlSelect &= "  ,COALESCE(SUM(vlOI_DedFUNDEBMenosEstorno + vlRR_DedFUNDEBMenosEstorno), 0) AS PrevisaoAtualizada "
        locSqlSelect &= "  ,COALESCE(SUM(vlDedFUNDEB), 0) AS ValorArrecadado "
        locSqlSelect &= " FROM DATAVIEW_SALDO_RECEITA SaldoReceita "
        locSqlSelect &= " WHERE SaldoReceita.cdUnidadeGestora IN (" & parListaUGs & ") "
        locSqlSelect &= "     AND SaldoReceita.dtmovimento BETWEEN " & funSQLAjustaData(parDataInicio) & " AND " & funSQLAjustaData(parDataFim)
        locSqlSelect &= " GROUP BY SaldoReceita.cdReceita "
        locSqlSelect &= "  ,cdNaturezaReceita "
        locSqlSelect &= "  ,cdUnidadeGestora "
        locSqlSelect &= "  ,cdFonteRecurso "
        locSqlSelect &= "  ,cdFonteRecursoReceita "
        locSqlSelect &= "  ,cdAplicacao "

        'cria recordset
        If Not supCreateRecordset(locSqlSelect, Nothing, glbDatabaseMvto, _
                                            glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, locDAORecordset) Then
            Exit Function
        End If

        'carrega informações do recordset para o container
        loccontainerDadosSaldoReceita = New clsContainer()
        loccontainerDadosSaldoReceita.LoadFromRecordset(locDAORecordset, False)

        parContainerDadosSaldoReceita = loccontainerDadosSaldoReceita

        ' The function returns True only on reaching this line; a recordset failure or runtime
        ' error leaves it False.
        ObterSaldoPorUnidadeGestora = True

TrataErro:
        loccontainerDadosSaldoReceita = Nothing
    End Function


    ''' <summary>
    ''' Produces the same TipoReceita 1 and 2 figures as ObterSaldoPorUnidadeGestora, but rolled up
    ''' to revenue-nature parents through the PPA hierarchy. The result is ordered by TipoReceita
    ''' and nature code.
    ''' </summary>
    Public Function ObterSaldoPorUnidadeGestoraENivelTCE(ByRef parContainerDadosSaldoReceita As SULibrary.clsContainer, parListaUGs As String, parDataInicio As Date, parDataFim As Date, Optional parFiltroTipoEncerramento As enuFiltroTipoRegistro = enuFiltroTipoRegistro.enuFiltroTipoRegistro_Nenhum) As Boolean
        Dim locDAORecordset As DAORecordset
        Dim loccontainerDadosSaldoReceita As clsContainer
        Dim locSqlSelect As String = ""

        On Error GoTo TrataErro

        ' Same parenthesis stripping as the per-unit method, so the list is re-wrapped once in
        ' each IN clause.
        parListaUGs = Replace(parListaUGs, "(", "")
        parListaUGs = Replace(parListaUGs, ")", "")

        Dim locAplicacaoProgramacao As String = "LEFT(Convert(VARCHAR, " & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(cdaplicacao)),3)"
        Dim locCodigoDetalhamentoProgramacao As String = "RIGHT(Convert(VARCHAR, " & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(cdaplicacao)),4)"
        locSqlSelect = ""

        locSqlSelect &= " SELECT "
        locSqlSelect &= "        NR.cdNaturezaReceita "
        locSqlSelect &= "       ,RECEITA.cdUnidadeGestora "
        locSqlSelect &= "       ,RECEITA.cdFonteRecurso "
        locSqlSelect &= "       ,RECEITA.CodigoEspecificacaoFonteDestinacaoRecursos "
        locSqlSelect &= "       ,RECEITA.CodigoDetalhamentoFonteDestinacaoRecursos "
        locSqlSelect &= "       ,1 AS TipoReceita "
        locSqlSelect &= "       ,COALESCE(SUM(RECEITA.PrevisaoInicial), 0) AS PrevisaoInicial "
        locSqlSelect &= "       ,COALESCE(SUM(RECEITA.PrevisaoAtualizada), 0) AS PrevisaoAtualizada "
        locSqlSelect &= "       ,COALESCE(SUM(RECEITA.ValorArrecadado), 0) AS ValorArrecadado "
        locSqlSelect &= " FROM DATAVIEW_NATUREZA_RECEITA NR "
        ' Each parent nature NR joins to all its hierarchy children HIE. Per-revenue totals whose
        ' nature is such a child are summed into the parent's row.
        locSqlSelect &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HIE ON NR.idNaturezaReceita = HIE.idNaturezaReceitaPai "
        locSqlSelect &= " INNER JOIN ( "
        ' The inner query first totals each revenue within the date range and unit list, and
        ' carries idNaturezaReceita so it can be matched to the hierarchy.
        locSqlSelect &= "  SELECT SALDORECEITA.cdReceita "
        locSqlSelect &= "        ,cdUnidadeGestora "
        locSqlSelect &= "        ,cdFonteRecurso "
        locSqlSelect &= "        ,idNaturezaReceita "
        locSqlSelect &= "        , " & locAplicacaoProgramacao & " AS CodigoEspecificacaoFonteDestinacaoRecursos "
        locSqlSelect &= "        , " & locCodigoDetalhamentoProgramacao & " AS CodigoDetalhamentoFonteDestinacaoRecursos "
        locSqlSelect &= "        ,COALESCE(SUM(vlOI_ReceitaTotalLiquido), 0) AS PrevisaoInicial "
        locSqlSelect &= "        ,COALESCE(SUM(vlOI_ReceitaTotalLiquido + vlRR_ReceitaTotalLiquido), 0) AS PrevisaoAtualizada "
        locSqlSelect &= "        ,COALESCE(SUM(vlReceitaArrecadadaLiquida), 0) AS ValorArrecadado "
        locSqlSelect &= "  FROM RECEITA "
        ' Only the value columns, the revenue code and the date are taken from the balance view,
        ' so the unit and nature columns come from RECEITA.
        locSqlSelect &= "  LEFT JOIN ( "
        locSqlSelect &= "     SELECT SALDORECEITA.vlOI_ReceitaTotalLiquido "
        locSqlSelect &= "           ,SALDORECEITA.vlRR_ReceitaTotalLiquido "
        locSqlSelect &= "           ,SALDORECEITA.vlReceitaArrecadadaLiquida "
        locSqlSelect &= "           ,SALDORECEITA.cdReceita "
        locSqlSelect &= "           ,SALDORECEITA.dtMovimento "
        locSqlSelect &= "     FROM DATAVIEW_SALDO_RECEITA SALDORECEITA "
        locSqlSelect &= "     ) SALDORECEITA ON SALDORECEITA.cdreceita = RECEITA.cdReceita "
        locSqlSelect &= "  WHERE RECEITA.cdUnidadeGestora IN (" & parListaUGs & ") "
        ' The date test sits in the WHERE on the joined balance rows, so revenues without
        ' movements in the range produce no inner row.
        locSqlSelect &= "     AND SaldoReceita.dtmovimento BETWEEN " & funSQLAjustaData(parDataInicio) & " AND " & funSQLAjustaData(parDataFim)
        locSqlSelect &= "  GROUP BY RECEITA.idNaturezaReceita "
        locSqlSelect &= "          ,RECEITA.cdFonteRecurso "
        locSqlSelect &= "          ,RECEITA.cdUnidadeGestora "
        locSqlSelect &= "          ,RECEITA.cdAplicacao "
        locSqlSelect &= "          ,SALDORECEITA.cdReceita "
        locSqlSelect &= "  ) RECEITA ON RECEITA.idNaturezaReceita = HIE.idnaturezareceita "
        ' Joining UNIDADEGESTORA keeps only revenues whose unit exists in that table.
        locSqlSelect &= " INNER JOIN UNIDADEGESTORA UG ON (UG.cdUnidadeGestora = RECEITA.cdUnidadeGestora) "
        ' A parent is kept only when its own code equals the highest code among its children with
        ' idOrigemNatureza = 1. Parents with no such child drop out, because the comparison with
        ' NULL is not true.
        locSqlSelect &= " WHERE NR.cdNaturezaReceita = ( "
        locSqlSelect &= "     SELECT MAX(FILHO.cdNaturezaReceita) "
        locSqlSelect &= "     FROM DATAVIEW_NATUREZA_RECEITA PAI "
        locSqlSelect &= "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHIERARQUIANATUREZARECEITA HIERARQUIA ON (HIERARQUIA.idNaturezaReceitaPai = PAI.idNaturezaReceita) "
        locSqlSelect &= "     INNER JOIN DATAVIEW_NATUREZA_RECEITA FILHO ON (FILHO.idNaturezaReceita = HIERARQUIA.idNaturezaReceita) "
        locSqlSelect &= "     WHERE FILHO.idOrigemNatureza = 1 "
        locSqlSelect &= "        AND PAI.idNaturezaReceita = NR.idNaturezaReceita "
        locSqlSelect &= "     ) "
        locSqlSelect &= " GROUP BY NR.cdNaturezaReceita"
        locSqlSelect &= "         ,RECEITA.cdUnidadeGestora "
        locSqlSelect &= "         ,RECEITA.cdFonteRecurso "
        locSqlSelect &= "         ,RECEITA.CodigoEspecificacaoFonteDestinacaoRecursos "
        locSqlSelect &= "         ,RECEITA.CodigoDetalhamentoFonteDestinacaoRecursos "
        locSqlSelect &= " UNION "
        locSqlSelect &= " SELECT NR.cdNaturezaReceita"
        locSqlSelect &= "       ,RECEITA.cdUnidadeGestora "
        locSqlSelect &= "       ,RECEITA.cdFonteRecurso "
        locSqlSelect &= "       ,RECEITA.CodigoEspecificacaoFonteDestinacaoRecursos "
        locSqlSelect &= "       ,RECEITA.CodigoDetalhamentoFonteDestinacaoRecursos "
        ' Second UNION half: the same roll-up applied to FUNDEB deduction values, tagged
        ' TipoReceita 2.
        locSqlSelect &= "       ,2 AS TipoReceita "
        locSqlSelect &= "       ,COALESCE(SUM(RECEITA.PrevisaoInicial), 0) AS PrevisaoInicial "
        locSqlSelect &= "       ,COALESCE(SUM(RECEITA.PrevisaoAtualizada), 0) AS PrevisaoAtualizada "
        locSqlSelect &= "       ,COALESCE(SUM(RECEITA.ValorArrecadado), 0) AS ValorArrecadado "
        locSqlSelect &= " FROM DATAVIEW_NATUREZA_RECEITA NR "
        locSqlSelect &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HIE ON NR.idNaturezaReceita = HIE.idNaturezaReceitaPai "
        locSqlSelect &= " INNER JOIN ( "
        locSqlSelect &= "  SELECT SALDORECEITA.cdReceita "
        locSqlSelect &= "        ,cdUnidadeGestora "
        locSqlSelect &= "        ,cdFonteRecurso "
        locSqlSelect &= "        ,idNaturezaReceita "
        locSqlSelect &= "        , " & locAplicacaoProgramacao & " AS CodigoEspecificacaoFonteDestinacaoRecursos "
        locSqlSelect &= "        , " & locCodigoDetalhamentoProgramacao & " AS CodigoDetalhamentoFonteDestinacaoRecursos "
        locSqlSelect &= "        ,COALESCE(SUM(vlOI_DedFUNDEBMenosEstorno), 0) AS PrevisaoInicial "
        locSqlSelect &= "        ,COALESCE(SUM(vlOI_DedFUNDEBMenosEstorno + vlRR_DedFUNDEBMenosEstorno), 0) AS PrevisaoAtualizada "
        locSqlSelect &= "        ,COALESCE(SUM(vlDedFUNDEB), 0) AS ValorArrecadado "
        locSqlSelect &= "  FROM RECEITA "
        locSqlSelect &= "  LEFT JOIN ( "
        locSqlSelect &= "     SELECT SALDORECEITA.vlOI_DedFUNDEBMenosEstorno "
        locSqlSelect &= "           ,SALDORECEITA.vlRR_DedFUNDEBMenosEstorno "
        locSqlSelect &= "           ,SALDORECEITA.vlDedFUNDEB "
        locSqlSelect &= "           ,SALDORECEITA.cdReceita "
        locSqlSelect &= "           ,SALDORECEITA.dtMovimento "
        locSqlSelect &= "     FROM DATAVIEW_SALDO_RECEITA SALDORECEITA "
        locSqlSelect &= "     ) SALDORECEITA ON SALDORECEITA.cdreceita = RECEITA.cdReceita "
        locSqlSelect &= "  WHERE RECEITA.cdUnidadeGestora IN (" & parListaUGs & ") "
        locSqlSelect &= "     AND SALDORECEITA.dtmovimento BETWEEN " & funSQLAjustaData(parDataInicio) & " AND " & funSQLAjustaData(parDataFim)
        locSqlSelect &= "  GROUP BY RECEITA.idNaturezaReceita "
        locSqlSelect &= "          ,RECEITA.cdFonteRecurso "
        locSqlSelect &= "          ,RECEITA.cdUnidadeGestora "
        locSqlSelect &= "          ,RECEITA.cdAplicacao "
        locSqlSelect &= "          ,SALDORECEITA.cdReceita "
        locSqlSelect &= "  ) RECEITA ON RECEITA.idNaturezaReceita = HIE.idnaturezareceita "
        locSqlSelect &= " INNER JOIN UNIDADEGESTORA UG ON (UG.cdUnidadeGestora = RECEITA.cdUnidadeGestora) "
        locSqlSelect &= " WHERE NR.cdNaturezaReceita = ( "
        locSqlSelect &= "     SELECT MAX(FILHO.cdNaturezaReceita) "
        locSqlSelect &= "     FROM DATAVIEW_NATUREZA_RECEITA PAI "
        locSqlSelect &= "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHIERARQUIANATUREZARECEITA HIERARQUIA ON (HIERARQUIA.idNaturezaReceitaPai = PAI.idNaturezaReceita) "
        locSqlSelect &= "     INNER JOIN DATAVIEW_NATUREZA_RECEITA FILHO ON (FILHO.idNaturezaReceita = HIERARQUIA.idNaturezaReceita) "
        locSqlSelect &= "     WHERE FILHO.idOrigemNatureza = 1 "
        locSqlSelect &= "        AND PAI.idNaturezaReceita = NR.idNaturezaReceita "
        locSqlSelect &= "     ) "
        locSqlSelect &= " GROUP BY NR.cdNaturezaReceita "
        locSqlSelect &= "         ,RECEITA.cdUnidadeGestora "
        locSqlSelect &= "         ,RECEITA.cdFonteRecurso "
        locSqlSelect &= "         ,RECEITA.CodigoEspecificacaoFonteDestinacaoRecursos "
        locSqlSelect &= "         ,RECEITA.CodigoDetalhamentoFonteDestinacaoRecursos "
        ' Ordinal sorting puts every TipoReceita 1 row before the 2 rows, each ordered by
        ' cdNaturezaReceita.
        locSqlSelect &= " ORDER BY 6, 1 "

        'cria recordset
        If Not supCreateRecordset(locSqlSelect, Nothing, glbDatabaseMvto, _
                                            glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, locDAORecordset) Then
            Exit Function
        End If

        'carrega informações do recordset para o container
        loccontainerDadosSaldoReceita = New clsContainer()
        loccontainerDadosSaldoReceita.LoadFromRecordset(locDAORecordset, False)

        parContainerDadosSaldoReceita = loccontainerDadosSaldoReceita

        ObterSaldoPorUnidadeGestoraENivelTCE = True

TrataErro:
        loccontainerDadosSaldoReceita = Nothing
    End Function

    ''' <summary>
    ''' Returns the initial net forecast and the net collected total for one unit, or for all units
    ''' when given 9999. Both outputs are reset to 0 first, so they read 0 when the query fails or
    ''' returns no row.
    ''' </summary>
    Public Function ObterSaldoReceita(parcdUnidadeGestora As Int16, ByRef parValorReceitaPrevista As Decimal, ByRef parValorReceitaArrecadada As Decimal) As Boolean

        Dim locSQLTmp As String
        Dim locRecordSet As VBLibrary.DAORecordset

        parValorReceitaPrevista = 0
        parValorReceitaArrecadada = 0

        locSQLTmp = "SELECT SUM(vlOI_ReceitaTotalLiquido) ReceitaPrevista,"
        locSQLTmp &= "      SUM(vlReceitaArrecadadaLiquida) ReceitaArrecadada"
        locSQLTmp &= " FROM DATAVIEW_SALDO_RECEITA"

        ' 9999 leaves out the WHERE, summing every unit in the view.
        If Not parcdUnidadeGestora = 9999 Then
            locSQLTmp &= " WHERE cdUnidadeGestora = " & parcdUnidadeGestora
        End If

        ' A query failure returns False with both outputs still 0.
        If Not supConsultaSQL(locSQLTmp, 512, glbDatabaseMvtoODBC, locRecordSet) Then
            ObterSaldoReceita = False

        Else
            ' Without GROUP BY the aggregate query returns one row, so this reads that row's two
            ' sums when present.
            If Not locRecordSet.EOF Then
                parValorReceitaPrevista = locRecordSet("ReceitaPrevista").Value
                parValorReceitaArrecadada = locRecordSet("ReceitaArrecadada").Value
            End If
            locRecordSet.Close()

            ObterSaldoReceita = True
        End If


    End Function

    ''' <summary>
    ''' Maps a closing-status choice to a condition on idBcteFinanceiro, to be appended after "AND".
    ''' Any value not listed, such as Nenhum, leaves the result Nothing, which is why the caller
    ''' tests for a positive value first.
    ''' </summary>
    Private Function funMontaSqlBcteFinanceiro(parFiltroTipoEncerramento As enuFiltroTipoRegistro) As String
        Select Case parFiltroTipoEncerramento
            Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Periodo
                funMontaSqlBcteFinanceiro = "SaldoReceita.idBcteFinanceiro IN (" & funSQLAjustaString("N") & ")"

            Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Parcial
                ' The partial case accepts two status letters, each quoted through
                ' funSQLAjustaString.
                funMontaSqlBcteFinanceiro = "SaldoReceita.idBcteFinanceiro IN (" & funSQLAjustaString("P") & "," & funSQLAjustaString("M") & ")"

            Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Final
                funMontaSqlBcteFinanceiro = "SaldoReceita.idBcteFinanceiro IN (" & funSQLAjustaString("F") & ")"

            Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Completo
                ' The complete case yields an always-true condition, so the appended AND keeps the
                ' query valid without filtering.
                funMontaSqlBcteFinanceiro = "1 = 1"
        End Select

    End Function

    ''' <summary>
    ''' Loads per-revenue forecast and collected totals for the units and month range straight into
    ''' the given container. It uses no nature column and no blocked-month filter, and returns
    ''' LoadFromSQL's result.
    ''' </summary>
    Public Function ObterValoresTabelaSaldo(parContainerDadosSaldoReceita As clsContainer, parListaUGs As String, parMesInicio As Int16, parMesFim As Int16) As Boolean
        If Not parContainerDadosSaldoReceita.LoadFromSQL(SQLObterValoresTabelaSaldo(parListaUGs, parMesInicio, parMesFim, False, False), glbDatabaseMvtoODBC, 0, False) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Gives the query for all units and months restricted to closed months per unit, with the
    ''' nature column included.
    ''' </summary>
    Public Function SQLObterValoresTabelaSaldoMesesBloqueados() As String
        Return SQLObterValoresTabelaSaldo(String.Empty, 0, 0, True, True)
    End Function

    ''' <summary>
    ''' Builds SQL against the SaldoReceita table of the current exercise's CPE database. Revenue
    ''' totals are grouped by revenue and optionally by nature, filtered by month range, units and
    ''' closed months.
    ''' </summary>
    Public Function SQLObterValoresTabelaSaldo(parListaUGs As String, parMesInicio As Int16, parMesFim As Int16, parIncluirNatureza As Boolean, parSomenteMesesBloqueados As Boolean) As String
        Dim sql As VBLibrary.AutoStringBuilder = String.Empty

        Dim locSelectNatureza As String = String.Empty

        ' The leading comma lets the same fragment be appended to both the select list and the
        ' GROUP BY.
        If parIncluirNatureza Then locSelectNatureza = ",idNaturezaReceita "
        ' Database and schema prefix built from the SQL prefix and exercise globals, in the form
        ' "<prefix>CPE<exercise>.dbo".
        Dim locDadosCPE As String = String.Format("{0}CPE{1}.dbo", glbPrefixoSql, glbExercicio)

        ' The SQL text is accumulated in an AutoStringBuilder and returned as a string at the end.
        sql = String.Format(" SELECT SaldoReceita.cdReceita {0} ", locSelectNatureza)
        sql &= " ,COALESCE(SUM(vlReceitaPrevista), 0) AS PrevisaoInicial "
        sql &= " ,COALESCE(SUM(vlReceitaArrecadada), 0) AS ValorArrecadado "
        sql &= String.Format(" FROM {0}.SaldoReceita ", locDadosCPE)
        ' RECEITA is joined only when the nature column is wanted, since idNaturezaReceita comes
        ' from it.
        If parIncluirNatureza Then
            sql &= String.Format(" JOIN {0}.RECEITA ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora AND ", locDadosCPE)
            sql &= "                                      Receita.cdReceita = SaldoReceita.cdReceita "
        End If
        ' "WHERE 1=1" lets every optional filter below start with AND.
        sql &= " WHERE 1=1 "
        ' The Int16 month is tested as a Boolean, so 0 skips the month filter. For example, 3 and
        ' 5 give "dtMesMovimento BETWEEN 3 AND 5".
        If parMesInicio Then
            sql &= String.Format(" AND SaldoReceita.dtMesMovimento BETWEEN {0} AND {1} ", parMesInicio, parMesFim)
        End If
        If Not String.IsNullOrEmpty(parListaUGs) Then
            ' Parentheses are removed before re-wrapping, so "(10,20)" and "10,20" both give "IN
            ' (10,20)".
            sql &= String.Format(" AND SaldoReceita.cdUnidadeGestora IN ({0}) ", parListaUGs.Replace("(", String.Empty).Replace(")", String.Empty))
        End If

        If parSomenteMesesBloqueados Then
            Dim arrWHERE As New List(Of String)
            ' The status lookup returns, per unit code, a list of month numbers used as that
            ' unit's closed months; its arguments here are 1 and the current exercise.
            Dim dictStatus As Dictionary(Of Int16, List(Of Int16)) = New clsEncerramentoMensal().ObterStatusEncerramentoporUG(1, glbExercicio)
            ' With no entries the closed-month filter is skipped entirely, so the query then
            ' covers all months.
            If dictStatus.Count > 0 Then
                For Each statusEncerramento In dictStatus
                    ' Each unit gets its own clause. A map of {10: [1,2], 20: [3]} yields "( ... =
                    ' 10 AND dtMesMovimento IN (1,2) )" and "( ... = 20 AND dtMesMovimento IN (3)
                    ' )", which are joined with OR below.
                    arrWHERE.Add(String.Format("( SaldoReceita.cdUnidadeGestora = {0} AND dtMesMovimento IN ({1}) )", statusEncerramento.Key, String.Join(",", statusEncerramento.Value)))
                Next
                ' The OR list is wrapped in parentheses so it combines with the earlier AND
                ' conditions as one unit.
                sql &= String.Format(" AND ({0}) ", String.Join(" OR ", arrWHERE))
            End If
        End If

        sql &= String.Format(" GROUP BY SaldoReceita.cdReceita {0}", locSelectNatureza)
        ' Revenues whose forecast and collected sums are both zero are left out of the result.
        sql &= "  HAVING SUM(vlReceitaPrevista) <> 0 OR SUM(vlReceitaArrecadada) <> 0 "
        Return sql
    End Function

    ''' <summary>
    ''' Loads forecast and collected totals by revenue nature, rolled up to parent natures at levels
    ''' 1 and 2 for codes starting with 1 or 2, for months up to parMesFinal. The container is named
    ''' for report binding. On an exception the message is shown and Nothing is returned.
    ''' </summary>
    Public Function SQLBalancoOrcamentarioReceitaTCU(parcdUnidadeGestora As Int32, parMesFinal As Int16) As SULibrary.clsContainer
        Dim locSQL As String
        Dim locContainerCalculoSaldoTotal As SULibrary.clsContainer

        locContainerCalculoSaldoTotal = New SULibrary.clsContainer

        Try

            locSQL = "SELECT DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita, dsNaturezaReceita, nrNivelReceita, "
            locSQL &= " SUM(vlReceitaPrevista) as vlReceitaPrevista, "
            locSQL &= " SUM(vlReceitaArrecadada) as vlReceitaArrecadada  "
            ' Joining through the hierarchy's child id and grouping by the parent nature sums
            ' every revenue into each of its parent rows.
            locSQL &= " FROM RECEITA INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia  "
            locSQL &= " ON RECEITA.idNaturezaReceita = Hierarquia.idNaturezaReceita "
            locSQL &= " INNER JOIN DATAVIEW_NATUREZA_RECEITA "
            locSQL &= " ON DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai "
            locSQL &= " INNER JOIN SaldoReceita "
            locSQL &= " ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
            locSQL &= " AND Receita.cdReceita = SALDORECEITA.cdReceita "
            ' Val turns the Int32 into its numeric value again; 9998 adds the UnidadeGestora join
            ' needed for the institution-type test below.
            If Val(parcdUnidadeGestora) = 9998 Then 'Administração Direta
                locSQL &= " INNER JOIN UnidadeGestora "
                locSQL &= " ON Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            End If
            ' Months are compared as numbers, so 6 includes months 1 to 6 of the data.
            locSQL &= " WHERE dtMesMovimento <= " & parMesFinal
            locSQL &= " AND nrNivelReceita <= 2 "
            ' The first character of the nature code decides inclusion, so only codes starting
            ' with 1 or 2 appear.
            locSQL &= " AND LEFT(cdNaturezaReceita,1) in (1,2) "
            If Val(parcdUnidadeGestora) = 9998 Then 'Administração Direta
                locSQL &= " AND idTipoInstituicao IN (1,2,7) "
            ElseIf Not Val(parcdUnidadeGestora) = 9999 Then 'Consolidado
                locSQL &= " AND Receita.cdUnidadeGestora = " & Val(parcdUnidadeGestora)
            End If
            locSQL &= " GROUP BY DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita, dsNaturezaReceita, nrNivelReceita "
            locSQL &= " ORDER BY DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita"

            ' LoadFromSQL's Boolean result is not checked here, so the container is returned even
            ' if loading did not succeed.
            locContainerCalculoSaldoTotal.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False)
            locContainerCalculoSaldoTotal.Name = "BalancoOrcamentarioReceitaTCUIncisoXIV"
            SQLBalancoOrcamentarioReceitaTCU = locContainerCalculoSaldoTotal

        Catch ex As Exception
            ' The exception is passed to the system message routine, and the function value stays
            ' Nothing.
            sugTrataMensagensSistema(ex)
        End Try

    End Function

    ''' <summary>
    ''' Same roll-up as SQLBalancoOrcamentarioReceitaTCU for intra-budget natures: only level 1,
    ''' codes starting with 7 or 8, under "Intra" column names.
    ''' SQLBalancoOrcamentarioReceitaTCUTotal reads those names.
    ''' </summary>
    Public Function SQLBalancoOrcamentarioReceitaIntraTCU(parcdUnidadeGestora As Int32, parMesFinal As Int16) As SULibrary.clsContainer
        Dim locSQL As String
        Dim locContainerCalculoSaldoTotal As SULibrary.clsContainer

        locContainerCalculoSaldoTotal = New SULibrary.clsContainer

        Try

            locSQL = "SELECT DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita, dsNaturezaReceita, nrNivelReceita, "
            locSQL &= " SUM(vlReceitaPrevista) as vlReceitaPrevistaIntra, "
            locSQL &= " SUM(vlReceitaArrecadada) as vlReceitaArrecadadaIntra  "
            locSQL &= " FROM RECEITA INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia  "
            locSQL &= " ON RECEITA.idNaturezaReceita = Hierarquia.idNaturezaReceita "
            locSQL &= " INNER JOIN DATAVIEW_NATUREZA_RECEITA "
            locSQL &= " ON DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai "
            locSQL &= " INNER JOIN SaldoReceita "
            locSQL &= " ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
            locSQL &= " AND Receita.cdReceita = SALDORECEITA.cdReceita "
            If Val(parcdUnidadeGestora) = 9998 Then 'Administração Direta
                locSQL &= " INNER JOIN UnidadeGestora "
                locSQL &= " ON Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            End If
            locSQL &= " WHERE dtMesMovimento <= " & parMesFinal
            locSQL &= " AND nrNivelReceita = 1 "
            ' The leading digits 7 and 8 select the intra group, in place of 1 and 2 in the
            ' non-intra query.
            locSQL &= " AND LEFT(cdNaturezaReceita,1) in (7,8) "
            If Val(parcdUnidadeGestora) = 9998 Then 'Administração Direta
                locSQL &= " AND idTipoInstituicao IN (1,2,7) "
            ElseIf Not Val(parcdUnidadeGestora) = 9999 Then 'Consolidado
                locSQL &= " AND Receita.cdUnidadeGestora = " & Val(parcdUnidadeGestora)
            End If
            locSQL &= " GROUP BY DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita, dsNaturezaReceita, nrNivelReceita "
            locSQL &= " ORDER BY DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita"

            locContainerCalculoSaldoTotal.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False)
            locContainerCalculoSaldoTotal.Name = "BalancoOrcamentarioReceitaIntraTCUIncisoXIV"
            SQLBalancoOrcamentarioReceitaIntraTCU = locContainerCalculoSaldoTotal

        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds a one-row summary from four containers that must already be loaded: revenue (with
    ''' nrNivelReceita), revenue intra, expense (with nrNivelDespesa) and expense intra. It compares
    ''' forecast and collected revenue with budgeted and yearly expense and records any deficit.
    ''' </summary>
    Public Function SQLBalancoOrcamentarioReceitaTCUTotal(parSaldoReceita As clsContainer, parSaldoReceitaIntra As clsContainer, parSaldoDespesa As clsContainer, parSaldoDespesaIntra As clsContainer) As SULibrary.clsContainer
        Dim locContainerCalculoSaldoTotal As SULibrary.clsContainer

        locContainerCalculoSaldoTotal = New SULibrary.clsContainer

        Try

            ' The six decimal fields are declared before Insert so the single new row has all of
            ' them.
            locContainerCalculoSaldoTotal.AddField("vlDeficitOrcado", enuContainerDataType.ctnDTDecimal)
            locContainerCalculoSaldoTotal.AddField("vlDeficitAno", enuContainerDataType.ctnDTDecimal)
            locContainerCalculoSaldoTotal.AddField("vlDeficitDiferenca", enuContainerDataType.ctnDTDecimal)
            locContainerCalculoSaldoTotal.AddField("vlTotalReceitaOrcado", enuContainerDataType.ctnDTDecimal)
            locContainerCalculoSaldoTotal.AddField("vlTotalReceitaAno", enuContainerDataType.ctnDTDecimal)
            locContainerCalculoSaldoTotal.AddField("vlTotalReceitaDiferenca", enuContainerDataType.ctnDTDecimal)
            locContainerCalculoSaldoTotal.Insert()

            ' A deficit is recorded only when revenue falls short. For example, level-1 forecast
            ' 900 plus intra 50 against budget 1000 plus intra 20 gives (950 - 1020) * -1 = 70.
            ' When revenue is not lower, the field keeps the new row's default.
            If parSaldoReceita.SumWhere("vlReceitaPrevista", "nrNivelReceita=1") + parSaldoReceitaIntra.FieldByName("vlReceitaPrevistaIntra").Sum < parSaldoDespesa.SumWhere("vlOrcado", "nrNivelDespesa=1") + parSaldoDespesaIntra.FieldByName("vlOrcadoIntra").Sum Then
                locContainerCalculoSaldoTotal.FieldByName("vlDeficitOrcado").Value = (parSaldoReceita.SumWhere("vlReceitaPrevista", "nrNivelReceita=1") + parSaldoReceitaIntra.FieldByName("vlReceitaPrevistaIntra").Sum - parSaldoDespesa.SumWhere("vlOrcado", "nrNivelDespesa=1") - parSaldoDespesaIntra.FieldByName("vlOrcadoIntra").Sum) * (-1)
            End If
            ' The same comparison is made for actual figures: level-1 collected plus intra
            ' collected against yearly expense plus intra yearly expense.
            If parSaldoReceita.SumWhere("vlReceitaArrecadada", "nrNivelReceita=1") + parSaldoReceitaIntra.FieldByName("vlReceitaArrecadadaIntra").Sum < parSaldoDespesa.SumWhere("vlAno", "nrNivelDespesa=1") + parSaldoDespesaIntra.FieldByName("vlAnoIntra").Sum Then
                locContainerCalculoSaldoTotal.FieldByName("vlDeficitAno").Value = (parSaldoReceita.SumWhere("vlReceitaArrecadada", "nrNivelReceita=1") + parSaldoReceitaIntra.FieldByName("vlReceitaArrecadadaIntra").Sum - parSaldoDespesa.SumWhere("vlAno", "nrNivelDespesa=1") - parSaldoDespesaIntra.FieldByName("vlAnoIntra").Sum) * (-1)
            End If
            ' The difference is budgeted deficit minus yearly deficit; both are read back from the
            ' row, so any default value takes part in the subtraction.
            locContainerCalculoSaldoTotal.FieldByName("vlDeficitDiferenca").Value = locContainerCalculoSaldoTotal.FieldByName("vlDeficitOrcado").Value - locContainerCalculoSaldoTotal.FieldByName("vlDeficitAno").Value
            ' Revenue plus deficit balances the budget side. In the example above, 950 + 70 = 1020
            ' matches the expense total.
            locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaOrcado").Value = parSaldoReceita.SumWhere("vlReceitaPrevista", "nrNivelReceita=1") + parSaldoReceitaIntra.FieldByName("vlReceitaPrevistaIntra").Sum + locContainerCalculoSaldoTotal.FieldByName("vlDeficitOrcado").Value
            locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaAno").Value = parSaldoReceita.SumWhere("vlReceitaArrecadada", "nrNivelReceita=1") + parSaldoReceitaIntra.FieldByName("vlReceitaArrecadadaIntra").Sum + locContainerCalculoSaldoTotal.FieldByName("vlDeficitAno").Value
            locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaDiferenca").Value = locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaOrcado").Value - locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaAno").Value
            ' The container name identifies this dataset to the report that consumes it.
            locContainerCalculoSaldoTotal.Name = "BalancoOrcamentarioReceitaTCUIncisoXIVTotal"

            SQLBalancoOrcamentarioReceitaTCUTotal = locContainerCalculoSaldoTotal

        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds a one-row intra revenue summary from the container produced by
    ''' SQLBalancoOrcamentarioReceitaIntraTCU, which must contain the vlReceitaPrevistaIntra and
    ''' vlReceitaArrecadadaIntra columns.
    ''' </summary>
    Public Function SQLBalancoOrcamentarioReceitaIntraTCUTotal(parSaldoReceitaIntra As clsContainer) As SULibrary.clsContainer
        Dim locContainerCalculoSaldoTotal As SULibrary.clsContainer

        locContainerCalculoSaldoTotal = New SULibrary.clsContainer

        Try

            locContainerCalculoSaldoTotal.AddField("vlTotalReceitaIntraOrcado", enuContainerDataType.ctnDTDecimal)
            locContainerCalculoSaldoTotal.AddField("vlTotalReceitaIntraAno", enuContainerDataType.ctnDTDecimal)
            locContainerCalculoSaldoTotal.AddField("vlTotalReceitaIntraDiferenca", enuContainerDataType.ctnDTDecimal)
            locContainerCalculoSaldoTotal.Insert()

            ' Intra rows are already restricted to level 1, so the plain column sums need no level
            ' filter.
            locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaIntraOrcado").Value = parSaldoReceitaIntra.FieldByName("vlReceitaPrevistaIntra").Sum
            locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaIntraAno").Value = parSaldoReceitaIntra.FieldByName("vlReceitaArrecadadaIntra").Sum

            ' The difference is forecast minus collected; forecast 200 and collected 150 give 50.
            locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaIntraDiferenca").Value = locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaIntraOrcado").Value - locContainerCalculoSaldoTotal.FieldByName("vlTotalReceitaIntraAno").Value
            locContainerCalculoSaldoTotal.Name = "BalancoOrcamentarioReceitaIntraTCUIncisoXIVTotal"

            SQLBalancoOrcamentarioReceitaIntraTCUTotal = locContainerCalculoSaldoTotal

        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        End Try

    End Function
End Class
