' Rebuilds SQL views and table-valued functions in the database held in glbDatabaseMvto, giving
' balances for financial programming, contracts and disbursement schedules. Each private function
' follows the same pattern. It drops the object and ignores the result, builds the SELECT text,
' then creates the object. It returns False at the first create that fails and True once all its
' objects were created. Inside the contract routine the order matters: both saldo functions select
' from DATAVIEW_MOVIMENTO_CONTRATO, so they must be created after it. Shared globals shape the
' SQL: glbExercicio picks the contract source tables and glbPrefixoPPA names the PPA database that
' supplies account nature.
Option Strict Off
Option Explicit On
Imports CP.Cripto
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Importador
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports SULibrary
Imports SULibrary.modSUSQL
Imports System.Data.SqlClient
Imports SUDados

Partial Public Module modQuery
       ''' <summary>
       ''' Builds DATAVIEW_SALDO_PROGRAMACAO_FINANCEIRA and then DATAVIEW_PROGRAMACAO_FINANCEIRA.
       ''' Both are read from MovimentoProgramacaoFinanceira with the same debit and credit split.
       ''' </summary>
       Private Function fun_DATAVIEW_Saldo_Programacao_Financeira() As Boolean
           Dim Sql As String = ""
           ' The function stays False until both CREATE VIEW statements succeed, so any Exit
           ' Function below reports failure.
           fun_DATAVIEW_Saldo_Programacao_Financeira = False

           ' A failing probe on MovimentoProgramacaoFinanceira is treated as nothing to build. The
           ' function reports True and leaves existing views untouched, so callers do not see an
           ' error in that case.
           If Not supCreateRecordset("SELECT TOP 1 1 FROM MovimentoProgramacaoFinanceira", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPRecordset, 2) Then
               fun_DATAVIEW_Saldo_Programacao_Financeira = True
               Exit Function
           End If

           ' The DROP result is ignored on purpose. On a first run the view does not exist yet,
           ' and that must not stop the CREATE that follows.
           supCreateRecordset("DROP VIEW DATAVIEW_SALDO_PROGRAMACAO_FINANCEIRA", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma)

           ' The inner query sorts each movement's amount into vlDebito or vlCredito by its type
           ' code. The outer query sums these per unit, revenue, movement month, programming month
           ' and deductor flag.
           Sql = "SELECT cdUnidadeGestora, cdReceita, dtMesMovimento, dtMesProgramacao, idReceitaDedutora,"
           Sql &= "   SUM(vlDebito) vlDebito, SUM(vlCredito) vlCredito,"
           ' The debit and credit columns swap when idReceitaDedutora is 1, and so does this
           ' formula, so a given type code keeps the same sign. Example: type 806 for 100 gives
           ' vlDebito 100 and vlSaldo 100 when the flag is 0. It gives vlCredito 100 and vlSaldo
           ' 100 when the flag is 1.
           Sql &= "   SUM(CASE WHEN idReceitaDedutora = 0 THEN vlDebito - vlCredito ELSE vlCredito - vlDebito END) vlSaldo,"
           ' Only types 806 and 807 feed the initial forecast, and the deductor branch is negated.
           ' Example: type 806 for 100 yields +100 when idReceitaDedutora is 0. With the flag at 1
           ' it becomes vlCreditoPrevisaoInicial 100, so (100 - 0) * -1 gives -100.
           Sql &= "   SUM(CASE WHEN idReceitaDedutora = 0 THEN vlDebitoPrevisaoInicial - vlCreditoPrevisaoInicial ELSE (vlCreditoPrevisaoInicial - vlDebitoPrevisaoInicial) * -1 END) vlPrevisaoReceita"
           Sql &= " FROM ("
           Sql &= "  SELECT cdUnidadeGestora, cdReceita, dtMesMovimento, dtMesProgramacao, idReceitaDedutora,"
           ' Type codes outside both lists give 0 in every amount column. They still form a group
           ' in the outer query, with zero sums.
           Sql &= "    CASE WHEN (idReceitaDedutora = 0 AND cdTipoMovimentoProgramacao IN (806,808,811,812)) OR"
           Sql &= "              (idReceitaDedutora = 1 AND cdTipoMovimentoProgramacao IN (807,810,809,813)) THEN vlMovimento"
           Sql &= "    ELSE 0 END vlDebito,"
           Sql &= "    CASE WHEN (idReceitaDedutora = 0 AND cdTipoMovimentoProgramacao IN (807,810,809,813)) OR"
           Sql &= "              (idReceitaDedutora = 1 AND cdTipoMovimentoProgramacao IN (806,808,811,812)) THEN vlMovimento"
           Sql &= "    ELSE 0 END vlCredito,"
           Sql &= "    CASE WHEN (idReceitaDedutora = 0 AND cdTipoMovimentoProgramacao IN (806)) OR"
           Sql &= "              (idReceitaDedutora = 1 AND cdTipoMovimentoProgramacao IN (807)) THEN vlMovimento"
           Sql &= "    ELSE 0 END vlDebitoPrevisaoInicial,"
           Sql &= "    CASE WHEN (idReceitaDedutora = 0 AND cdTipoMovimentoProgramacao IN (807)) OR"
           Sql &= "              (idReceitaDedutora = 1 AND cdTipoMovimentoProgramacao IN (806)) THEN vlMovimento"
           Sql &= "    ELSE 0 END vlCreditoPrevisaoInicial"
           Sql &= " FROM MovimentoProgramacaoFinanceira"
           Sql &= ") A "
           Sql &= " GROUP BY cdUnidadeGestora, cdReceita, dtMesMovimento, dtMesProgramacao, idReceitaDedutora"

           ' When the first view cannot be created, the second is never attempted and the function
           ' returns False.
           If Not supCreateRecordset("CREATE VIEW DATAVIEW_SALDO_PROGRAMACAO_FINANCEIRA AS " & Sql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma) Then
               Exit Function
           End If

           supCreateRecordset("DROP VIEW DATAVIEW_PROGRAMACAO_FINANCEIRA", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma)

           ' Same debit and credit split as the first view, without the forecast column.
           ' nrSequencia and vlMovimento are kept so each sequence stays visible.
           Sql = "SELECT cdUnidadeGestora, cdReceita, dtMesMovimento, dtMesProgramacao, idReceitaDedutora, nrSequencia, vlMovimento, "
           Sql &= "   SUM(vlDebito) vlDebito, SUM(vlCredito) vlCredito,"
           Sql &= "   SUM(CASE WHEN idReceitaDedutora = 0 THEN vlDebito - vlCredito ELSE vlCredito - vlDebito END) vlSaldo"
           Sql &= " FROM ("
           Sql &= "  SELECT cdUnidadeGestora, cdReceita, dtMesMovimento, dtMesProgramacao, vlMovimento, idReceitaDedutora, nrSequencia, "
           Sql &= "    CASE WHEN (idReceitaDedutora = 0 AND cdTipoMovimentoProgramacao IN (806,808,811,812)) OR"
           Sql &= "              (idReceitaDedutora = 1 AND cdTipoMovimentoProgramacao IN (807,810,809,813)) THEN vlMovimento"
           Sql &= "    ELSE 0 END vlDebito,"
           Sql &= "    CASE WHEN (idReceitaDedutora = 0 AND cdTipoMovimentoProgramacao IN (807,810,809,813)) OR"
           Sql &= "              (idReceitaDedutora = 1 AND cdTipoMovimentoProgramacao IN (806,808,811,812)) THEN vlMovimento"
           Sql &= "    ELSE 0 END vlCredito"
           Sql &= " FROM MovimentoProgramacaoFinanceira"
           Sql &= ") A "
           ' Grouping also on nrSequencia and vlMovimento keeps one row per sequence and amount
           ' instead of one per month. The SUMs therefore mostly cover a single movement.
           Sql &= " GROUP BY cdUnidadeGestora, cdReceita, dtMesMovimento, dtMesProgramacao, idReceitaDedutora, nrSequencia, vlMovimento"

           If Not supCreateRecordset("CREATE VIEW DATAVIEW_PROGRAMACAO_FINANCEIRA AS " & Sql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma) Then
               Exit Function
           End If

           fun_DATAVIEW_Saldo_Programacao_Financeira = True

       End Function
       ''' <summary>
       ''' Builds DATAVIEW_MOVIMENTO_CONTRATO from contract-linked movements, then the functions
       ''' FC_SALDO_CONTRATO and FC_SALDO_TERMO_ADITIVO that aggregate it over a date range. Both
       ''' functions need the view created first.
       ''' </summary>
       Private Function fun_DATAVIEW_Movimento_Contrato() As Boolean
           Dim Sql As String = ""
           fun_DATAVIEW_Movimento_Contrato = False

           ' Both views are dropped before any new object is created. Failures are ignored, as
           ' with every DROP here.
           supCreateRecordset("DROP VIEW DATAVIEW_SALDO_CONTRATO", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma)
           supCreateRecordset("DROP VIEW DATAVIEW_MOVIMENTO_CONTRATO", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma)

           ' The exercise year picks the source. From 2016 the rows come from MovimentoCC_TCE
           ' filtered by subject group. Earlier years use MovimentoContrato matched through
           ' compensated accounts.
           If glbExercicio >= 2016 Then
               Sql = "SELECT MovimentoCC_TCE.cdUnidadeGestora,"
               ' nrTermoAditivo comes from an optional MovimentoAuxiliar row. When no row matches,
               ' COALESCE stores a single space instead of NULL.
               Sql &= " MovimentoCC_TCE.dtAnoContrato dtAnoContratoInicial, MovimentoCC_TCE.nrContrato nrContratoInicial, COALESCE(MovimentoAuxiliar.nrTermoAditivo,' ') nrTermoAditivo,"
               Sql &= " Movimento.dtMovimento, Movimento.nrSequencia nrSequenciaContabilizacao,"
               Sql &= " Movimento.cdTipoMovimento, Pai.cdHistoricoSistema,"
               Sql &= " Pai.nrSequencia nrSequencia, Pai.nrSequenciaSistema, Pai.nrComplHistorico,"
               Sql &= " MovimentoCC_TCE.idTipoValor, MovimentoCC_TCE.vlMovimento,"
               Sql &= " CASE WHEN idTipoValor = 'C' then MovimentoCC_TCE.vlMovimento ELSE 0 END vlCredito,"
               Sql &= " CASE WHEN idTipoValor = 'D' then MovimentoCC_TCE.vlMovimento ELSE 0 END vlDebito,"
               ' The sign follows idTipoValor. A 'C' movement of 500 gives vlCredito 500 and
               ' vlSaldo 500. A 'D' movement of 200 gives vlDebito 200 and vlSaldo -200, so
               ' summing vlSaldo yields credits minus debits.
               Sql &= " CASE WHEN idTipoValor = 'C' then MovimentoCC_TCE.vlMovimento ELSE MovimentoCC_TCE.vlMovimento * -1 END vlSaldo"
               ' Movimento is joined twice. Pai is the movement whose nrSequencia equals this
               ' movement's nrSequenciaSistema, and it supplies history and sequence fields.
               Sql &= " FROM Movimento, Movimento Pai, MovimentoCC_TCE"
               Sql &= "    LEFT JOIN MovimentoAuxiliar ON (MovimentoCC_TCE.cdUnidadeGestora = MovimentoAuxiliar.cdUnidadeGestora AND"
               Sql &= "                                    MovimentoCC_TCE.nrSequencia      = MovimentoAuxiliar.nrSequencia)"
               ' The checking-account code is taken from FugRetornaCodigoContaCorrenteContrato
               ' when the text is built. It is fixed in the view definition until the view is
               ' recreated.
               Sql &= " WHERE cdContaCorrenteTCE = " & FugRetornaCodigoContaCorrenteContrato()
               Sql &= "   AND Movimento.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora"
               Sql &= "   AND Movimento.nrSequencia      = MovimentoCC_TCE.nrSequencia"
               Sql &= "   AND Pai.cdUnidadeGestora       = MovimentoCC_TCE.cdUnidadeGestora"
               Sql &= "   AND Pai.nrSequencia            = Movimento.nrSequenciaSistema"
               ' Keeps only postings whose accounting account belongs, in DATAVIEW_GRUPO_ASSUNTO,
               ' to the contracts and agreements subject group. That view must already exist when
               ' this one is created.
               Sql &= "   AND (SELECT 1 FROM DATAVIEW_GRUPO_ASSUNTO Grupo"
               Sql &= "         WHERE Grupo.cdContaContabil = MovimentoCC_TCE.cdContaContabil"
               Sql &= "           AND Grupo.cdGrupoAssunto = " & EnumGrupoAssunto.Resolucao_Empenho_Liquidacao_Pagamento_Contratos_Convenios
               Sql &= "       ) = 1"
           Else

               ' Earlier exercises: each MovimentoContrato row is linked to Movimento through
               ' nrSequenciaSistema, and then to the MovimentoCC_TCE postings of that movement.
               Sql = "SELECT MovimentoContrato.cdUnidadeGestora, MovimentoContrato.dtANoContratoInicial, MovimentoContrato.nrContratoInicial, MovimentoContrato.nrTermoAditivo,"
               Sql &= " MovimentoContrato.dtMovimento,"
               Sql &= " MovimentoCC_TCE.nrSequencia nrSequenciaContabilizacao, MovimentoCC_TCE.cdTipoMovimento, cdHistoricoContrato cdHistoricoSistema,"
               Sql &= " MovimentoContrato.nrSequencia, MovimentoContrato.nrSequenciaSistema, MovimentoContrato.nrComplHistorico,"
               Sql &= " MovimentoCC_TCE.idTipoValor,"
               Sql &= " MovimentoContrato.vlMovimento,"
               Sql &= " CASE WHEN MovimentoCC_TCE.idTipoValor = 'C' then MovimentoContrato.vlMovimento ELSE 0 end vlCredito,"
               Sql &= " CASE WHEN MovimentoCC_TCE.idTipoValor = 'D' then MovimentoContrato.vlMovimento ELSE 0 end vlDebito,"
               Sql &= " CASE WHEN MovimentoCC_TCE.idTipoValor = 'C' then MovimentoContrato.vlMovimento ELSE MovimentoContrato.vlMovimento*-1 end vlSaldo"
               Sql &= "  FROM MovimentoContrato, Movimento, MovimentoCC_TCE"
               Sql &= " WHERE cdContaCorrenteTCE = " & FugRetornaCodigoContaCorrenteContrato()
               Sql &= "   AND MovimentoContrato.cdUnidadeGestora = Movimento.cdUnidadeGestora"
               Sql &= "   AND MovimentoContrato.nrSequencia = Movimento.nrSequenciaSistema"
               Sql &= "   AND Movimento.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora"
               Sql &= "   AND Movimento.nrSequencia = MovimentoCC_TCE.nrSequencia"
               ' Only postings on the contract's compensated debit or credit account are kept.
               ' This stops other postings of the same movement from being counted.
               Sql &= "   AND (MovimentoCC_TCE.cdContaContabil = MovimentoContrato.cdDebitoCompensado OR MovimentoCC_TCE.cdContaContabil = MovimentoContrato.cdCreditoCompensado)"

           End If

           ' If the view fails, neither saldo function is rebuilt. They select from this view and
           ' could not be created without it.
           If Not supCreateRecordset("CREATE VIEW DATAVIEW_MOVIMENTO_CONTRATO AS " & Sql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma) Then
               Exit Function
           End If

           supCreateRecordset("DROP FUNCTION FC_SALDO_CONTRATO", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma)

           ' Multi-statement table function that returns one row per unit, contract year and
           ' contract number. It covers movements up to @dtFinal, split around @dtInicial.
           Sql = "CREATE FUNCTION dbo.FC_SALDO_CONTRATO (@dtInicial DATETIME, @dtFinal DATETIME) "
           Sql &= " RETURNS @tbSaldo TABLE ("
           Sql &= "           cdUnidadeGestora     INTEGER NOT NULL,"
           Sql &= "           dtAnoContratoInicial INTEGER NOT NULL,"
           Sql &= "           nrContratoInicial    VARCHAR(25) NOT NULL,"
           Sql &= "           vlSaldoAnterior      FLOAT  NOT NULL,"
           Sql &= "           vlCredito            FLOAT  NOT NULL,"
           Sql &= "           vlDebito             FLOAT  NOT NULL,"
           Sql &= "           vlSaldoAtual         FLOAT  NOT NULL)"
           Sql &= "  AS "
           Sql &= "  BEGIN"
           Sql &= " "
           Sql &= " "
           Sql &= " INSERT INTO @tbSaldo"
           Sql &= " SELECT cdUnidadeGestora, dtAnoContratoInicial, nrContratoInicial,"
           ' Prior balance is credits minus debits before @dtInicial, plus types 460 and 461 on
           ' any date up to @dtFinal. Example: a 'C' 500 of type 460 inside the period adds 500
           ' here.
           Sql &= "        SUM(CASE WHEN cdTipoMovimento IN (460,461) OR dtMovimento < @dtInicial THEN vlCredito-vlDebito ELSE 0 END),"
           ' Period credits and debits count only types 464 and 465 dated on or after @dtInicial.
           ' Other types inside the period appear in neither column.
           Sql &= "        SUM(CASE WHEN dtMovimento >= @dtInicial AND cdTipoMovimento IN (464,465) then vlCredito ELSE 0 END),"
           Sql &= "        SUM(CASE WHEN dtMovimento >= @dtInicial AND cdTipoMovimento IN (464,465) then vlDebito  ELSE 0 END),"
           ' Current balance sums vlSaldo over every row up to @dtFinal. Example: the 500 prior
           ' credit plus a 'D' 200 of type 464 in the period gives vlDebito 200 and vlSaldoAtual
           ' 300.
           Sql &= "        SUM(vlSaldo)"
           Sql &= "   FROM DATAVIEW_MOVIMENTO_CONTRATO"
           ' No lower date bound applies, so every movement before @dtInicial still counts in the
           ' prior and current balances.
           Sql &= "  WHERE dtMovimento <= @dtFinal"
           Sql &= "  GROUP BY cdUnidadeGestora, dtAnoContratoInicial, nrContratoInicial"
           Sql &= " "
           Sql &= "    RETURN "
           Sql &= " "
           Sql &= " END"


           If Not supCreateRecordset(Sql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma) Then
               Exit Function
           End If

           supCreateRecordset("DROP FUNCTION FC_SALDO_TERMO_ADITIVO", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma)

           ' Same sums as FC_SALDO_CONTRATO, with nrTermoAditivo added to the output and to the
           ' grouping, so each amendment of a contract gets its own row.
           Sql = "CREATE FUNCTION dbo.FC_SALDO_TERMO_ADITIVO (@dtInicial DATETIME, @dtFinal DATETIME) "
           Sql &= " RETURNS @tbSaldo TABLE ("
           Sql &= "           cdUnidadeGestora     INTEGER NOT NULL,"
           Sql &= "           dtAnoContratoInicial INTEGER NOT NULL,"
           Sql &= "           nrContratoInicial    VARCHAR(25) NOT NULL,"
           Sql &= "           nrTermoAditivo       VARCHAR(25) NOT NULL,"
           Sql &= "           vlSaldoAnterior      FLOAT  NOT NULL,"
           Sql &= "           vlCredito            FLOAT  NOT NULL,"
           Sql &= "           vlDebito             FLOAT  NOT NULL,"
           Sql &= "           vlSaldoAtual         FLOAT  NOT NULL)"
           Sql &= "  AS "
           Sql &= "  BEGIN"
           Sql &= " "
           Sql &= " "
           Sql &= " INSERT INTO @tbSaldo"
           Sql &= " SELECT cdUnidadeGestora, dtAnoContratoInicial, nrContratoInicial, nrTermoAditivo,"
           Sql &= "        SUM(CASE WHEN cdTipoMovimento IN (460,461) OR dtMovimento < @dtInicial THEN vlCredito-vlDebito ELSE 0 END),"
           Sql &= "        SUM(CASE WHEN dtMovimento >= @dtInicial AND cdTipoMovimento IN (464,465) then vlCredito ELSE 0 END),"
           Sql &= "        SUM(CASE WHEN dtMovimento >= @dtInicial AND cdTipoMovimento IN (464,465) then vlDebito  ELSE 0 END),"
           Sql &= "        SUM(vlSaldo)"
           Sql &= "   FROM DATAVIEW_MOVIMENTO_CONTRATO"
           Sql &= "  WHERE dtMovimento <= @dtFinal"
           ' Limits the rows by nrTermoAditivo before grouping. Amounts recorded without an
           ' amendment therefore appear only in FC_SALDO_CONTRATO.
           Sql &= "    AND nrTermoAditivo <> ''"
           Sql &= "  GROUP BY cdUnidadeGestora, dtAnoContratoInicial, nrContratoInicial, nrTermoAditivo"
           Sql &= " "
           Sql &= "    RETURN "
           Sql &= " "
           Sql &= " END"

           If Not supCreateRecordset(Sql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma) Then
               Exit Function
           End If

           fun_DATAVIEW_Movimento_Contrato = True

       End Function
       ''' <summary>
       ''' Builds DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, which gives disbursement-schedule movements
       ''' per accounting account. The sign follows each account's nature as recorded in the PPA
       ''' database.
       ''' </summary>
       Private Function fun_DATAVIEW_Saldo_Cronograma_Desembolso() As Boolean

           Dim Sql As String

           fun_DATAVIEW_Saldo_Cronograma_Desembolso = False

           ' Dropping first lets CREATE VIEW below succeed when the view already exists. The
           ' ignored result covers the case where it does not.
           supCreateRecordset("DROP VIEW DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma)

           Sql = "SELECT cdUnidadeGestora, cdContaContabil, dtMesMovimento, dtMovimento, cdTipoMovimentoCronograma, "
           Sql &= "    cdFonteRecurso, cdAplicacao, cdGrupoDespesa, dtMesCronograma, "
           Sql &= "    cdOrgao, cdUnidade, cdDepartamento, "
           Sql &= " SUM(vlCredito) vlCredito, SUM(vlDebito) vlDebito, "
           ' The nature decides the sign. With idNaturezaSaldo 1, a credit of 100 yields vlSaldo
           ' -100 and a debit of 100 yields +100. Any other value, including NULL, takes the
           ' credit minus debit branch. idNaturezaSaldo is in the GROUP BY, which lets IIF sit
           ' outside the aggregates.
           Sql &= " IIF(idNaturezaSaldo = 1, SUM(vlDebito - vlCredito), SUM(vlCredito - vlDebito))  vlSaldo "
           Sql &= " FROM ("
           ' The credit half of the union. Each row with a credit account becomes a line whose
           ' cdContaContabil is cdContaCredito, with the amount in vlCredito and 0 in vlDebito.
           Sql &= "         SELECT cdUnidadeGestora, cdContaCredito cdContaContabil, dtMovimento, MONTH(dtMovimento) dtMesMovimento, cdTipoMovimentoCronograma, "
           Sql &= "                cdFonteRecurso, cdGrupoDespesa, dtMesCronograma, vlMovimentoCronograma vlCredito, 0 vlDebito,"
           ' For type codes 402 to 412 and the listed extras, cdAplicacao is replaced by
           ' cdAplicacaoOrigem from QUERYSALDODESPESA for the same unit and sequence. The row's
           ' own cdaplicacao is used when that lookup returns NULL.
           Sql &= "                case when cdtipomovimentocronograma BETWEEN 402 AND 412 OR cdtipomovimentocronograma IN (430,433,512,513,826,829,862) then"
           Sql &= "                COALESCE( (SELECT cdAplicacaoOrigem FROM QUERYSALDODESPESA D"
           Sql &= "                Where D.cdUnidadeGestora = movimentocronograma.cdUnidadeGestora"
           Sql &= "                AND D.nrSequencia = movimentocronograma.nrSequencia) , cdaplicacao)"
           Sql &= "                else cdaplicacao end cdaplicacao,"
           Sql &= "                cdOrgao , cdUnidade, cdDepartamento, "
           ' Reads the account's nature from the latest PPAPlanoContaOcorrencia entry dated on or
           ' before the movement. A later change to the account therefore does not alter older
           ' movements.
           Sql &= "        (SELECT idNaturezaSaldo"
           Sql &= "           FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PCO"
           Sql &= "          WHERE PCO.cdContaContabil = Movimentocronograma.cdContaCredito"
           Sql &= "            AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao)"
           Sql &= "                                     FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PPAOC"
           Sql &= "                                    WHERE PCO.cdContaContabil = PPAOC.cdContaContabil"
           Sql &= "                                      AND PPAOC.dtAlteracao <= MovimentoCronograma.dtMovimento )) idNaturezaSaldo"
           Sql &= "           FROM MovimentoCronograma"
           Sql &= "          WHERE cdContaCredito > 0"
           ' UNION ALL keeps duplicates. A row with both a credit and a debit account contributes
           ' once to each account.
           Sql &= " UNION ALL"
           Sql &= "         SELECT cdUnidadeGestora, cdContaDebito cdContaContabil, dtMovimento, MONTH(dtMovimento) dtMesMovimento, cdTipoMovimentoCronograma, "
           Sql &= "                cdFonteRecurso, cdGrupoDespesa, dtMesCronograma, 0 vlCredito, vlMovimentoCronograma vlDebito,"
           Sql &= "                case when cdtipomovimentocronograma BETWEEN 402 AND 412 OR cdtipomovimentocronograma IN (430,433,512,513,826,829,862) then"
           Sql &= "                COALESCE( (SELECT cdAplicacaoOrigem FROM QUERYSALDODESPESA D"
           Sql &= "                Where D.cdUnidadeGestora = movimentocronograma.cdUnidadeGestora"
           Sql &= "                AND D.nrSequencia = movimentocronograma.nrSequencia) , cdaplicacao)"
           Sql &= "                else cdaplicacao end cdaplicacao,"
           Sql &= "                cdOrgao , cdUnidade, cdDepartamento, "
           Sql &= "        (SELECT idNaturezaSaldo"
           Sql &= "           FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PCO"
           Sql &= "          WHERE PCO.cdContaContabil = Movimentocronograma.cdContaDebito"
           Sql &= "            AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao)"
           Sql &= "                                     FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PPAOC"
           Sql &= "                                    WHERE PCO.cdContaContabil = PPAOC.cdContaContabil"
           Sql &= "                                      AND PPAOC.dtAlteracao <= MovimentoCronograma.dtMovimento )) idNaturezaSaldo"
           Sql &= "           FROM MovimentoCronograma"
           Sql &= "          WHERE cdContaDebito > 0"
           Sql &= ") A"
           ' Grouping keeps each movement date and type code separate. dtMesMovimento is
           ' MONTH(dtMovimento), from 1 to 12, so it adds no further split.
           Sql &= " GROUP BY cdUnidadeGestora, cdContaContabil, dtMovimento, dtMesMovimento, cdTipoMovimentoCronograma, cdFonteRecurso, cdAplicacao,"
           Sql &= "          cdGrupoDespesa , dtMesCronograma, cdOrgao, cdUnidade, cdDepartamento, idNaturezaSaldo"

           ' Creates the view from the combined text. A failure leaves the function False and the
           ' view absent, since it was dropped above.
           If Not supCreateRecordset("CREATE VIEW DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO AS " & Sql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CPExecute, glbPlataforma) Then
               Exit Function
           End If

           fun_DATAVIEW_Saldo_Cronograma_Desembolso = True

       End Function
   End Module
