' Builds the data for the income report in two per-user SQL Server global temporary tables and
' then reads them back into clsContainer objects. MontarDadosRelatorio stores the filters in the
' class fields and drops any previous tables. It then copies the period's net payment movements
' into a detail table, nets in the linked movements of types 824 and 827, adds retentions by
' retention type for current-year and earlier-year (restos) commitments, and prunes rows by the
' selected option. The detail rows are then summed into a grouped table: per unit, creditor and
' month for CP, or per creditor, payment date and DIRF code for GestaoPessoas, after natureza and
' DIRF codes are filled. The SQL builders read the fields set by SubPreencheGlobais, so
' MontarDadosRelatorio must run before ObterValores or ObterCredores on the same instance.
Imports CP.Geral.BaseDados
Imports System.Data.OleDb
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Public Class InformeRendimentosServico

    ''' <summary>
    ''' Creditor filter; zero means all creditors, because funInsereRestricaoPadraoSQL adds the
    ''' cdFornecedor condition only when this is nonzero.
    ''' </summary>
    Dim glfCodigoCredor As Integer
    ''' <summary>
    ''' Gestora unit group; it is always applied, so only units mapped to this group in
    ''' DATAVIEW_GRUPO_UG_MAP are read.
    ''' </summary>
    Dim glfGrupoUnidadeGestora As Integer
    Dim glfTipoCredor As enumTipoFornecedor
    ''' <summary>
    ''' Assigned from an Integer in SubPreencheGlobais, so callers pass the enum's numeric value
    ''' rather than its name.
    ''' </summary>
    Dim glfOpcaoTotalRendimentos As OpcaoTotalRendimentos 'variável que armazena qual a opção de Relatório de Informes de Rendimentos que foi selecionada.
    ''' <summary>
    ''' Chooses the final stages: GestaoPessoas takes the natureza, DIRF and per-date grouping path
    ''' in MontarDadosRelatorio, while ObterValores picks the CP query only for
    ''' enumSistemaOrigem.CP.
    ''' </summary>
    Dim glfSistemaOrigem As enumSistemaOrigem

    ''' <summary>
    ''' The numbers are what callers pass, not the declaration order. 0 deletes payments without
    ''' retention before grouping and groups without retention after; 2 keeps every payment but
    ''' still deletes groups without retention; 1 keeps everything.
    ''' </summary>
    Private Enum OpcaoTotalRendimentos
        ApenasPagamentosComRetencoesIRRFeINSS = 0
        PagamentosPeriodoOcorreuRetencoesIRRFeINSS = 2
        ConsiderarTodosPagamentos = 1
    End Enum

    ''' <summary>
    ''' The ## prefix makes these SQL Server global temporary tables, and the glbcdUsuarioAutentica
    ''' suffix gives each user a separate pair; for example, user 15 gets
    ''' ##TMP_Informe_Rendimentos_15 and ##TMP_Informe_Rendimentos_Agrupados_15.
    ''' </summary>
    Private Function funRetornaNomeTabelaTemporaria(parDadosAgrupados As Boolean) As String
        funRetornaNomeTabelaTemporaria = Iif(parDadosAgrupados, "##TMP_Informe_Rendimentos_Agrupados_", "##TMP_Informe_Rendimentos_") & glbcdUsuarioAutentica
    End Function

    ''' <summary>
    ''' Drops both tables before a new run, because the SELECT ... INTO statements that build them
    ''' fail if the table already exists. The results are ignored, so a run where the tables are
    ''' absent carries on.
    ''' </summary>
    Private Sub subRemoveTabelaTemporaria()
        supExecutaSQL("DROP TABLE " & funRetornaNomeTabelaTemporaria(False), 640, glbDatabaseMvtoODBC)
        supExecutaSQL("DROP TABLE " & funRetornaNomeTabelaTemporaria(True), 640, glbDatabaseMvtoODBC)
    End Sub

    ''' <summary>
    ''' Returns AND clauses for queries whose movement source is aliased MVTO, so every caller must
    ''' keep that alias. The creditor filter is optional, idEmpenho = 1 is always required, and the
    ''' unit must belong to glfGrupoUnidadeGestora.
    ''' </summary>
    Private Function funInsereRestricaoPadraoSQL() As String

        funInsereRestricaoPadraoSQL = ""

        If glfCodigoCredor <> 0 Then funInsereRestricaoPadraoSQL &= String.Format(" AND MVTO.cdFornecedor = {0}", glfCodigoCredor)

        ' Inclusão CP-8360
        funInsereRestricaoPadraoSQL &= " AND MVTO.idEmpenho = 1 "
        ' Fim CP-8360

        funInsereRestricaoPadraoSQL &= " AND MVTO.cdUnidadeGestora IN "
        funInsereRestricaoPadraoSQL &= "           (SELECT UG.cdUnidadeGestora "
        funInsereRestricaoPadraoSQL &= "              FROM UnidadeGestora UG"
        funInsereRestricaoPadraoSQL &= "             INNER JOIN DATAVIEW_GRUPO_UG_MAP Grupo ON (Grupo.cdUnidadeGestora = UG.cdUnidadeGestora)"
        funInsereRestricaoPadraoSQL &= String.Format("            WHERE Grupo.cdGrupoUnidadeGestora = {0}", glfGrupoUnidadeGestora)
        ' Under Apropriacao the group's units are further limited to those whose
        ' idFormaContabilizacao equals that mode's numeric value.
        If glbFormaContabilizacao = enuTipoBaseDados.Apropriacao Then
            funInsereRestricaoPadraoSQL &= String.Format(" AND UG.idFormaContabilizacao = {0}", glbFormaContabilizacao.GetHashCode)
        End If
        ' Closes the IN subquery; the optional Apropriacao clause above must stay inside it.
        funInsereRestricaoPadraoSQL &= "          )"

    End Function

    ''' <summary>
    ''' Returns an EXISTS clause, correlated to MVTO, that keeps a movement only when its
    ''' commitment's expense nature has a hierarchy parent mapped in RelacInformeRendimentos for the
    ''' requested registro type. The three UNION branches cover a current-year commitment on a
    ''' Despesa, a current-year commitment on a DespesaSecundaria, and an earlier-year commitment
    ''' through idNaturezaDespesaRestos.
    ''' </summary>
    Private Function FunInsereRestricaoRelacionamentoDespesa() As String
        Dim strSQL As AutoStringBuilder

        strSQL = " AND EXISTS ("

        strSQL &= "     SELECT TOP 1 1"
        strSQL &= "       FROM Empenho"
        strSQL &= "      INNER JOIN Despesa ON (Empenho.cdUnidadeGestora = Despesa.cdUnidadeGestora And Empenho.cdDespesa = Despesa.cdDespesa)"
        strSQL &= String.Format("     INNER JOIN {0}PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia ON (Despesa.idNaturezaDespesa = Hierarquia.idNaturezaDespesa) ", glbPrefixoPPA)
        strSQL &= "      INNER JOIN RelacInformeRendimentos ON (RelacInformeRendimentos.idNaturezaDespesa = Hierarquia.idNaturezaDespesaPai) "
        If glfTipoCredor = enumTipoFornecedor.Todos Then
            strSQL &= "     WHERE RelacInformeRendimentos.idTipoRegistro IN (3,4)"
        Else
            strSQL &= String.Format("     WHERE RelacInformeRendimentos.idTipoRegistro = {0}", If(glfTipoCredor = enumTipoFornecedor.Pessoa_Fisica, 3, 4))
        End If
        ' Together with the equality to MVTO.dtAnoEmissao, this limits the branch to movements on
        ' commitments of glbExercicio.
        strSQL &= String.Format("       AND Empenho.dtAnoEmissao = {0}", glbExercicio)
        strSQL &= "        AND Empenho.dtAnoEmissao = MVTO.dtAnoEmissao"
        strSQL &= "        AND Empenho.cdUnidadeGestora = MVTO.cdUnidadeGestora"
        strSQL &= "        AND Empenho.nrEmpenho = MVTO.nrEmpenho"
        strSQL &= " UNION "
        strSQL &= "     SELECT TOP 1 1"
        strSQL &= "       FROM Empenho"
        strSQL &= "      INNER JOIN DespesaSecundaria Despesa ON (Empenho.cdUnidadeGestora = Despesa.cdUnidadeGestora And Empenho.cdDespesa = Despesa.cdDespesa AND Empenho.cdDespesaSecundaria = Despesa.cdDespesaSecundaria)"
        strSQL &= String.Format("     INNER JOIN {0}PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia ON (Despesa.idNaturezaDespesa = Hierarquia.idNaturezaDespesa) ", glbPrefixoPPA)
        strSQL &= "      INNER JOIN RelacInformeRendimentos ON (RelacInformeRendimentos.idNaturezaDespesa = Hierarquia.idNaturezaDespesaPai) "
        If glfTipoCredor = enumTipoFornecedor.Todos Then
            strSQL &= "     WHERE RelacInformeRendimentos.idTipoRegistro IN (3,4)"
        Else
            strSQL &= String.Format("     WHERE RelacInformeRendimentos.idTipoRegistro = {0}", If(glfTipoCredor = enumTipoFornecedor.Pessoa_Fisica, 3, 4))
        End If
        strSQL &= String.Format("       AND Empenho.dtAnoEmissao = {0}", glbExercicio)
        strSQL &= "        AND Empenho.dtAnoEmissao = MVTO.dtAnoEmissao"
        strSQL &= "        AND Empenho.cdUnidadeGestora = MVTO.cdUnidadeGestora"
        strSQL &= "        AND Empenho.nrEmpenho = MVTO.nrEmpenho"
        strSQL &= " UNION "
        strSQL &= "     SELECT TOP 1 1"
        strSQL &= "       FROM Empenho"
        strSQL &= String.Format("     INNER JOIN {0}PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia ON (Empenho.idNaturezaDespesaRestos = Hierarquia.idNaturezaDespesa) ", glbPrefixoPPA)
        strSQL &= "      INNER JOIN RelacInformeRendimentos ON (RelacInformeRendimentos.idNaturezaDespesa = Hierarquia.idNaturezaDespesaPai) "
        If glfTipoCredor = enumTipoFornecedor.Todos Then
            strSQL &= "     WHERE RelacInformeRendimentos.idTipoRegistro IN (3,4)"
        Else
            strSQL &= String.Format("     WHERE RelacInformeRendimentos.idTipoRegistro = {0}", If(glfTipoCredor = enumTipoFornecedor.Pessoa_Fisica, 3, 4))
        End If
        ' Strictly earlier years go to the restos branch, so no commitment year is checked by both
        ' this branch and the current-year branches.
        strSQL &= String.Format("       AND Empenho.dtAnoEmissao < {0}", glbExercicio)
        strSQL &= "        AND Empenho.dtAnoEmissao = MVTO.dtAnoEmissao"
        strSQL &= "        AND Empenho.cdUnidadeGestora = MVTO.cdUnidadeGestora"
        strSQL &= "        AND Empenho.nrEmpenho = MVTO.nrEmpenho"
        strSQL &= "           )"

        ' The clause starts with AND EXISTS, so callers append it directly after other WHERE
        ' conditions.
        Return strSQL

    End Function

    ''' <summary>
    ''' Creates the detail table with one row per positive payment movement in scope, then nets
    ''' negative movements into ValorPago and removes rows left at zero. Returns False as soon as a
    ''' statement fails, leaving the table partly built until the next run drops it.
    ''' </summary>
    Private Function funInserePagamentos() As Boolean
        Dim strSQL As String
        Dim strTabelaTemporaria As String = funRetornaNomeTabelaTemporaria(False)

        'Todos os pagamentos feitos no período
        strSQL = "SELECT "
        strSQL &= "       UG.cdUnidadeGestora, "
        strSQL &= "       UG.dsUnidadeGestora,"
        strSQL &= "       UG.nrCNPJ UGCNPJ,"
        strSQL &= "       Fornecedor.cdFornecedor,"
        strSQL &= "       Fornecedor.nmFornecedor,"
        strSQL &= "       Fornecedor.idTipoFornecedor,"
        strSQL &= "       Fornecedor.nrCGCCPF,"
        strSQL &= "       Fornecedor.cdLogradouro,"
        strSQL &= "       Fornecedor.nrLogradouro,"
        strSQL &= "       Fornecedor.nrSegmento,"
        strSQL &= "       MVTO.inMovimentoRestos,"
        ' nrLiquidacao keeps the payment's nrSequenciaSistema; the retention updates match
        ' PAGTOZERO.nrSequenciaSistema against it.
        strSQL &= "       MVTO.nrSequenciaSistema nrLiquidacao, "
        strSQL &= "       MVTO.dtAnoEmissao dtAnoEmissao, "
        strSQL &= "       MVTO.nrEmpenho nrEmpenho, "
        ' ObterSQLValoresCP sorts on this value, so within a month the current-year rows (1) come
        ' before the earlier-year rows (2).
        strSQL &= "       CASE WHEN MVTO.dtAnoEmissao = " & glbExercicio & " THEN 1 ELSE 2 END TipoPagamento,  " 'Campo para ordenação, indicando se é exercício ou restos.
        strSQL &= "       MONTH(MVTO.dtMovimento) MesPagamento,"
        strSQL &= "       MVTO.nrSequencia   nrPagamento, "
        strSQL &= "       MVTO.dtMovimento   dtPagamento, "
        ' SELECT INTO takes column types from these expressions. The twelve-character literal
        ' sizes CodigoNaturezaDespesa for the SUBSTRING(..., 1, 12) written by
        ' FunPreencheNaturezaDespesa, and 0 makes CodigoDIRF an integer column.
        strSQL &= "       '0.0.00.00.00' CodigoNaturezaDespesa, "
        strSQL &= "       0  CodigoDIRF,"
        ' Each value column is seeded from vlPagoMenosEstorno so that it gets the same numeric
        ' type; the next UPDATE resets all of them except ValorPago to zero.
        strSQL &= "       vlPagoMenosEstorno ValorPagoExtra,"
        strSQL &= "       vlPagoMenosEstorno ValorPago,"
        strSQL &= "       vlPagoMenosEstorno ValorContribuicao, "
        strSQL &= "       vlPagoMenosEstorno ValorRetidoContabil, "
        strSQL &= "       vlPagoMenosEstorno ValorOutros, "
        strSQL &= "       vlPagoMenosEstorno ValorOutrosRestos, "
        strSQL &= "       vlPagoMenosEstorno ValorContribuicaoRestos, "
        strSQL &= "       vlPagoMenosEstorno ValorRetidoContabilRestos  "
        strSQL &= " INTO " & strTabelaTemporaria
        strSQL &= "  FROM DATAVIEW_MOVIMENTO MVTO"
        strSQL &= " INNER JOIN UnidadeGestora  UG ON (UG.cdUnidadeGestora = MVTO.cdUnidadeGestora)"
        strSQL &= " INNER JOIN QueryFornecedor Fornecedor ON (Fornecedor.cdFornecedor = MVTO.cdFornecedor)"
        ' Types 824 and 827 are left out here and applied afterwards by
        ' funAtualizaDevolucaoPagtos. Only positive net amounts become rows; negative ones are
        ' netted in below.
        strSQL &= " WHERE cdTipoMovimento NOT IN (824,827)"
        strSQL &= "   AND vlPagoMenosEstorno > 0"
        strSQL &= String.Format("  AND Fornecedor.idTipoFornecedor IN ({0},{1})", enumTipoFornecedor.Pessoa_Fisica.GetHashCode, enumTipoFornecedor.Pessoa_Juridica.GetHashCode)
        ' Pessoa_Fisica and Pessoa_Juridica are always allowed; a positive glfTipoCredor narrows
        ' the rows to that one type.
        If glfTipoCredor > 0 Then
            strSQL &= String.Format(" AND Fornecedor.idTipoFornecedor = {0}", glfTipoCredor.GetHashCode)
        End If

        ' For units in Apropriacao mode the creditor must be registered under glbCdUgCriacao;
        ' otherwise it must be registered under the movement's own unit.
        strSQL &= "   AND Fornecedor.cdUnidadeGestora = CASE WHEN UG.idFormaContabilizacao = " & enuTipoBaseDados.Apropriacao & " THEN " & glbCdUgCriacao & " ELSE UG.cdUnidadeGestora END"

        strSQL &= funInsereRestricaoPadraoSQL()
        ' The expense-nature filter is applied only to this insert; the later updates correlate to
        ' rows already in the table.
        strSQL &= FunInsereRestricaoRelacionamentoDespesa()

        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then Return False

        'Zera os valores de devoluções.
        strSQL = " UPDATE " & strTabelaTemporaria
        strSQL &= "   SET "
        strSQL &= "      ValorPagoExtra = 0"
        strSQL &= "    , ValorContribuicao = 0"
        strSQL &= "    , ValorRetidoContabil = 0"
        strSQL &= "    , ValorOutros = 0"
        strSQL &= "    , ValorOutrosRestos = 0"
        strSQL &= "    , ValorContribuicaoRestos = 0"
        strSQL &= "    , ValorRetidoContabilRestos = 0"

        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then Return False

        ' Adds each negative movement whose nrSequenciaSistema points to a row's payment sequence.
        ' For example, a payment of 1000 with a -250 movement leaves ValorPago at 750, and a -1000
        ' movement leaves 0.
        strSQL = "UPDATE " & strTabelaTemporaria
        strSQL &= "   SET ValorPago = " & strTabelaTemporaria & ".ValorPago + MVTO.vlPagoMenosEstorno"
        strSQL &= "  FROM DATAVIEW_MOVIMENTO MVTO"
        strSQL &= " WHERE " & strTabelaTemporaria & ".cdUnidadeGestora = MVTO.cdUnidadeGestora"
        strSQL &= "   AND nrPagamento = MVTO.nrSequenciaSistema"
        strSQL &= "   AND MVTO.vlPagoMenosEstorno < 0"
        strSQL &= "   AND cdTipoMovimento NOT IN (824,827)"
        strSQL &= funInsereRestricaoPadraoSQL()

        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then Return False

        ' Rows netted to exactly zero are dropped, so fully reversed payments never reach the
        ' retention updates or the report.
        strSQL = " DELETE FROM " & strTabelaTemporaria
        strSQL &= " WHERE ValorPago = 0"

        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Subtracts type 824 amounts from ValorPago and adds type 827 amounts back, matching each to
    ''' its payment row by unit and by the payment sequence it links to.
    ''' </summary>
    Private Function funAtualizaDevolucaoPagtos() As Boolean
        Dim strSQL As String = ""

        Dim strTabelaTemporaria As String = funRetornaNomeTabelaTemporaria(False)

        'Restaura devoluções do Pagamento
        '''''''''''''''''''''''''''''''''

        strSQL &= " UPDATE " & strTabelaTemporaria
        strSQL &= "    SET ValorPago = ValorPago - vlDevolucao"
        strSQL &= "   FROM "
        strSQL &= " ("
        ' A type 824 row points through nrSequenciaSistema to Prest, and Prest.nrSequenciaSistema
        ' gives the payment sequence. The positive amount is then subtracted, so 200 lowers
        ' ValorPago from 900 to 700.
        strSQL &= " SELECT Prest.cdUnidadeGestora UG, Prest.nrSequenciaSistema nrPagto, MVTO.vlMovimento vlDevolucao"
        strSQL &= "   FROM Movimento MVTO"
        strSQL &= "  INNER JOIN Movimento Prest ON (Prest.cdUnidadeGestora = MVTO.cdUnidadeGestora "
        strSQL &= "                             AND Prest.nrSequencia = MVTO.nrSequenciaSistema"
        strSQL &= "                             AND Prest.nrEmpenho = MVTO.nrEmpenho"
        strSQL &= "                             AND Prest.dtAnoEmissao = MVTO.dtAnoEmissao)"
        strSQL &= " WHERE MVTO.cdTipoMovimento = 824"
        strSQL &= funInsereRestricaoPadraoSQL()
        strSQL &= " UNION ALL"
        ' A type 827 row is one link further away (MVTO to Dest to Prest) and its amount is
        ' negated, so the subtraction adds it back; for example, 50 raises 700 to 750.
        strSQL &= " SELECT Prest.cdUnidadeGestora UG, Prest.nrSequenciaSistema nrPagto, MVTO.vlMovimento * -1 vlDevolucao"
        strSQL &= "   FROM Movimento MVTO"
        strSQL &= "  INNER JOIN Movimento Dest ON (Dest.cdUnidadeGestora = MVTO.cdUnidadeGestora "
        strSQL &= "                            AND Dest.nrSequencia = MVTO.nrSequenciaSistema"
        strSQL &= "                            AND Dest.nrEmpenho = MVTO.nrEmpenho"
        strSQL &= "                            AND Dest.dtAnoEmissao = MVTO.dtAnoEmissao)"
        strSQL &= " INNER JOIN Movimento Prest ON (Prest.cdUnidadeGestora = Dest.cdUnidadeGestora "
        strSQL &= "                            AND Prest.nrSequencia = Dest.nrSequenciaSistema"
        strSQL &= "                            AND Prest.nrEmpenho = Dest.nrEmpenho"
        strSQL &= "                            AND Prest.dtAnoEmissao = Dest.dtAnoEmissao)"
        strSQL &= " WHERE MVTO.cdTipoMovimento = 827"
        strSQL &= funInsereRestricaoPadraoSQL()
        strSQL &= " ) A"
        ' The unqualified cdUnidadeGestora and nrPagamento resolve to the temporary table, since
        ' the derived table exposes only UG, nrPagto and vlDevolucao.
        strSQL &= " WHERE A.UG = cdUnidadeGestora"
        strSQL &= "   AND A.nrPagto = nrPagamento"

        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Adds type 445 and 453 retention amounts into the column named by parNomeCampo, filtered by
    ''' the SQL condition parRestricaoTipoRetencao on alias CR. Both strings are concatenated into
    ''' the statement as given, so callers pass fixed column names and conditions. Only current-year
    ''' rows (inMovimentoRestos = 0) are updated.
    ''' </summary>
    Private Function funAtualizaRetencao(parNomeCampo As String, parRestricaoTipoRetencao As String) As Boolean
        Dim strSQL As String = ""

        Dim strTabelaTemporaria As String = funRetornaNomeTabelaTemporaria(False)

        strSQL += "UPDATE " & strTabelaTemporaria
        ' The target column was reset to 0 in funInserePagamentos, so the addition starts from
        ' zero.
        strSQL += "   SET " & parNomeCampo & " = " & parNomeCampo & " + vlRetencao"
        strSQL += "  FROM ("
        strSQL += "SELECT MVTO.vlMovimento vlRetencao,"
        strSQL += "       PAGTOZERO.cdUnidadeGestora, PAGTOZERO.nrSequenciaSistema nrSequenciaLiquidacao,"
        strSQL += "       PAGTOZERO.dtAnoEmissao, PAGTOZERO.nrEmpenho"
        strSQL += "  FROM Movimento MVTO"
        ' The retention catalogue is matched under the unit returned by funRetornacdUGRetencao for
        ' glbExercicio, which need not be the movement's own unit.
        strSQL += " INNER JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO CR ON (CR.cdRetencao = MVTO.cdRetencao"
        strSQL += "                                                  AND CR.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(MVTO.cdUnidadeGestora," & glbExercicio & "))"
        ' PAGTOZERO is the movement the retention points to; its nrSequenciaSistema is what the
        ' temporary table holds as nrLiquidacao.
        strSQL += " INNER JOIN Movimento PAGTOZERO ON (PAGTOZERO.cdUnidadeGestora = MVTO.cdUnidadeGestora"
        strSQL += "                                AND PAGTOZERO.nrSequencia = MVTO.nrSequenciaSistema"
        strSQL += "						           AND PAGTOZERO.dtAnoEmissao = MVTO.dtAnoEmissao"
        strSQL += "						           AND PAGTOZERO.nrEmpenho = MVTO.nrEmpenho)"
        strSQL += " WHERE MVTO.cdTipoMovimento In (445, 453)"
        ' Inclusão CP-8360
        strSQL += "   AND NOT EXISTS (SELECT 1 FROM MovimentoEstorno mvEst WHERE mvEst.nrSequencia = MVTO.nrSequencia)"
        ' Fim CP-8360
        strSQL += "   AND " & parRestricaoTipoRetencao
        ' The standard restrictions apply to the retention movement itself, aliased MVTO inside
        ' the derived table.
        strSQL += funInsereRestricaoPadraoSQL()
        strSQL += ") A "
        strSQL += " WHERE A.cdUnidadeGestora      = " & strTabelaTemporaria & ".cdUnidadeGestora"
        strSQL += "   AND A.nrSequenciaLiquidacao = " & strTabelaTemporaria & ".nrLiquidacao"
        strSQL += "   AND A.nrEmpenho             = " & strTabelaTemporaria & ".nrEmpenho"
        strSQL += "   AND A.dtAnoEmissao          = " & strTabelaTemporaria & ".dtAnoEmissao"
        strSQL += "   AND 0                       = " & strTabelaTemporaria & ".inMovimentoRestos"
        ' Credits the retention only to the row with the lowest nrPagamento for the same unit,
        ' settlement, commitment and restos flag, so a settlement paid in instalments is counted
        ' once. For example, payments 7 and 9 of one settlement send the whole retention to
        ' payment 7.
        strSQL += "   AND NOT EXISTS (SELECT 1 FROM " & strTabelaTemporaria & " Temp"
        strSQL += "                    WHERE Temp.cdUnidadeGestora = A.cdUnidadeGestora"
        strSQL += "                      AND Temp.nrLiquidacao = A.nrSequenciaLiquidacao"
        strSQL += "                      AND Temp.inMovimentoRestos = " & strTabelaTemporaria & ".inMovimentoRestos"
        strSQL += "                      AND Temp.dtAnoEmissao = " & strTabelaTemporaria & ".dtAnoEmissao"
        strSQL += "                      AND Temp.nrEmpenho = " & strTabelaTemporaria & ".nrEmpenho"
        strSQL += "                      AND Temp.nrPagamento < " & strTabelaTemporaria & ".nrPagamento)"

        Return supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Works like funAtualizaRetencao but reads MovimentoRestos and updates only rows with
    ''' inMovimentoRestos = -1. A retention is skipped when another MovimentoRestos row with
    ''' cdHistoricoSistema 456 points to it through nrSequenciaSistema.
    ''' </summary>
    Private Function funAtualizaRetencaoRestos(parNomeCampo As String, parRestricaoTipoRetencao As String) As Boolean
        Dim strSQL As String = ""

        Dim strTabelaTemporaria As String = funRetornaNomeTabelaTemporaria(False)

        strSQL += "UPDATE " & strTabelaTemporaria
        strSQL += "   SET " & parNomeCampo & " = " & parNomeCampo & " + vlRetencao"
        strSQL += "  FROM ("
        strSQL += "SELECT MVTO.vlMovimento vlRetencao,"
        strSQL += "       PAGTOZERO.cdUnidadeGestora, PAGTOZERO.nrSequenciaSistema nrSequenciaLiquidacao,"
        strSQL += "       PAGTOZERO.dtAnoEmissao, PAGTOZERO.nrEmpenho"
        strSQL += "  FROM MovimentoRestos MVTO"
        strSQL += " INNER JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO CR ON (CR.cdRetencao = MVTO.cdRetencao"
        strSQL += "                                                  AND CR.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(MVTO.cdUnidadeGestora," & glbExercicio & "))"
        strSQL += " INNER JOIN MovimentoRestos PAGTOZERO ON (PAGTOZERO.cdUnidadeGestora = MVTO.cdUnidadeGestora"
        strSQL += "                                AND PAGTOZERO.nrSequencia = MVTO.nrSequenciaSistema"
        strSQL += "						           AND PAGTOZERO.dtAnoEmissao = MVTO.dtAnoEmissao"
        strSQL += "						           AND PAGTOZERO.nrEmpenho = MVTO.nrEmpenho)"
        strSQL += " WHERE MVTO.cdTipoMovimento In (445, 453)"
        strSQL += "   AND NOT EXISTS ("
        strSQL += "                   SELECT 1 FROM MovimentoRestos mvEst "
        strSQL += "                    WHERE mvEst.nrSequenciaSistema = MVTO.nrSequencia"
        strSQL += "                      AND mvEst.cdUnidadeGestora = MVTO.cdUnidadeGestora"
        strSQL += "                      AND mvEst.dtAnoEmissao = MVTO.dtAnoEmissao"
        strSQL += "                      AND mvEst.nrEmpenho = MVTO.nrEmpenho"
        strSQL += "                      AND mvEst.cdHistoricoSistema = 456"
        strSQL += "                  )"
        strSQL += "   AND " & parRestricaoTipoRetencao
        strSQL += funInsereRestricaoPadraoSQL()
        strSQL += ") A "
        strSQL += " WHERE A.cdUnidadeGestora      = " & strTabelaTemporaria & ".cdUnidadeGestora"
        strSQL += "   AND A.nrSequenciaLiquidacao = " & strTabelaTemporaria & ".nrLiquidacao"
        strSQL += "   AND A.nrEmpenho             = " & strTabelaTemporaria & ".nrEmpenho"
        strSQL += "   AND A.dtAnoEmissao          = " & strTabelaTemporaria & ".dtAnoEmissao"
        ' Restos rows carry -1 here and current-year rows carry 0, so each detail row is touched
        ' by only one of the two retention functions.
        strSQL += "   AND -1                      = " & strTabelaTemporaria & ".inMovimentoRestos"
        strSQL += "   AND NOT EXISTS (SELECT 1 FROM " & strTabelaTemporaria & " Temp"
        strSQL += "                    WHERE Temp.cdUnidadeGestora = A.cdUnidadeGestora"
        strSQL += "                      AND Temp.nrLiquidacao = A.nrSequenciaLiquidacao"
        strSQL += "                      AND Temp.inMovimentoRestos = " & strTabelaTemporaria & ".inMovimentoRestos"
        strSQL += "                      AND Temp.dtAnoEmissao = " & strTabelaTemporaria & ".dtAnoEmissao"
        strSQL += "                      AND Temp.nrEmpenho = " & strTabelaTemporaria & ".nrEmpenho"
        strSQL += "                      AND Temp.nrPagamento < " & strTabelaTemporaria & ".nrPagamento)"
        ' Also skips the row when MovimentoRestos holds a positive, uncorrected type 445 or 453
        ' movement of the same commitment whose nrSequenciaSistema equals the row's nrLiquidacao
        ' and whose history codes fall outside 455/456 and 576/577.
        strSQL += "	 AND NOT EXISTS ("
        strSQL += "			         SELECT 1"
        strSQL += "			           FROM MOVIMENTORESTOS PagtoAnterior"
        strSQL += "			          WHERE PagtoAnterior.cdUnidadeGestora = A.cdUnidadeGestora"
        strSQL += "				        AND PagtoAnterior.nrEmpenho = A.nrEmpenho"
        strSQL += "				        AND PagtoAnterior.dtAnoEmissao = A.dtAnoEmissao"
        strSQL += "				        AND PagtoAnterior.idEmpenho = 1"
        strSQL += "				        AND PagtoAnterior.nrSequenciaSistema = " & strTabelaTemporaria & ".nrLiquidacao"
        strSQL += "				        AND PagtoAnterior.vlMovimento > 0"
        strSQL += "				        AND PagtoAnterior.inCorrecao = 0"
        strSQL += "				        AND PagtoAnterior.cdTipoMovimento IN (445,453)"
        strSQL += "				        AND PagtoAnterior.cdHistoricoSistema NOT IN (455, 456)"
        strSQL += "				        AND PagtoAnterior.cdHistoricoPadrao NOT IN (576, 577)"
        strSQL += "			        )"

        Return supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC)

    End Function


    ''' <summary>
    ''' Builds the CP grouped table with one row per unit, creditor, TipoPagamento and month,
    ''' summing the eight value columns. Per-payment columns such as nrPagamento, dtPagamento and
    ''' the natureza are dropped.
    ''' </summary>
    Private Function funAgrupaPagamentosCP() As Boolean
        Dim strSQL As String

        Dim csCamposSemAgrupamento As String
        Dim csCamposAgrupados As String

        ' The same list feeds both SELECT and GROUP BY, so a detail column added here is grouped
        ' automatically; keep it a plain comma-separated list.
        csCamposSemAgrupamento = "   cdUnidadeGestora, dsUnidadeGestora, UGCNPJ,"
        csCamposSemAgrupamento += "  cdFornecedor, nmFornecedor, idTipoFornecedor, nrCGCCPF, cdLogradouro, nrLogradouro, nrSegmento,"
        csCamposSemAgrupamento += "  TipoPagamento, MesPagamento"
        csCamposAgrupados = " SUM(ValorPagoExtra) ValorPagoExtra, SUM(ValorPago) ValorPago,"
        csCamposAgrupados += "SUM(ValorContribuicao) ValorContribuicao, SUM(ValorRetidoContabil) ValorRetidoContabil, SUM(ValorOutros) ValorOutros,"
        csCamposAgrupados += "SUM(ValorContribuicaoRestos) ValorContribuicaoRestos, SUM(ValorRetidoContabilRestos) ValorRetidoContabilRestos, SUM(ValorOutrosRestos) ValorOutrosRestos"

        strSQL = "SELECT  " & csCamposSemAgrupamento & ", " & csCamposAgrupados
        ' Both names come from funRetornaNomeTabelaTemporaria, so the detail and grouped tables
        ' always share the user suffix.
        strSQL = strSQL & " INTO  " & funRetornaNomeTabelaTemporaria(True)
        strSQL = strSQL & " FROM  " & funRetornaNomeTabelaTemporaria(False)
        strSQL = strSQL & " GROUP BY " & csCamposSemAgrupamento

        Return supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC)

    End Function
    ''' <summary>
    ''' Agrupa os pagamentos por credor
    ''' PAC-TI-38378 falta agrupar pelo codigo da DIRF
    ''' </summary>
    Private Function funAgrupaPagamentosGP() As Boolean
        ' Builds the GestaoPessoas grouped table per creditor, creditor type, payment date and
        ' CodigoDIRF, renaming the keys to cdEntidade and cdFormaPagamento; ObterSQLCredoresGP
        ' relies on cdEntidade.
        Dim strSQL As String

        strSQL = "SELECT cdFornecedor cdEntidade"
        strSQL &= "    , idTipoFornecedor cdFormaPagamento"
        strSQL &= "    , dtPagamento"
        strSQL &= "    , CodigoDIRF"
        ' The gross amount is the sum of all eight value columns and is output under three names.
        ' For example, ValorPago 800, ValorRetidoContabil 150 and ValorContribuicao 50 give
        ' vlBruto 1000, vlIRRF 150, vlDescontoContribuicao 50 and vlLiquido 800.
        strSQL &= "    , SUM(ValorPago + ValorPagoExtra + ValorContribuicao + ValorRetidoContabil + ValorOutros + ValorContribuicaoRestos + ValorRetidoContabilRestos + ValorOutrosRestos) vlBruto"
        strSQL &= "    , SUM(ValorPago + ValorPagoExtra + ValorContribuicao + ValorRetidoContabil + ValorOutros + ValorContribuicaoRestos + ValorRetidoContabilRestos + ValorOutrosRestos) vlBrutoINSS"
        strSQL &= "    , SUM(ValorPago + ValorPagoExtra + ValorContribuicao + ValorRetidoContabil + ValorOutros + ValorContribuicaoRestos + ValorRetidoContabilRestos + ValorOutrosRestos) vlBrutoIRRF"
        strSQL &= "    , SUM(ValorContribuicao + ValorContribuicaoRestos) vlDescontoContribuicao"
        strSQL &= "    , SUM(ValorRetidoContabil + ValorRetidoContabilRestos) vlIRRF"
        strSQL &= "    , SUM(ValorOutros + ValorOutrosRestos) vlOutrasDeducoes"
        strSQL &= "    , SUM(ValorPago + ValorPagoExtra) vlLiquido"

        strSQL &= " INTO  " & funRetornaNomeTabelaTemporaria(True)
        strSQL &= " FROM  " & funRetornaNomeTabelaTemporaria(False)
        strSQL &= " GROUP BY cdFornecedor, dtPagamento, CodigoDIRF, idTipoFornecedor"

        Return supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Runs on the detail table before grouping. A payment is deleted when its four contribution
    ''' and withheld columns are all zero; ValorOutros and ValorOutrosRestos are not checked.
    ''' </summary>
    Private Function funExcluiPagamentosSemRetencao() As Boolean
        Dim strSQL As String
        'Se estiver opção apenas com retenções excluir os pagamentos sem retenção, se não manter

        If glfOpcaoTotalRendimentos = OpcaoTotalRendimentos.PagamentosPeriodoOcorreuRetencoesIRRFeINSS OrElse glfOpcaoTotalRendimentos = OpcaoTotalRendimentos.ConsiderarTodosPagamentos Then
            Return True
        End If

        strSQL = " DELETE FROM " & funRetornaNomeTabelaTemporaria(False)
        strSQL &= " WHERE ValorContribuicao = 0"
        strSQL &= "   AND ValorRetidoContabil = 0"
        strSQL &= "   AND valorContribuicaoRestos = 0"
        strSQL &= "   AND ValorRetidoContabilRestos = 0"

        Return supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Runs on the grouped CP table for every option except ConsiderarTodosPagamentos. Under option
    ''' 2 a payment without retention survives if another payment in its group had one: March
    ''' payments of 500 and 300, with 30 withheld on the first, keep one group with ValorPago 800.
    ''' </summary>
    Private Function funExcluiPeriodosSemRetencaoCP() As Boolean
        Dim strSQL As String

        'Se estiver opção de consideração de todos pagamentos ou apenas com retenções excluir todo o credor que estiver sem retenções, se não manter

        If glfOpcaoTotalRendimentos = OpcaoTotalRendimentos.ConsiderarTodosPagamentos Then Return True

        strSQL = " DELETE FROM " & funRetornaNomeTabelaTemporaria(True)
        strSQL &= " WHERE ValorContribuicao = 0"
        strSQL &= "   AND ValorRetidoContabil = 0"
        strSQL &= "   AND valorContribuicaoRestos = 0"
        strSQL &= "   AND ValorRetidoContabilRestos = 0"

        Return supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC)

    End Function
    ''' <summary>
    ''' In the GestaoPessoas layout a group is a creditor's payment date and DIRF code. It is
    ''' removed when both vlDescontoContribuicao and vlIRRF are zero, unless the option is
    ''' ConsiderarTodosPagamentos.
    ''' </summary>
    Private Function funExcluiPeriodosSemRetencaoGP() As Boolean
        Dim strSQL As String

        'Se estiver opção de consideração de todos pagamentos ou apenas com retenções excluir todo o credor que estiver sem retenções, se não manter

        If glfOpcaoTotalRendimentos = OpcaoTotalRendimentos.ConsiderarTodosPagamentos Then Return True

        strSQL = " DELETE FROM " & funRetornaNomeTabelaTemporaria(True)
        strSQL &= " WHERE vlDescontoContribuicao = 0"
        strSQL &= "   AND vlIRRF = 0"

        Return supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC)

    End Function
    ''' <summary>
    ''' Copies the parameters into the fields that the SQL builders read, so it must run before
    ''' them. parOpcaoTotalRendimentos is an Integer converted to the private enum, so a number
    ''' outside the enum is stored unchanged.
    ''' </summary>
    Private Sub SubPreencheGlobais(parTipoCredor As enumTipoFornecedor,
                                   parCodigoCredor As Integer,
                                   parGrupoUnidadeGestora As Integer,
                                   parOpcaoTotalRendimentos As Integer,
                                   parSistemaOrigem As enumSistemaOrigem)
        glfCodigoCredor = parCodigoCredor
        glfGrupoUnidadeGestora = parGrupoUnidadeGestora
        glfTipoCredor = parTipoCredor
        glfOpcaoTotalRendimentos = parOpcaoTotalRendimentos
        glfSistemaOrigem = parSistemaOrigem
    End Sub
    ''' <summary>
    ''' Preenche a natureza da despesa no relatorio do infome de rendimentos
    ''' PAC_TI-38378 - Preenchido a coluna Natureza de Despesa para as movimentacoes
    ''' </summary>
    Private Function FunPreencheNaturezaDespesa() As Boolean
        ' Fills CodigoNaturezaDespesa in three passes, each matching rows by unit, year and
        ' commitment. Earlier-year commitments use idNaturezaDespesaRestos, current-year ones
        ' without a secondary expense use Despesa, and those with cdDespesaSecundaria above zero
        ' use DespesaSecundaria. Rows that no pass matches keep '0.0.00.00.00'.
        Dim strSQL As AutoStringBuilder = Nothing
        Dim strTabelaTemporaria As String = funRetornaNomeTabelaTemporaria(False)

        ' Natureza de Despesa de Restos a Pagar
        strSQL = String.Format("UPDATE {0}", strTabelaTemporaria)
        ' Only the first 12 characters are kept, matching the column width and quoted codes such
        ' as '3.3.90.36.15' compared in FunPreencheCodigoDIRF.
        strSQL &= "   SET CodigoNaturezaDespesa = SUBSTRING(Natureza.cdNaturezaDespesa, 1, 12)"
        strSQL &= "   FROM Empenho"
        strSQL &= String.Format(" INNER JOIN {0}PPA.dbo.PPANaturezaDespesa Natureza ON (Natureza.idNaturezaDespesa = Empenho.idNaturezaDespesaRestos)", glbPrefixoPPA)
        strSQL &= String.Format(" WHERE Empenho.dtAnoEmissao < {0}", glbExercicio)
        strSQL &= String.Format("   AND Empenho.cdUnidadeGestora = {0}.cdUnidadeGestora", strTabelaTemporaria)
        strSQL &= String.Format("   AND Empenho.dtAnoEmissao = {0}.dtAnoEmissao", strTabelaTemporaria)
        strSQL &= String.Format("   AND Empenho.nrEmpenho = {0}.nrEmpenho", strTabelaTemporaria)
        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then
            Return False
        End If

        ' Natureza de despesa normal
        strSQL = String.Format("UPDATE {0}", strTabelaTemporaria)
        strSQL &= "   SET CodigoNaturezaDespesa = SUBSTRING(Natureza.cdNaturezaDespesa, 1, 12)"
        strSQL &= "   FROM Empenho"
        strSQL &= " INNER JOIN Despesa ON (Empenho.cdUnidadeGestora = Despesa.cdUnidadeGestora AND Empenho.cdDespesa = Despesa.cdDespesa)"
        strSQL &= String.Format(" INNER JOIN {0}PPA.dbo.PPANaturezaDespesa Natureza ON (Natureza.idNaturezaDespesa = Despesa.idNaturezaDespesa)", glbPrefixoPPA)
        strSQL &= String.Format(" WHERE Empenho.dtAnoEmissao = {0}", glbExercicio)
        strSQL &= String.Format("   AND Empenho.cdUnidadeGestora = {0}.cdUnidadeGestora", strTabelaTemporaria)
        strSQL &= String.Format("   AND Empenho.dtAnoEmissao = {0}.dtAnoEmissao", strTabelaTemporaria)
        strSQL &= String.Format("   AND Empenho.nrEmpenho = {0}.nrEmpenho", strTabelaTemporaria)
        strSQL &= "    AND Empenho.cdDespesaSecundaria = 0"
        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then
            Return False
        End If

        ' Natureza de despesa secundária
        strSQL = String.Format("UPDATE {0}", strTabelaTemporaria)
        strSQL &= "   SET CodigoNaturezaDespesa = SUBSTRING(Natureza.cdNaturezaDespesa, 1, 12)"
        strSQL &= "   FROM Empenho"
        strSQL &= " INNER JOIN DespesaSecundaria Despesa ON (Empenho.cdUnidadeGestora = Despesa.cdUnidadeGestora AND Empenho.cdDespesaSecundaria = Despesa.cdDespesaSecundaria)"
        strSQL &= String.Format(" INNER JOIN {0}PPA.dbo.PPANaturezaDespesa Natureza ON (Natureza.idNaturezaDespesa = Despesa.idNaturezaDespesa)", glbPrefixoPPA)
        strSQL &= String.Format(" WHERE Empenho.dtAnoEmissao = {0}", glbExercicio)
        strSQL &= String.Format("   AND Empenho.cdUnidadeGestora = {0}.cdUnidadeGestora", strTabelaTemporaria)
        strSQL &= String.Format("   AND Empenho.dtAnoEmissao = {0}.dtAnoEmissao", strTabelaTemporaria)
        strSQL &= String.Format("   AND Empenho.nrEmpenho = {0}.nrEmpenho", strTabelaTemporaria)
        strSQL &= "    AND Empenho.cdDespesaSecundaria > 0"
        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Monta as listas de natureza de despesa
    ''' que devem ter os valores depeneden da UF
    ''' informada a partir do INFORME.
    ''' </summary>
    Private Sub SubPreencheListasNatureza(ByRef parListaNaturezaPF As List(Of String), ByRef parListaNaturezaPJ As List(Of String))

        ' Chooses natureza codes by glbUFPrefeitura; any state not listed adds nothing, so
        ' FunPreencheCodigoDIRF applies only its fallback codes. Entries carry their own single
        ' quotes so String.Join yields a ready SQL IN list; for example, "SC" joins to
        ' '3.3.90.39.10','3.3.90.39.11','3.3.90.39.12','3.3.90.39.14'.
        Select Case glbUFPrefeitura
            Case "AP"  'PAC-TI-54401 Informe de Rendimentos da dirf - Mapear as naturezas que devem ser informadas com os códigos de DIRF 3208 e 1708, conforme descrição. - Antes estava mudando somente a naturza 40
                parListaNaturezaPF.Add("'3.3.90.36.15'")
                parListaNaturezaPJ.Add("'3.3.90.39.10'")
                parListaNaturezaPJ.Add("'3.3.90.39.12'")
                parListaNaturezaPJ.Add("'3.3.90.39.14'")

            Case "MG", "PA"  'PAC-TI-54401 Incluindo 3.3.90.36.14 para os Estados de MG e do PA
                parListaNaturezaPF.Add("'3.3.90.36.14'")
                parListaNaturezaPF.Add("'3.3.90.36.15'")
                parListaNaturezaPJ.Add("'3.3.90.39.10'")
                parListaNaturezaPJ.Add("'3.3.90.39.12'")
                parListaNaturezaPJ.Add("'3.3.90.39.13'")

            Case "PR", "RO", "RS", "SP" 'PAC-TI-35708 Alterando de acordo com a explicação do Analista - Tribunal de Contas do PR
                parListaNaturezaPF.Add("'3.3.90.36.15'")
                parListaNaturezaPF.Add("'3.3.90.36.16'")
                parListaNaturezaPJ.Add("'3.3.90.39.10'")
                parListaNaturezaPJ.Add("'3.3.90.39.12'")
                parListaNaturezaPJ.Add("'3.3.90.39.14'")

            Case "SC", "MS"
                parListaNaturezaPF.Add("'3.3.90.36.15'")
                parListaNaturezaPF.Add("'3.3.90.36.16'")
                parListaNaturezaPJ.Add("'3.3.90.39.10'")
                parListaNaturezaPJ.Add("'3.3.90.39.11'")
                parListaNaturezaPJ.Add("'3.3.90.39.12'")
                parListaNaturezaPJ.Add("'3.3.90.39.14'")

            Case "PE"
                parListaNaturezaPF.Add("'3.3.90.36.14'")
                parListaNaturezaPF.Add("'3.3.90.36.15'")
                parListaNaturezaPJ.Add("'3.3.90.39.10'")
                parListaNaturezaPJ.Add("'3.3.90.39.11'")
                parListaNaturezaPJ.Add("'3.3.90.39.12'")
                parListaNaturezaPJ.Add("'3.3.90.39.13'")
        End Select
    End Sub
    ''' <summary>
    ''' Preenchido os codigos de DIRF
    ''' </summary>
    Private Function FunPreencheCodigoDIRF() As Boolean
        ' Must run after FunPreencheNaturezaDespesa, since it compares CodigoNaturezaDespesa, and
        ' before funAgrupaPagamentosGP, which groups by CodigoDIRF.
        Dim strSQL As String
        Dim strTabelaTemporaria As String = funRetornaNomeTabelaTemporaria(False)
        Dim listaNaturezaPF As New List(Of String)
        Dim listaNaturezaPJ As New List(Of String)

        'Monta lista de natureza de despesa
        SubPreencheListasNatureza(listaNaturezaPF, listaNaturezaPJ)
        'Caso existam naturezas de despesa para Pessoa Fisica para serem alteradas será feito aqui
        If listaNaturezaPF.Count > 0 Then
            ' Each list update writes 3208 only where CodigoDirf is still 0, and the fallback
            ' below also touches only 0 rows, so the first code a row receives is the one it
            ' keeps.
            strSQL = String.Format("UPDATE {0}", strTabelaTemporaria)
            strSQL += "  SET CodigoDirf = 3208" & " WHERE CodigoDirf = 0"
            strSQL += String.Format("  AND idTipoFornecedor = {0}", enumTipoFornecedor.Pessoa_Juridica.GetHashCode)
            strSQL += "   AND CodigoNaturezaDespesa IN (" & String.Join(",", listaNaturezaPF) & ")"
            If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then
                Return False
            End If
        End If

        'Caso existam naturezas de despesa para Pessoa Juridica para serem alteradas será feito aqui
        If listaNaturezaPJ.Count > 0 Then
            ' The Count check avoids running an update with an empty IN () list.
            strSQL = String.Format("UPDATE {0}", strTabelaTemporaria)
            strSQL += "  SET CodigoDirf = 3208" & " WHERE CodigoDirf = 0"
            strSQL += String.Format("  AND idTipoFornecedor = {0}", enumTipoFornecedor.Pessoa_Juridica.GetHashCode)
            strSQL += "   AND CodigoNaturezaDespesa IN (" & String.Join(",", listaNaturezaPJ) & ")"
            If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then
                Return False
            End If
        End If

        ' Fallback for every row still at 0: Pessoa_Fisica rows get 588 and all others get 1708.
        ' For example, in "SP" a Pessoa_Juridica row with natureza '3.3.90.39.12' keeps 3208 from
        ' the PJ pass, while one with '3.3.90.39.20' gets 1708.
        strSQL = String.Format("UPDATE {0}", strTabelaTemporaria)
        strSQL += String.Format("  SET CodigoDirf = CASE WHEN idTipoFornecedor = {0} THEN 588 ELSE 1708 END", enumTipoFornecedor.Pessoa_Fisica.GetHashCode)
        strSQL += " WHERE CodigoDirf = 0"

        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Reads the CP grouped table sorted by unit, creditor document, month and TipoPagamento, so
    ''' within each month current-year groups come before restos groups.
    ''' </summary>
    Private Function ObterSQLValoresCP() As String
        Dim strSQL As String = ""

        strSQL &= " SELECT *"
        strSQL &= "  FROM " & funRetornaNomeTabelaTemporaria(True)
        strSQL &= " ORDER BY cdUnidadeGestora, NrCGCCPF, MesPagamento, TipoPagamento"

        Return strSQL
    End Function
    ''' <summary>
    ''' Obtem o select dos dados do relatorio do informe de rendimentos ja agrupados por credor
    ''' PAC-TI-38378 acertado a coluna de desconto de contribuição previdenciaria que antes getava desconto de contribuição
    ''' </summary>
    Private Function ObterSQLValoresGP() As String
        ' Reads the GestaoPessoas grouped table with no ORDER BY, so row order is whatever the
        ' server returns.
        Dim strSQL As String

        strSQL = " SELECT *"
        strSQL &= "  FROM " & funRetornaNomeTabelaTemporaria(True)

        Return strSQL
    End Function
    ''' <summary>
    ''' Obtem o select dos dados do credor (fornecedor)
    ''' PAC-TI-38378 Incluido nome, tipo de inscrição e numero de inscrição
    ''' 
    ''' PAC-TI-54401 Informe de Rendimentos da dirf - Correção do select para obter o endereço do credor pitando no rendimento
    '''                                               e não se baseando na tabela Fornecedor
    ''' </summary>
    Private Function ObterSQLCredoresGP() As String
        ' Lists creditors of idTipoFornecedor 1 or 2 whose cdEntidade appears in the GestaoPessoas
        ' grouped table. tpInscricao is 2 for type 1, else 1; nrInscricao uses nrCgcCpf for type 1
        ' or when cdCI is 0, else cdCI. The address comes from LocalExtra when cdLogradouro is 0,
        ' otherwise from Logradouro and PosicaoLogradouro. The inner join drops creditors for whom
        ' neither branch yields a row, and the left UF join leaves cdUF and cdPais null when no
        ' state matches.
        Return "SELECT Fornecedor.cdFornecedor cdEntidade" &
               "    , Fornecedor.nmFornecedor nmEntidade" &
               "	   , CASE WHEN Fornecedor.idTipoFornecedor = 1 THEN 2 ELSE 1 END tpInscricao" &
               "    , CASE WHEN Fornecedor.idTipoFornecedor = 1 OR Fornecedor.cdCI = 0 THEN Fornecedor.nrCgcCpf ELSE Fornecedor.cdCI END nrInscricao" &
               "    , Endereco.nmLogradouro dsEndereco" &
               "    , Endereco.nrLogradouro nrEndereco" &
               "    , Endereco.sgUF SgEstadoIdentidade" &
               "    , Endereco.cdCEP" &
               "    , Endereco.cdMunicipioIBGE cdMunicipio" &
               "    , Fornecedor.cdGrupoCboCargo nrCampo1" &
               "    , Fornecedor.cdCboCargo AS nrCampo2" &
               "    , UF.cdUF" &
               "    , UF.cdPais" &
               "  FROM Fornecedor" & _
               " INNER JOIN (" & _
               "    SELECT LocalExtra.cdUnidadeGestora" & _
               "         , LocalExtra.cdFornecedor" & _
               "         , LocalExtra.nmLogradouro" & _
               "         , Fornecedor.nrLogradouro" & _
               "         , LocalExtra.nmCidade" & _
               "         , LocalExtra.sgUF" & _
               "         , LocalExtra.cdCEP" & _
               "         , MunicipioIBGE.cdMunicipioIBGE" & _
               "      FROM Fornecedor" & _
               "     INNER JOIN LocalExtra ON (" & _
               "                Fornecedor.cdUnidadeGestora = LocalExtra.cdUnidadeGestora" & _
               "            AND Fornecedor.cdFornecedor = LocalExtra.cdFornecedor)" & _
               "      LEFT JOIN MunicipioIBGE ON (" & _
               "                MunicipioIBGE.dsNomeMunicipio = LocalExtra.nmCidade" & _
               "            AND MunicipioIBGE.dsUF = LocalExtra.sgUF)" & _
               "     WHERE Fornecedor.cdLogradouro = 0" & _
               "     UNION" & _
               "    SELECT Fornecedor.cdUnidadeGestora" & _
               "         , Fornecedor.cdFornecedor" & _
               "         , Logradouro.nmLogradouro" & _
               "         , Fornecedor.nrLogradouro" & _
               "         , MunicipioIBGE.dsNomeMunicipio" & _
               "         , MunicipioIBGE.dsUF" & _
               "         , PosicaoLogradouro.cdCEP" & _
               "         , MunicipioIBGE.cdMunicipioIBGE" & _
               "      FROM Fornecedor" & _
               "     INNER JOIN Logradouro ON (Logradouro.cdLogradouro = Fornecedor.cdLogradouro)" & _
               "      LEFT JOIN MunicipioIBGE ON (MunicipioIBGE.cdMunicipioIBGECompleto = Logradouro.cdMunicipio)" & _
               "      LEFT JOIN PosicaoLogradouro ON (PosicaoLogradouro.cdLogradouro = Fornecedor.cdLogradouro" & _
               "                                  AND PosicaoLogradouro.nrSegmento = Fornecedor.nrSegmento)" & _
               "     ) Endereco ON (Endereco.cdUnidadeGestora = Fornecedor.cdUnidadeGestora " & _
               "                AND Endereco.cdFornecedor = Fornecedor.cdFornecedor)" & _
               $" LEFT JOIN {glbPrefixoPPA}PPA.dbo.PPAUnidadeFederacao UF ON (UF.sgUF = Endereco.sgUF)" & _
               " WHERE Fornecedor.idTipoFornecedor IN (1,2)" & _
               "   AND EXISTS (SELECT 1 " & _
               $"                FROM {glbPrefixoSql}CPE{ParametrosSistema.Exercicio}.dbo.{funRetornaNomeTabelaTemporaria(True)} Dados " & _
               "                WHERE Dados.cdEntidade = Fornecedor.cdFornecedor)"

    End Function
    ''' <summary>
    ''' Runs the build in a fixed order and returns False at the first failing step. Retentions are
    ''' added only after the linked payment movements are netted, payments without retention are
    ''' pruned before grouping, and the grouped table is built last. Any origin other than
    ''' GestaoPessoas takes the CP grouping.
    ''' </summary>
    Public Function MontarDadosRelatorio(parTipoCredor As enumTipoFornecedor, parCodigoCredor As Integer, parGrupoUnidadeGestora As Integer, parOpcaoTotalRendimentos As Integer, parSistemaOrigem As enumSistemaOrigem) As Boolean

        SubPreencheGlobais(parTipoCredor, parCodigoCredor, parGrupoUnidadeGestora, parOpcaoTotalRendimentos, parSistemaOrigem)

        ' Clears tables left by an earlier or failed run for this user before the SELECT ... INTO
        ' statements recreate them.
        subRemoveTabelaTemporaria()

        'Inserir os pagamentos
        If funInserePagamentos() = False Then Return False

        'Atualizar os valores de devolução de pagamentos.
        If funAtualizaDevolucaoPagtos() = False Then Return False

        'Atualizar os valores de contribuição.
        If funAtualizaRetencao("ValorContribuicao", "CR.idTipo = 1") = False Then Return False

        'Atualizar os valores retidos
        If funAtualizaRetencao("ValorRetidoContabil", "CR.idTipo = 3") = False Then Return False

        'Atualizar os valores de outras
        If funAtualizaRetencao("ValorOutros", "CR.idTipo NOT IN (1,3)") = False Then Return False

        'Atualizar os valores de contribuição de restos.
        If funAtualizaRetencaoRestos("ValorContribuicaoRestos", "CR.idTipo = 1") = False Then Return False


        'Atualizar os valores retidos de restos
        If funAtualizaRetencaoRestos("ValorRetidoContabilRestos", "CR.idTipo = 3") = False Then Return False

        'Atualizar os valores de outras de restos
        If funAtualizaRetencaoRestos("ValorOutrosRestos", "CR.idTipo NOT IN (1,3)") = False Then Return False

        'Excluir pagamentos que não tiveram retenção.
        If funExcluiPagamentosSemRetencao() = False Then Return False

        ' Natureza codes must be filled before DIRF codes, and both before grouping, because the
        ' GP grouping keys on CodigoDIRF and the detail columns are gone afterwards.
        If glfSistemaOrigem = enumSistemaOrigem.GestaoPessoas Then
            If FunPreencheNaturezaDespesa() = False Then Return False

            If FunPreencheCodigoDIRF() = False Then Return False

            'Agrupar os pagamentos ( INÍCIO Desenvolvimento CP-10772 e CP-2114 ) 
            If funAgrupaPagamentosGP() = False Then Return False

            'Excluir os períodos sem retenção.
            If funExcluiPeriodosSemRetencaoGP() = False Then Return False
        Else
            'Agrupar os pagamentos ( INÍCIO Desenvolvimento CP-10772 e CP-2114 ) 
            If funAgrupaPagamentosCP() = False Then Return False

            'Excluir os períodos sem retenção.
            If funExcluiPeriodosSemRetencaoCP() = False Then Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads the grouped table built by MontarDadosRelatorio. The CP query is used only when
    ''' glfSistemaOrigem is CP; any other origin gets the GestaoPessoas query.
    ''' </summary>
    Public Function ObterValores() As clsContainer

        Dim clsLista As New clsContainer
        Dim strSQL As String

        ' Dependendo do parâmetro de sistema origem SQL é um
        If glfSistemaOrigem = enumSistemaOrigem.CP Then
            strSQL = ObterSQLValoresCP()
        Else
            strSQL = ObterSQLValoresGP()
        End If

        ' On a load failure the database message is passed on through TratamentoExcecoes, and the
        ' container is still returned rather than Nothing.
        If clsLista.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 640, False) = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        End If

        Return clsLista

    End Function

    ''' <summary>
    ''' Obtem um container contendo as informações do credor a ser exibido 
    ''' no informe de rendimentos
    ''' </summary>
    Public Function ObterCredores() As clsContainer
        ' Loads the creditor data through glbDataBaseCPODBC rather than the movement connection
        ' used to build the tables; a load failure is handled as in ObterValores.
        Dim clsLista As New clsContainer

        If clsLista.LoadFromSQL(ObterSQLCredoresGP(), glbDataBaseCPODBC, 640, False) = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        End If

        Return clsLista
    End Function

End Class
