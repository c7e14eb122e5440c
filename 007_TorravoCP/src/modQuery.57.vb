' Creates or recreates, in the movement database, a SQL table-valued function that sorts ledger
' movements into received-amount columns and their reversal counterparts. The module function
' first checks that two columns exist in the PPA and Movimento databases. It then drops any
' existing copy of the SQL function and builds the CREATE FUNCTION text piece by piece in glbSQL,
' which is declared outside this function and ends up holding that text. Both statements go
' through supCreateRecordset with the same connection globals. The Boolean result, returned as
' Object, is True when the prerequisite columns are missing or the CREATE succeeded, and False
' when the CREATE call reports failure.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.FM.Dominio

Imports SULibrary
Imports SULibrary.SUDataAccessObject

Partial Public Module modQuery

    ''' <summary>
    ''' Callers should read the Object result as a Boolean: True means either there was nothing to
    ''' do or the function now exists, and False means the CREATE statement failed.
    ''' </summary>
    Private Function fun_FC_RECEBIMENTO_EXTRA_AN13() As Object

        ' Starts as False, and only the two branches below that assign True change it.
        fun_FC_RECEBIMENTO_EXTRA_AN13 = False

        ' VB's Or does not short-circuit, so both column checks always run. The generated SQL
        ' filters and buckets on M.idEstorno and joins on R.cdUnidadeGestora, so creation only
        ' happens when cdunidadegestora exists in PPARetencao and idestorno exists in Movimento.
        If Not fugExisteCampoTabela("cdunidadegestora", "PPARetencao", enuBancoFinanceira.enuPPA) _
           Or Not fugExisteCampoTabela("idestorno", "Movimento", enuBancoFinanceira.enuMovimento) Then

            ' A missing column is reported as success, so the caller carries on without the
            ' function being dropped or recreated.
            fun_FC_RECEBIMENTO_EXTRA_AN13 = True

        Else

            ' The drop comes first because CREATE FUNCTION fails when the name already exists. Its
            ' outcome is not checked, so on a database where the function is absent the drop's
            ' failure is ignored and the CREATE still runs.
            glbSQL = "DROP FUNCTION FC_RECEBIMENTO_EXTRA_AN13"
            ' It uses the same database, ODBC and platform globals as the CREATE below, so both
            ' statements hit the same database.
            If Not supCreateRecordset(glbSQL, _
                                  128, _
                                  glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, _
                                  TipoRecordset.enuSnapShot, _
                                  glbPlataforma) Then
            End If

            'Peguei as alterações na FC_VIEW_RECEBIMENTO_EXTRA_FINAL, para criar funçao
            glbSQL = " CREATE FUNCTION FC_RECEBIMENTO_EXTRA_AN13 ()"
            ' The return table lists the twelve money columns first: the two totals computed in
            ' the outer SELECT, then the ten inner CASE buckets. The movement columns and the two
            ' derived flags follow. Adding, removing or reordering a column here needs the same
            ' change in the SELECTs below.
            glbSQL = glbSQL & " RETURNS @Result TABLE ("
            glbSQL = glbSQL & "    vlRecebidoBruto Money"
            glbSQL = glbSQL & "    ,vlRecebidoLiquido MONEY"
            glbSQL = glbSQL & "    ,vlRepasseRecebido MONEY"
            glbSQL = glbSQL & "    ,vlEstornoRepasseRecebido MONEY"
            glbSQL = glbSQL & "    ,vlLancamentoContabil MONEY"
            glbSQL = glbSQL & "    ,vlEstornoLancamentoContabil MONEY"
            glbSQL = glbSQL & "    ,vlRetencao MONEY"
            glbSQL = glbSQL & "    ,vlEstornoRetencao MONEY"
            glbSQL = glbSQL & "    ,vlPagamentoEmpenhosSemBanco MONEY"
            glbSQL = glbSQL & "    ,vlEstornoPagamentoEmpenhosSemBanco MONEY"
            glbSQL = glbSQL & "    ,vlCancelamentoRestos MONEY"
            glbSQL = glbSQL & "    ,vlEstornoCancelamentoRestos MONEY"
            ' From here on the columns mirror the inner SELECT's pass-through and derived columns,
            ' in the same order.
            glbSQL = glbSQL & "    ,cdUnidadeGestora SMALLINT"
            glbSQL = glbSQL & "    ,cdTipoMovimento SMALLINT"
            glbSQL = glbSQL & "    ,cdHistoricoSistema INT"
            glbSQL = glbSQL & "    ,cdHistoricoPadrao SMALLINT"
            glbSQL = glbSQL & "    ,nrSequencia INT"
            glbSQL = glbSQL & "    ,nrSequenciaSistema INT"
            glbSQL = glbSQL & "    ,cdContaContabil INT"
            glbSQL = glbSQL & "    ,dtMovimento DATETIME"
            glbSQL = glbSQL & "    ,dtMesEmissaoEmpenho SMALLINT"
            glbSQL = glbSQL & "    ,dtAnoEmissao SMALLINT"
            glbSQL = glbSQL & "    ,nrEmpenho VARCHAR(6)"
            glbSQL = glbSQL & "    ,idEmpenho SMALLINT"
            glbSQL = glbSQL & "    ,nrSequenciaSubempenho SMALLINT"
            glbSQL = glbSQL & "    ,idEstorno INT"
            glbSQL = glbSQL & "    ,cdContrapartida INT"
            glbSQL = glbSQL & "    ,idFatoContabil INT"
            glbSQL = glbSQL & "    ,nrControleFatoContabil VARCHAR(10)"
            glbSQL = glbSQL & "    ,idConjuntoLancamento INT"
            glbSQL = glbSQL & "    ,idLancamento INT"
            glbSQL = glbSQL & "    ,cdRetencao INT"
            glbSQL = glbSQL & "    ,cdFornecedor INT"
            glbSQL = glbSQL & "    ,nrComplHistorico INT"
            glbSQL = glbSQL & "    ,nrArtigoCaixa INT"
            glbSQL = glbSQL & "    ,nrDocumentoPagto MONEY"
            glbSQL = glbSQL & "    ,dtDocumento DATETIME"
            glbSQL = glbSQL & "    ,cdReceita INT"
            glbSQL = glbSQL & "    ,cdDespesa INT"
            glbSQL = glbSQL & "    ,inMovimentoRestos INT"
            glbSQL = glbSQL & "    ,TipoGrupoExtra INT"
            glbSQL = glbSQL & "    )"
            glbSQL = glbSQL & " AS"
            glbSQL = glbSQL & " BEGIN"
            ' @GrupoAssunto copies the account-to-group mapping from DATAVIEW_GRUPO_ASSUNTO once
            ' per call, so the many correlated lookups below read a small keyed table variable
            ' instead of the view. Because of the primary key, a duplicate (group, account) pair
            ' coming from the view makes the INSERT fail and the function raise an error.
            glbSQL = glbSQL & "    DECLARE @GrupoAssunto TABLE ("
            glbSQL = glbSQL & "       cdGrupoAssunto INT NOT NULL"
            glbSQL = glbSQL & "       ,cdContaContabil INT NOT NULL"
            glbSQL = glbSQL & "       ,PRIMARY KEY ("
            glbSQL = glbSQL & "          cdGrupoAssunto"
            glbSQL = glbSQL & "          ,cdContaContabil"
            glbSQL = glbSQL & "          )"
            glbSQL = glbSQL & "       )"
            glbSQL = glbSQL & " "
            glbSQL = glbSQL & "    INSERT INTO @GrupoAssunto"
            glbSQL = glbSQL & "    SELECT cdGrupoAssunto"
            glbSQL = glbSQL & "       ,cdContaContabil"
            glbSQL = glbSQL & "    FROM DATAVIEW_GRUPO_ASSUNTO;"
            glbSQL = glbSQL & " "
            ' The INSERT has no column list, so values are placed into @Result by position: the
            ' two totals, then T.* in the inner SELECT's order.
            glbSQL = glbSQL & "    INSERT INTO @Result"
            ' Gross adds the four non-reversal buckets, and net subtracts each matching reversal.
            ' For example, a retention row with vlRetencao 100 gives gross 100 and net 100, while
            ' a retention reversal row with vlEstornoRetencao 100 gives gross 0 and net -100. The
            ' two cancellation columns enter neither total.
            glbSQL = glbSQL & "    SELECT (vlRepasseRecebido + vlRetencao + vlLancamentoContabil + vlPagamentoEmpenhosSemBanco) AS vlRecebidoBruto"
            glbSQL = glbSQL & "       ,(vlRepasseRecebido - vlEstornoRepasseRecebido + vlRetencao - vlEstornoRetencao + vlPagamentoEmpenhosSemBanco - vlEstornoPagamentoEmpenhosSemBanco + vlLancamentoContabil - vlEstornoLancamentoContabil) AS vlRecebidoLiquido"
            ' T.* has to expand to exactly the remaining @Result columns, from vlRepasseRecebido
            ' through TipoGrupoExtra, in that order.
            glbSQL = glbSQL & "       ,T.*"
            glbSQL = glbSQL & "    FROM ("
            ' Each CASE puts vlMovimento into its bucket when the row meets its condition and 0
            ' otherwise. The CASEs are evaluated independently, and COALESCE turns a NULL amount
            ' into 0 so the sums above never become NULL.
            glbSQL = glbSQL & "       SELECT CASE"
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    464"
            glbSQL = glbSQL & "                   ,465"
            glbSQL = glbSQL & "                   )"
            ' 1 = (SELECT TOP 1 1 ...) is true only when at least one group row exists for the
            ' account. When none exists, the subquery yields NULL, the comparison is not true, and
            ' the CASE falls to ELSE 0.
            glbSQL = glbSQL & "                AND 1 = ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContaContabil"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          5"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   )"
            ' The repasse pair differs only in idEstorno, 0 for the amount and 1 for its reversal.
            ' Any other idEstorno value lands in neither column.
            glbSQL = glbSQL & "                AND M.idEstorno = 0"
            glbSQL = glbSQL & "                THEN COALESCE(vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlRepasseRecebido"
            glbSQL = glbSQL & "          ,CASE"
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    464"
            glbSQL = glbSQL & "                   ,465"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND 1 = ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContaContabil"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          5"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND M.idEstorno = 1"
            glbSQL = glbSQL & "                THEN COALESCE(vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlEstornoRepasseRecebido"
            glbSQL = glbSQL & "          ,CASE"
            ' The IS NULL form negates the existence test: the row counts only when neither its
            ' own account nor its counterpart belongs to groups 4, 5, 43 or 42.
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento = 464"
            glbSQL = glbSQL & "                AND ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContaContabil"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          4"
            glbSQL = glbSQL & "                         ,5"
            glbSQL = glbSQL & "                         ,43"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   ) IS NULL"
            glbSQL = glbSQL & "                AND ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContrapartida"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          4"
            glbSQL = glbSQL & "                         ,5"
            glbSQL = glbSQL & "                         ,43"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   ) IS NULL"
            glbSQL = glbSQL & "                THEN COALESCE(M.vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlLancamentoContabil"
            glbSQL = glbSQL & "          ,CASE"
            ' This reversal uses the same account and counterpart tests as vlLancamentoContabil,
            ' with type 465 in place of 464, and does not look at idEstorno.
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento = 465"
            glbSQL = glbSQL & "                AND ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContaContabil"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          4"
            glbSQL = glbSQL & "                         ,5"
            glbSQL = glbSQL & "                         ,43"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   ) IS NULL"
            glbSQL = glbSQL & "                AND ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContrapartida"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          4"
            glbSQL = glbSQL & "                         ,5"
            glbSQL = glbSQL & "                         ,43"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   ) IS NULL"
            glbSQL = glbSQL & "                THEN COALESCE(M.vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlEstornoLancamentoContabil"
            ' Retention needs system history 455 and a positive cdretencao. Its reversal below
            ' needs 446/454 with history 456.
            glbSQL = glbSQL & "          ,CASE"
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    445"
            glbSQL = glbSQL & "                   ,453"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND M.cdHistoricoSistema = 455"
            glbSQL = glbSQL & "                AND M.cdretencao > 0"
            glbSQL = glbSQL & "                THEN COALESCE(M.vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlRetencao"
            glbSQL = glbSQL & "          ,CASE"
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    446"
            glbSQL = glbSQL & "                   ,454"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND M.cdHistoricoSistema = 456"
            glbSQL = glbSQL & "                AND M.cdretencao > 0"
            glbSQL = glbSQL & "                THEN COALESCE(M.vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlEstornoRetencao"
            ' Rows of the retention types with cdretencao exactly 0 land here whatever their
            ' history code. A negative or NULL cdretencao matches neither these buckets nor the
            ' retention ones.
            glbSQL = glbSQL & "          ,CASE"
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    445"
            glbSQL = glbSQL & "                   ,453"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND M.cdretencao = 0"
            glbSQL = glbSQL & "                THEN COALESCE(M.vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlPagamentoEmpenhosSemBanco"
            glbSQL = glbSQL & "          ,CASE"
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    446"
            glbSQL = glbSQL & "                   ,454"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND M.cdretencao = 0"
            glbSQL = glbSQL & "                THEN COALESCE(M.vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlEstornoPagamentoEmpenhosSemBanco"
            ' Cancellation needs the type, the system history and the standard history all to
            ' match. The reversal mirrors it with 454, 537 and 577.
            glbSQL = glbSQL & "          ,CASE"
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento = 453"
            glbSQL = glbSQL & "                AND M.cdHistoricoSistema = 536"
            glbSQL = glbSQL & "                AND M.cdHistoricoPadrao = 576"
            glbSQL = glbSQL & "                THEN COALESCE(M.vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlCancelamentoRestos"
            glbSQL = glbSQL & "          ,CASE"
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento = 454"
            glbSQL = glbSQL & "                AND M.cdHistoricoSistema = 537"
            glbSQL = glbSQL & "                AND M.cdHistoricoPadrao = 577"
            glbSQL = glbSQL & "                THEN COALESCE(M.vlMovimento, 0)"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As vlEstornoCancelamentoRestos"
            glbSQL = glbSQL & "          ,M.cdUnidadeGestora"
            glbSQL = glbSQL & "          ,M.cdTipoMovimento"
            glbSQL = glbSQL & "          ,M.cdHistoricoSistema"
            glbSQL = glbSQL & "          ,M.cdHistoricoPadrao"
            glbSQL = glbSQL & "          ,M.nrSequencia"
            glbSQL = glbSQL & "          ,M.nrSequenciaSistema"
            ' Chooses the account a row is reported under, and the order of the WHENs matters. For
            ' example, a 453 row with history 455 takes the retention's account from R and never
            ' reaches the counterpart branch. A 453 row with another history takes
            ' M.cdContrapartida, and a row of any other type keeps its own account. When the LEFT
            ' JOIN found no retention, R.cdContaContabil is NULL and COALESCE reports 0.
            glbSQL = glbSQL & "          ,COALESCE(CASE"
            glbSQL = glbSQL & "                WHEN M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                       445"
            glbSQL = glbSQL & "                      ,446"
            glbSQL = glbSQL & "                      ,453"
            glbSQL = glbSQL & "                      ,454"
            glbSQL = glbSQL & "                      )"
            glbSQL = glbSQL & "                   AND M.cdHistoricoSistema IN ("
            glbSQL = glbSQL & "                       455"
            glbSQL = glbSQL & "                      ,456"
            glbSQL = glbSQL & "                      )"
            glbSQL = glbSQL & "                   THEN R.cdContaContabil"
            glbSQL = glbSQL & "                WHEN M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                       464"
            glbSQL = glbSQL & "                      ,465"
            glbSQL = glbSQL & "                      ,453"
            glbSQL = glbSQL & "                      ,454"
            glbSQL = glbSQL & "                      )"
            glbSQL = glbSQL & "                   THEN M.cdContrapartida"
            glbSQL = glbSQL & "                Else M.cdContaContabil"
            glbSQL = glbSQL & "                END, 0) cdContaContabil"
            ' The WHERE subqueries test M.cdContaContabil, the movement's own account, not the
            ' derived output column above.
            glbSQL = glbSQL & "          ,M.dtMovimento"
            glbSQL = glbSQL & "          ,M.dtMesEmissaoEmpenho"
            glbSQL = glbSQL & "          ,M.dtAnoEmissao"
            glbSQL = glbSQL & "          ,M.nrEmpenho"
            glbSQL = glbSQL & "          ,M.idEmpenho"
            glbSQL = glbSQL & "          ,M.nrSequenciaSubempenho"
            glbSQL = glbSQL & "          ,M.idEstorno"
            glbSQL = glbSQL & "          ,M.cdContrapartida"
            glbSQL = glbSQL & "          ,M.idFatoContabil"
            glbSQL = glbSQL & "          ,M.nrControleFatoContabil"
            glbSQL = glbSQL & "          ,M.idConjuntoLancamento"
            glbSQL = glbSQL & "          ,M.idLancamento"
            glbSQL = glbSQL & "          ,M.cdRetencao"
            glbSQL = glbSQL & "          ,M.cdFornecedor"
            glbSQL = glbSQL & "          ,M.nrComplHistorico"
            glbSQL = glbSQL & "          ,M.nrArtigoCaixa"
            glbSQL = glbSQL & "          ,M.nrDocumentoPagto"
            glbSQL = glbSQL & "          ,M.dtDocumento"
            glbSQL = glbSQL & "          ,M.cdReceita"
            glbSQL = glbSQL & "          ,M.cdDespesa"
            glbSQL = glbSQL & "          ,CASE"
            ' inMovimentoRestos is 1 only when an emission year is recorded and it is earlier than
            ' the movement's year. For example, emission year Y-1 against a movement in year Y
            ' gives 1, while dtAnoEmissao 0, or a NULL date, gives 0.
            glbSQL = glbSQL & "             WHEN M.dtAnoEmissao > 0"
            glbSQL = glbSQL & "                AND M.DtAnoEmissao < YEAR(DtMovimento)"
            glbSQL = glbSQL & "                THEN 1"
            glbSQL = glbSQL & "             ELSE 0"
            glbSQL = glbSQL & "             END As inMovimentoRestos"
            glbSQL = glbSQL & "          ,CASE"
            ' Any nonzero cdRetencao yields 1, even on a 464/465 row, because this WHEN comes
            ' first. Otherwise, a 464/465 row whose own account is in group 5 or 42 yields 5, and
            ' everything else, including a NULL cdRetencao, yields 2.
            glbSQL = glbSQL & "             WHEN M.cdRetencao <> 0"
            glbSQL = glbSQL & "                THEN 1"
            glbSQL = glbSQL & "             WHEN M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    464"
            glbSQL = glbSQL & "                   ,465"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND 1 = ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContaContabil"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          5"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                THEN 5"
            glbSQL = glbSQL & "             ELSE 2"
            glbSQL = glbSQL & "             END As TipoGrupoExtra"
            ' Rows are taken only when idBcteFinanceiro is N or M and the amount is nonzero, and
            ' they must also pass one of the five OR branches below.
            glbSQL = glbSQL & "       FROM MOVIMENTO M"
            ' The LEFT JOIN keeps movements that have no matching retention; R is used only in the
            ' account CASE above. The join can only find a retention whose unit equals the one
            ' returned for the movement's own unit by the PPA helper, called with a fixed second
            ' argument.
            glbSQL = glbSQL & "       LEFT JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO R ON R.cdRetencao = M.cdRetencao"
            ' glbPrefixoPPA is concatenated into the text when the function is created, so the PPA
            ' database name is fixed in the stored function. A later change to the prefix needs
            ' the function to be recreated.
            glbSQL = glbSQL & "          AND R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(M.cdUnidadeGestora, 2015)"
            glbSQL = glbSQL & "       WHERE M.idBcteFinanceiro IN ("
            glbSQL = glbSQL & "             'N'"
            glbSQL = glbSQL & "             ,'M'"
            glbSQL = glbSQL & "             )"
            glbSQL = glbSQL & "          AND M.vlMovimento <> 0"
            glbSQL = glbSQL & "          AND ("
            glbSQL = glbSQL & "             ("
            ' Branch one covers 464/465 rows whose own account is in group 5 or 42 and whose
            ' counterpart is in group 1, 2, 13 or 17.
            glbSQL = glbSQL & "                M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    464"
            glbSQL = glbSQL & "                   ,465"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND 1 = ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContaContabil"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          5"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND 1 = ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContrapartida"
            glbSQL = glbSQL & "                      AND ga.cdgrupoassunto IN ("
            glbSQL = glbSQL & "                          1"
            glbSQL = glbSQL & "                         ,2"
            glbSQL = glbSQL & "                         ,13"
            glbSQL = glbSQL & "                         ,17"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                )"
            glbSQL = glbSQL & "             OR ("
            ' Branch two covers the retention-type movements, the same condition as the account
            ' CASE's first WHEN. It says nothing about cdretencao, so such rows may still fill the
            ' PagamentoEmpenhosSemBanco buckets.
            glbSQL = glbSQL & "                M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    445"
            glbSQL = glbSQL & "                   ,446"
            glbSQL = glbSQL & "                   ,453"
            glbSQL = glbSQL & "                   ,454"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND M.cdHistoricoSistema IN ("
            glbSQL = glbSQL & "                    455"
            glbSQL = glbSQL & "                   ,456"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                )"
            glbSQL = glbSQL & "             OR ("
            ' Branch three covers the same four types outside history 455/456, excluding standard
            ' histories 836, 837, 576 and 577. It applies only when neither the account nor the
            ' counterpart is in groups 1, 2, 13 or 17.
            glbSQL = glbSQL & "                M.cdTipoMovimento IN ("
            glbSQL = glbSQL & "                    453"
            glbSQL = glbSQL & "                   ,454"
            glbSQL = glbSQL & "                   ,445"
            glbSQL = glbSQL & "                   ,446"
            glbSQL = glbSQL & "                   )"
            ' A NULL cdHistoricoSistema or cdHistoricoPadrao makes NOT IN and <> evaluate to
            ' unknown, so such rows cannot qualify through this branch.
            glbSQL = glbSQL & "                AND M.cdHistoricoSistema NOT IN ("
            glbSQL = glbSQL & "                    455"
            glbSQL = glbSQL & "                   ,456"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND (cdHistoricoPadrao <> 836)"
            glbSQL = glbSQL & "                AND (cdHistoricoPadrao <> 837)"
            glbSQL = glbSQL & "                AND (cdHistoricoPadrao <> 576)"
            glbSQL = glbSQL & "                AND (cdHistoricoPadrao <> 577)"
            glbSQL = glbSQL & "                AND ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContaContabil"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          2"
            glbSQL = glbSQL & "                         ,1"
            glbSQL = glbSQL & "                         ,17"
            glbSQL = glbSQL & "                         ,13"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   ) IS NULL"
            glbSQL = glbSQL & "                AND ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContrapartida"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          2"
            glbSQL = glbSQL & "                         ,1"
            glbSQL = glbSQL & "                         ,17"
            glbSQL = glbSQL & "                         ,13"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   ) IS NULL"
            glbSQL = glbSQL & "                )"
            glbSQL = glbSQL & "             OR ("
            ' Branch four covers type 464 with fact 85, 86 or 135, or fact 87/88 when the emission
            ' year is below the literal and idEmpenho is 1. The own account must also be in groups
            ' 1, 2, 13 or 17, and the counterpart must be in none of those nor in 4, 5, 42 or 43.
            glbSQL = glbSQL & "                M.cdTipoMovimento = 464"
            glbSQL = glbSQL & "                AND ("
            glbSQL = glbSQL & "                   M.idFatoContabil IN ("
            glbSQL = glbSQL & "                       86"
            glbSQL = glbSQL & "                      ,135"
            glbSQL = glbSQL & "                      ,85"
            glbSQL = glbSQL & "                      )"
            glbSQL = glbSQL & "                   OR ("
            glbSQL = glbSQL & "                      M.idFatoContabil IN ("
            glbSQL = glbSQL & "                          87"
            glbSQL = glbSQL & "                         ,88"
            glbSQL = glbSQL & "                         )"
            ' A zero dtAnoEmissao also passes this comparison, so the idEmpenho check is what
            ' narrows the 87/88 case.
            glbSQL = glbSQL & "                      AND M.dtAnoEmissao < 2015"
            glbSQL = glbSQL & "                      AND M.idEmpenho = 1"
            glbSQL = glbSQL & "                      )"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND 1 = ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContaContabil"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          2"
            glbSQL = glbSQL & "                         ,1"
            glbSQL = glbSQL & "                         ,17"
            glbSQL = glbSQL & "                         ,13"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContrapartida"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          2"
            glbSQL = glbSQL & "                         ,1"
            glbSQL = glbSQL & "                         ,17"
            glbSQL = glbSQL & "                         ,13"
            glbSQL = glbSQL & "                         ,4"
            glbSQL = glbSQL & "                         ,5"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         ,43"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   ) IS NULL"
            glbSQL = glbSQL & "                )"
            glbSQL = glbSQL & "             OR ("
            ' Branch five covers type 465 reversals, with idEstorno 1 and fact 95 or 136, under
            ' the same account and counterpart tests as branch four.
            glbSQL = glbSQL & "                M.cdTipoMovimento = 465"
            glbSQL = glbSQL & "                AND M.idFatoContabil IN ("
            glbSQL = glbSQL & "                    95"
            glbSQL = glbSQL & "                   ,136"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND M.idEstorno = 1"
            glbSQL = glbSQL & "                AND 1 = ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContaContabil"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          2"
            glbSQL = glbSQL & "                         ,1"
            glbSQL = glbSQL & "                         ,17"
            glbSQL = glbSQL & "                         ,13"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   )"
            glbSQL = glbSQL & "                AND ("
            glbSQL = glbSQL & "                   SELECT TOP 1 1"
            glbSQL = glbSQL & "                   FROM @GrupoAssunto GA"
            glbSQL = glbSQL & "                   Where GA.cdContaContabil = M.cdContrapartida"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN ("
            glbSQL = glbSQL & "                          2"
            glbSQL = glbSQL & "                         ,1"
            glbSQL = glbSQL & "                         ,17"
            glbSQL = glbSQL & "                         ,13"
            glbSQL = glbSQL & "                         ,4"
            glbSQL = glbSQL & "                         ,5"
            glbSQL = glbSQL & "                         ,42"
            glbSQL = glbSQL & "                         ,43"
            glbSQL = glbSQL & "                         )"
            glbSQL = glbSQL & "                   ) IS NULL"
            glbSQL = glbSQL & "                )"
            glbSQL = glbSQL & "             )"
            glbSQL = glbSQL & "       ) T"
            ' A bare RETURN ends a multi-statement table-valued function and hands back the rows
            ' inserted into @Result.
            glbSQL = glbSQL & "    Return"
            glbSQL = glbSQL & " END;"

            ' If the CREATE fails, the result stays False, and since the drop above may already
            ' have run, the database can be left without the function.
            If Not supCreateRecordset(glbSQL, _
                                 0, _
                                 glbDatabaseMvto, _
                                 glbDatabaseMvtoODBC, _
                                 TipoRecordset.enuSnapShot, _
                                 glbPlataforma) Then
            Else
                ' Apart from the missing-column case, a successful CREATE is the only path that
                ' returns True.
                fun_FC_RECEBIMENTO_EXTRA_AN13 = True
                Exit Function
            End If

        End If

    End Function

End Module
