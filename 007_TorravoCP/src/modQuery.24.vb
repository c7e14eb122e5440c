' Builds SQL Server views in the movement database (glbDatabaseMvtoODBC) by concatenating SQL text
' and running it through the SULibrary helpers. Each builder drops its view first, ignoring the
' drop result, and then issues CREATE VIEW. The first two functions write into the shared global
' glbSQL, so each overwrites the other's text, while the AR builders use a local string. The views
' read DATAVIEW_SALDO_CONTA_CONTABIL, DATAVIEW_CONTA_CONTABIL and related views, so those must
' exist first. The globals glbPrefixoPPA, glbExercicio, glbTipoInstituicao, glbCdUgCriacao and
' glbUFPrefeitura are baked into the view text when it is created.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Module modQuery

#Region "2. DATAVIEW BASE"

#Region "2.2.2. Dataview de contas com amarração do saldo contábil de transações"

    ''' <summary>
    ''' Rolls each account balance row up to its parent accounts and sums the values per parent, UG,
    ''' system and movement dates. The inner derived table SPC holds one row per balance row per
    ''' hierarchy link. The outer GROUP BY then sums those rows.
    ''' </summary>
    Private Function fun_DATAVIEW_SaldoContaContabilNivel() As Boolean

        ' The drop's outcome is never checked, so a missing view on first run does not stop the
        ' CREATE below. The CREATE needs the name free.
        glbSQL = "DROP VIEW DATAVIEW_SALDO_CONTA_CONTABIL_NIVEL"
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Estatico, glbPlataforma)

        glbSQL = "CREATE VIEW DATAVIEW_SALDO_CONTA_CONTABIL_NIVEL AS "
        glbSQL = glbSQL & "   SELECT SPC.cdUnidadeGestora, "
        glbSQL = glbSQL & "          SPC.cdNivelContabil, "
        glbSQL = glbSQL & "          SPC.nrNivel, "
        glbSQL = glbSQL & "          SPC.cdContaContabil, "
        glbSQL = glbSQL & "          SPC.dsContaContabil, "
        glbSQL = glbSQL & "          SPC.idTipoConta, "
        glbSQL = glbSQL & "          SPC.cdUGVinculada, "
        glbSQL = glbSQL & "          SPC.idSistemaConta, "
        glbSQL = glbSQL & "          SPC.dtMovimento, "
        glbSQL = glbSQL & "          SPC.dtMesMovimento, "
        glbSQL = glbSQL & "          SUM(SPC.vlDebitoBruto) AS vlDebitoBruto, "
        glbSQL = glbSQL & "          SUM(SPC.vlDebitoLiquido) AS vlDebitoLiquido, "
        glbSQL = glbSQL & "          SUM(SPC.vlCreditoBruto) AS vlCreditoBruto, "
        glbSQL = glbSQL & "          SUM(SPC.vlCreditoLiquido) AS vlCreditoLiquido, "
        glbSQL = glbSQL & "          SUM(SPC.vlSaldoBruto) AS vlSaldoBruto "
        ' SPC is a derived table of unaggregated rows. Grouping outside it lets the alias
        ' dsContaContabil be used directly in GROUP BY.
        glbSQL = glbSQL & "   FROM   ("
        glbSQL = glbSQL & "          SELECT SCC.cdUnidadeGestora, "
        glbSQL = glbSQL & "                 CC.cdNivelContabil, "
        glbSQL = glbSQL & "                 PCN.nrNivel, "
        glbSQL = glbSQL & "                 CC.cdContaContabil, "
        glbSQL = glbSQL & "                 CC.dsConta AS dsContaContabil, "
        glbSQL = glbSQL & "                 CC.idTipoConta, "
        glbSQL = glbSQL & "                 CC.cdUGVinculada, "
        glbSQL = glbSQL & "                 SCC.idSistemaConta, "
        glbSQL = glbSQL & "                 SCC.dtMovimento, "
        glbSQL = glbSQL & "                 SCC.dtMesMovimento, "
        glbSQL = glbSQL & "                 SCC.vlDebitoBruto, "
        glbSQL = glbSQL & "                 SCC.vlDebitoLiquido, "
        glbSQL = glbSQL & "                 SCC.vlCreditoBruto, "
        glbSQL = glbSQL & "                 SCC.vlCreditoLiquido, "
        glbSQL = glbSQL & "                 SCC.vlSaldoBruto "
        ' The join fans out through PPAHierarquiaPlanoConta. If an account has two rows there, for
        ' example two parent entries, its vlSaldoBruto of 100 lands under both parents, adding 100
        ' to each parent's sum.
        glbSQL = glbSQL & "           FROM   DATAVIEW_SALDO_CONTA_CONTABIL SCC "
        ' glbPrefixoPPA is prepended to "PPA" to form the database part of a three-part name, so
        ' these tables are read from another database on the same server.
        glbSQL = glbSQL & "                  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC "
        glbSQL = glbSQL & "                          ON (SCC.cdContaContabil = HPC.cdContaContabil) "
        glbSQL = glbSQL & "                  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP "
        glbSQL = glbSQL & "                          ON (HPC.cdContaContabilPai = CCP.cdContaContabil) "
        ' Account data such as the level code, description and type is taken from the parent (CC),
        ' not from the account that carries the balance.
        glbSQL = glbSQL & "                  INNER JOIN DATAVIEW_CONTA_CONTABIL CC "
        glbSQL = glbSQL & "                          ON (CCP.cdContaContabil = CC.cdContaContabil) "
        ' nrNivel comes from the plan level row that matches both the parent's level id and its
        ' plan validity id. A parent with no matching level row is dropped by the INNER JOIN.
        glbSQL = glbSQL & "                  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN "
        glbSQL = glbSQL & "                          ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel "
        glbSQL = glbSQL & "                             AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia) SPC "
        glbSQL = glbSQL & "   GROUP  BY SPC.cdUnidadeGestora, "
        glbSQL = glbSQL & "             SPC.cdNivelContabil, "
        glbSQL = glbSQL & "             SPC.nrNivel, "
        glbSQL = glbSQL & "             SPC.cdContaContabil, "
        glbSQL = glbSQL & "             SPC.dsContaContabil, "
        glbSQL = glbSQL & "             SPC.idTipoConta, "
        glbSQL = glbSQL & "             SPC.cdUGVinculada, "
        glbSQL = glbSQL & "             SPC.idSistemaConta, "
        glbSQL = glbSQL & "             SPC.dtMovimento, "
        glbSQL = glbSQL & "             SPC.dtMesMovimento"

        ' The view is created through supCreateRecordset with a static recordset, using the same
        ' 128 argument as the drop. Its result is not inspected.
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Estatico, glbPlataforma)

        ' Returns True whatever the two calls above did, so a caller cannot learn from this result
        ' whether the view was created.
        Return True

    End Function

    ''' <summary>
    ''' Uses the same parent roll-up joins as fun_DATAVIEW_SaldoContaContabilNivel, but without
    ''' idSistemaConta or the gross debit and credit columns. It groups directly without a derived
    ''' table, so rows from different systems merge into one sum.
    ''' </summary>
    Private Function fun_DATAVIEW_SaldoContaContabilNivelAN14() As Boolean

        ' The drop runs through supExecutaSQL and its result is ignored. Only the CREATE result
        ' becomes the return value.
        glbSQL = "DROP VIEW DATAVIEW_SALDO_CONTA_CONTABIL_NIVEL_AN14"
        supExecutaSQL(glbSQL, 128, glbDatabaseMvtoODBC)

        glbSQL = "CREATE VIEW DATAVIEW_SALDO_CONTA_CONTABIL_NIVEL_AN14 AS "

        'TESTE DE SADO PARA BUSCAR CONSOLIDADO
        glbSQL = glbSQL & "   SELECT SCC.cdUnidadeGestora, "
        glbSQL = glbSQL & "                 CC.cdNivelContabil, "
        glbSQL = glbSQL & "                 PCN.nrNivel, "
        glbSQL = glbSQL & "                 CC.cdContaContabil, "
        glbSQL = glbSQL & "                 CC.dsConta AS dsContaContabil, "
        glbSQL = glbSQL & "                 CC.idTipoConta, "
        glbSQL = glbSQL & "                 CC.cdUGVinculada, "
        glbSQL = glbSQL & "                 SCC.dtMesMovimento, "
        glbSQL = glbSQL & "                 SCC.dtMovimento, "
        glbSQL = glbSQL & "                 SUM(SCC.vlDebitoLiquido) as vlDebitoLiquido, "
        glbSQL = glbSQL & "                 SUM(SCC.vlCreditoLiquido) as vlCreditoLiquido, "
        ' The balance is recomputed as debit minus credit per row instead of summing the stored
        ' vlSaldoBruto. For example, debit 500 and credit 200 give 300 for that row before
        ' summing.
        glbSQL = glbSQL & "                 SUM(SCC.vlDebitoBruto-SCC.vlCreditoBruto) as vlSaldoBruto "
        glbSQL = glbSQL & "           FROM  DATAVIEW_SALDO_CONTA_CONTABIL SCC "
        glbSQL = glbSQL & "                  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC "
        glbSQL = glbSQL & "                          ON (SCC.cdContaContabil = HPC.cdContaContabil) "
        glbSQL = glbSQL & "                  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP "
        glbSQL = glbSQL & "                          ON (HPC.cdContaContabilPai = CCP.cdContaContabil) "
        glbSQL = glbSQL & "                  INNER JOIN DATAVIEW_CONTA_CONTABIL CC "
        glbSQL = glbSQL & "                          ON (CCP.cdContaContabil = CC.cdContaContabil) "
        glbSQL = glbSQL & "                  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN "
        glbSQL = glbSQL & "                          ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel "
        glbSQL = glbSQL & "                             AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia "
        ' GROUP BY must repeat CC.dsConta rather than the alias dsContaContabil, because the alias
        ' is not visible at this level of the same SELECT.
        glbSQL = glbSQL & "   GROUP  BY SCC.cdUnidadeGestora, "
        glbSQL = glbSQL & "             CC.cdNivelContabil, "
        glbSQL = glbSQL & "             PCN.nrNivel, "
        glbSQL = glbSQL & "             CC.cdContaContabil, "
        glbSQL = glbSQL & "             CC.dsConta, "
        glbSQL = glbSQL & "             CC.idTipoConta, "
        glbSQL = glbSQL & "             CC.cdUGVinculada, "
        glbSQL = glbSQL & "             SCC.dtMesMovimento,"
        glbSQL = glbSQL & "             SCC.dtMovimento"

        ' The value returned by supExecutaSQL for the CREATE is the function's result, with 0
        ' passed where the drop passed 128.
        fun_DATAVIEW_SaldoContaContabilNivelAN14 = supExecutaSQL(glbSQL, 0, glbDatabaseMvtoODBC)

    End Function


#End Region

#Region "2.3. Dataview de Saldo para Integração da AR"

    ''' <summary>
    ''' Drops DATAVIEW_SALDO_INTEGRACAO_AR once, then builds one of two variants under that same
    ''' name. Neither builder drops the view itself, so this drop must come first. A False from the
    ''' chosen builder is passed back as False.
    ''' </summary>
    Private Function fun_DATAVIEW_Saldo_Integracao_AR() As Boolean
        supExecutaSQL("DROP VIEW DATAVIEW_SALDO_INTEGRACAO_AR", 128, glbDatabaseMvtoODBC)
        ' The comparison is an exact string match on "RS". Any other value, including an empty
        ' one, takes the general variant.
        If glbUFPrefeitura = "RS" Then
            If Not fun_DATAVIEW_Saldo_Integracao_AR_RS() Then
                Return False
            End If
        Else
            If Not fun_DATAVIEW_Saldo_Integracao_AR_Geral() Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Unions two balance sources into derived table T. It then keeps only accounts linked to
    ''' revenue-nature configuration valid at the start of glbExercicio, and only the UGs chosen by
    ''' glbTipoInstituicao.
    ''' </summary>
    Private Function fun_DATAVIEW_Saldo_Integracao_AR_Geral() As Boolean

        Dim strSQL As String = ""

        'INFORMAÇÕES PARA ESSA VIEW
        'Caso seja feita uma alteração próxima para este trecho, tentar realizar de forma semelhante na: DATAVIEW_SALDO_INTEGRACAO_AR_AntesPrimeiraOficial.txt
        'O motivo de se ter pensado nisso é que essa view atende somente a partir da Primeira oficial.
        'Com isso, diversas modificações feitas por causa de bugs 
        '    podem ter que ser retiradas para não atrapalhar o sistema nos testes anteriores a primeira oficial.

        '******** ATENÇÃO *********
        'Caso seja realizada alguma alteração nesta view, é pertinente verificar qual informação deve ser desconsiderada para a UG Referencia.
        'As contas contábeis da UG Referência não são transmitidos ao TCE, com exceção do Saldo da conta 1.99.05.01/1.99.05.02 que são integrados a partir da tela 'Reg. de Créditos sem documentação hábil a ser burocratizado - Orçamentários'
        'Essa exceção foi tratada para integrar os saldos de 1.99.05.01/1.99.05.02 que ficam na UG Documentação

        strSQL = " SELECT cdUnidadeGestora "
        strSQL = strSQL & " ,cdContaContabil "
        strSQL = strSQL & " ,dsContaContabil "
        strSQL = strSQL & " ,cdNivelContabil "
        strSQL = strSQL & " ,cdNaturezaReceita "
        strSQL = strSQL & " ,dtMovimento "
        strSQL = strSQL & " ,vlSaldo "
        ' Both UNION branches return the same seven columns in the same order: UG, account,
        ' description, level, revenue nature, date and balance.
        strSQL = strSQL & " FROM ( "
        strSQL = strSQL & " SELECT MovimentoCC_TCE.cdUnidadeGestora "
        strSQL = strSQL & "     ,MovimentoCC_TCE.cdContaContabil "
        strSQL = strSQL & "     ,Conta.dsConta AS dsContaContabil "
        strSQL = strSQL & "     ,Conta.cdNivelContabil "
        strSQL = strSQL & "     ,DATAVIEW_NATUREZA_RECEITA_ORIGINAL.cdNaturezaReceita "
        strSQL = strSQL & "     ,dtMovimento "
        ' The balance is signed by movement type. Types 460 and 464 add and every other type
        ' subtracts. vlVencimento is used when nonzero, otherwise vlMovimento, and nulls count as
        ' 0. For example, type 460 with vlVencimento 0 and vlMovimento 150 adds 150, while type
        ' 470 with vlVencimento 80 subtracts 80.
        strSQL = strSQL & "     ,SUM(COALESCE(CASE "      'Somar Débito
        strSQL = strSQL & "                     WHEN MovimentoCC_TCE.cdTipoMovimento In (460, 464) "
        strSQL = strSQL & "                     THEN CASE "
        strSQL = strSQL & "                             WHEN COALESCE(MovimentoCC_TCE.vlVencimento, 0) = 0 "
        strSQL = strSQL & "                             THEN COALESCE(MovimentoCC_TCE.vlMovimento, 0) "
        strSQL = strSQL & "                             ELSE COALESCE(MovimentoCC_TCE.vlVencimento, 0) "
        strSQL = strSQL & "                          END "
        strSQL = strSQL & "                     WHEN COALESCE(MovimentoCC_TCE.vlVencimento, 0) = 0 "
        strSQL = strSQL & "                     THEN COALESCE(MovimentoCC_TCE.vlMovimento, 0) * - 1 "
        strSQL = strSQL & "                     ELSE COALESCE(MovimentoCC_TCE.vlVencimento, 0) * - 1 "
        strSQL = strSQL & "                   END, 0)) vlSaldo "
        strSQL = strSQL & " FROM MovimentoCC_TCE "
        strSQL = strSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO Conta ON MovimentoCC_TCE.cdContaContabil = Conta.cdContaContabil "
        ' A movement whose idNaturezaReceitaOriginal has no match in the nature view is dropped by
        ' the INNER JOIN.
        strSQL = strSQL & " INNER JOIN DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO DATAVIEW_NATUREZA_RECEITA_ORIGINAL On DATAVIEW_NATUREZA_RECEITA_ORIGINAL.idNaturezaReceita = MovimentoCC_TCE.idNaturezaReceitaOriginal "
        ' This branch takes only current account 4 with status 0 or 1, and keeps the original
        ' revenue nature so balances are split per nature code.
        strSQL = strSQL & " WHERE MovimentoCC_TCE.cdContaCorrenteTCE = 4 "
        strSQL = strSQL & " AND MovimentoCC_TCE.idStatus In (0, 1) "
        strSQL = strSQL & " GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL = strSQL & "         ,MovimentoCC_TCE.cdContaContabil "
        strSQL = strSQL & "         ,Conta.dsConta "
        strSQL = strSQL & "         ,DATAVIEW_NATUREZA_RECEITA_ORIGINAL.cdNaturezaReceita "
        strSQL = strSQL & "         ,Conta.cdNivelContabil "
        strSQL = strSQL & "         ,dtMovimento "
        strSQL = strSQL & " "
        ' UNION, not UNION ALL, so a row identical in every column across both branches appears
        ' once.
        strSQL = strSQL & " UNION "
        strSQL = strSQL & " "
        strSQL = strSQL & " SELECT DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        strSQL = strSQL & "       ,DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        strSQL = strSQL & "       ,DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.dsConta AS dsContaContabil "
        strSQL = strSQL & "       ,DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        ' Balances from the account-balance view carry no revenue nature, so a single space fills
        ' the column to match the first branch.
        strSQL = strSQL & "       ,' ' AS cdNaturezaReceita "
        strSQL = strSQL & " 	  ,dtMovimento "
        strSQL = strSQL & " 	  ,sum(vlSaldoBruto) As vlSaldo "
        strSQL = strSQL & " FROM DATAVIEW_SALDO_CONTA_CONTABIL INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO  "
        strSQL = strSQL & " ON DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdContaContabil  "
        ' This complements the first branch's current account 4. Rows whose idContaCorrente is
        ' NULL also fail the <> test and are left out.
        strSQL = strSQL & " WHERE idContaCorrente <> 4 "
        strSQL = strSQL & " GROUP BY DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        strSQL = strSQL & "         ,DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        strSQL = strSQL & "         ,DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.dsConta "
        strSQL = strSQL & " 	    ,DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        strSQL = strSQL & " 	    ,dtMovimento "
        strSQL = strSQL & " 	) T "
        ' Accounts come from configuration rows with origin 'N' and account type 1 or 4. A null
        ' configured account becomes 0, which matches no real account code.
        strSQL = strSQL & " WHERE cdContaContabil IN ( "
        strSQL = strSQL & "      SELECT COALESCE(CFR.ID_CONTA_CONTABIL, 0) As ID_CONTA_CONTABIL "
        strSQL = strSQL & "             FROM " & glbPrefixoPPA & "PPA.dbo.CONFIGURACAO_NATUREZA_RECEITA CFR "
        strSQL = strSQL & "             INNER JOIN " & glbPrefixoPPA & "PPA.dbo.CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA CFRV ON CFRV.ID = CFR.ID_CONFIGURACAO_VIGENCIA "
        ' The validity window is tested against the first of January of glbExercicio, formatted
        ' month/day/year by Format6. This is fixed into the view text at creation.
        strSQL = strSQL & "             AND  '" & Format6(("01/01/" & glbExercicio), "mm/dd/yyyy") & "' BETWEEN CFRV.DATA_INICIO_VIGENCIA "
        strSQL = strSQL & "             AND DATA_FINAL_VIGENCIA "
        strSQL = strSQL & "             WHERE CFRV.CONFIGURACAO_ORIGEM = 'N' "
        strSQL = strSQL & "             AND ID_TIPO_CONTA In (1, 4) "
        strSQL = strSQL & "                          ) "
        strSQL = strSQL & " AND cdUnidadeGestora IN ("
        ' With glbTipoInstituicao equal to 1, every UG with idFormaContabilizacao 1 and code below
        ' 9000 is kept, except 8888. Otherwise only glbCdUgCriacao, appended as a literal, is
        ' kept.
        If glbTipoInstituicao = 1 Then 'UG AD ultimo nível
            strSQL = strSQL & "SELECT cdUnidadeGestora FROM UnidadeGestora"
            strSQL = strSQL & " WHERE idFormaContabilizacao = 1"
            strSQL = strSQL & "   AND cdUnidadeGestora < 9000"
            strSQL = strSQL & "   AND Not cdUnidadeGestora = 8888"
        Else
            strSQL = strSQL & "SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora = " & glbCdUgCriacao
        End If
        strSQL = strSQL & ")"
        ' The CREATE prefix is added here, so strSQL holds only the SELECT. The helper's result is
        ' the function's result.
        fun_DATAVIEW_Saldo_Integracao_AR_Geral = supExecutaSQL("CREATE VIEW DATAVIEW_SALDO_INTEGRACAO_AR AS " & strSQL, 0, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Builds the RS variant in three layers. The innermost T remaps level codes and sums balances.
    ''' The middle layer filters by level prefix and UG and resolves each mapped level to its first
    ''' analytic level (NIVEL). The outer layer looks up that level's account and its parent's
    ''' description.
    ''' </summary>
    Private Function fun_DATAVIEW_Saldo_Integracao_AR_RS() As Boolean

        Dim strSQL As String = ""

        '** Antes de ter feito esta tabela, observar o caso onde não tem a tabela de DATAVIEW_SALDO_CONTA_CONTABIL
        '   Deve ter alguma lógica que deve ser passado também.
        '   cdUnidadeGestora,
        '   cdContaContabil,
        '   dsConta,
        '   cdNivel,
        '   cdNaturezaReceita,
        '   dsMovimento,
        '   dtMovimento,
        '   vlSaldoBruto

        strSQL = "SELECT cdUnidadeGestora "
        ' This scalar subquery returns the account whose level code equals NIVEL's. If
        ' NIVEL.cdNivelContabil is NULL, the result is NULL.
        strSQL = strSQL & "	,( "
        strSQL = strSQL & "		SELECT cdContaContabil "
        strSQL = strSQL & "		FROM DATAVIEW_CONTA_CONTABIL "
        strSQL = strSQL & "		WHERE DATAVIEW_CONTA_CONTABIL.cdNivelContabil = NIVEL.cdNivelContabil "
        strSQL = strSQL & "		) cdContaContabil "
        ' The description comes from the parent of the account at that level, found by a nested
        ' lookup of cdContaContabilPai.
        strSQL = strSQL & "	,( "
        strSQL = strSQL & "		SELECT dsConta "
        strSQL = strSQL & "		FROM DATAVIEW_CONTA_CONTABIL "
        strSQL = strSQL & "		WHERE cdContaContabil = ( "
        strSQL = strSQL & "				SELECT cdContaContabilPai "
        strSQL = strSQL & "				FROM DATAVIEW_CONTA_CONTABIL "
        strSQL = strSQL & "				WHERE DATAVIEW_CONTA_CONTABIL.cdNivelContabil = NIVEL.cdNivelContabil "
        strSQL = strSQL & "				) "
        strSQL = strSQL & "		) dsContaContabil "
        strSQL = strSQL & "	,cdNivelContabil "
        strSQL = strSQL & " ,' ' AS cdNaturezaReceita "
        strSQL = strSQL & "	,dtMovimento "
        strSQL = strSQL & "	,vlSaldo "
        strSQL = strSQL & " FROM ( "
        strSQL = strSQL & " SELECT CDUNIDADEGESTORA, "
        ' The lowest-sorting analytic ('A') level that matches the pattern is chosen. If none
        ' matches, the level is NULL for that row.
        strSQL = strSQL & " (SELECT TOP 1 CDNIVELCONTABIL FROM DATAVIEW_CONTA_CONTABIL "
        ' Every "00" becomes "__", and each "_" in LIKE matches one character. So
        ' '1.2.1.1.1.04.01.01.00.00' becomes '1.2.1.1.1.04.01.01.__.__', which matches any child
        ' such as '1.2.1.1.1.04.01.01.01.00'.
        strSQL = strSQL & " WHERE DATAVIEW_CONTA_CONTABIL.CDNIVELCONTABIL Like Replace(T.CDNIVELCONTABIL,'00','__') "
        strSQL = strSQL & " And IDTIPOCONTA ='A' "
        strSQL = strSQL & " ORDER BY DATAVIEW_CONTA_CONTABIL.CDNIVELCONTABIL ) AS CDNIVELCONTABIL  "
        strSQL = strSQL & " , DTMOVIMENTO, VLSALDO FROM ( "
        strSQL = strSQL & "	Select DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        '08/12/2020 - Banco do RS
        'Com a Mudança de estrutura do plano de contas do RS, devido ao extinção da conta de exercício anteriore, todos os saldos serão integrados diretamente para conta de natureza de receita
        strSQL = strSQL & "     ,DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        ' Maps listed source level codes to target level codes. Several sources can share one
        ' target, for example both '1.1.2.5.1.01.01.01.00.00' and '1.1.2.5.1.01.01.02.00.00'
        ' become '1.2.1.1.1.04.01.01.01.00'. Unlisted codes pass through unchanged via ELSE.
        strSQL = strSQL & "		,Case DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.01.00.00.00' THEN '1.2.1.1.1.04.01.01.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.01.01.00.00' THEN '1.2.1.1.1.04.01.01.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.01.02.00.00' THEN '1.2.1.1.1.04.01.01.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.05.00.00.00' THEN '1.2.1.1.1.04.01.05.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.05.01.00.00' THEN '1.2.1.1.1.04.01.05.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.05.02.00.00' THEN '1.2.1.1.1.04.01.05.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.06.00.00.00' THEN '1.2.1.1.1.04.01.06.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.06.01.00.00' THEN '1.2.1.1.1.04.01.06.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.06.02.00.00' THEN '1.2.1.1.1.04.01.06.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.07.00.00.00' THEN '1.2.1.1.1.04.01.07.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.07.01.00.00' THEN '1.2.1.1.1.04.01.07.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.07.02.00.00' THEN '1.2.1.1.1.04.01.07.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.08.00.00.00' THEN '1.2.1.1.1.04.01.08.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.08.01.00.00' THEN '1.2.1.1.1.04.01.08.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.08.02.00.00' THEN '1.2.1.1.1.04.01.08.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.02.01.00.00.00' THEN '1.2.1.1.1.04.01.09.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.02.01.01.00.00' THEN '1.2.1.1.1.04.01.09.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.02.01.02.00.00' THEN '1.2.1.1.1.04.01.09.01.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.02.02.00.00.00' THEN '1.2.1.1.1.04.01.09.02.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.02.02.01.00.00' THEN '1.2.1.1.1.04.01.09.02.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.02.02.02.00.00' THEN '1.2.1.1.1.04.01.09.02.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.03.00.00.00.00' THEN '1.2.1.1.1.04.01.10.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.03.01.00.00.00' THEN '1.2.1.1.1.04.01.10.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.03.01.01.00.00' THEN '1.2.1.1.1.04.01.10.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.03.01.02.00.00' THEN '1.2.1.1.1.04.01.10.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.04.01.01.00.00' THEN '1.2.1.1.1.04.01.99.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.04.01.02.00.00' THEN '1.2.1.1.1.04.01.99.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.05.01.00.00.00' THEN '1.2.1.1.1.04.01.99.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.05.02.00.00.00' THEN '1.2.1.1.1.04.01.99.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.06.00.00.00.00' THEN '1.2.1.1.1.04.02.00.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.06.01.00.00.00' THEN '1.2.1.1.1.04.02.00.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.06.02.00.00.00' THEN '1.2.1.1.1.04.02.00.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.99.00.00.00.00' THEN '1.2.1.1.1.04.01.99.00.00' "

        strSQL = strSQL & "			WHEN '1.1.2.6.1.99.01.00.00.00' THEN '1.2.1.1.1.05.30.00.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.6.1.99.90.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "

        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.99.01.00.00' THEN '1.2.1.1.1.04.01.99.00.00' "
        strSQL = strSQL & "			WHEN '1.1.2.5.1.01.99.02.00.00' THEN '1.2.1.1.1.04.01.99.00.00' "

        strSQL = strSQL & "			WHEN '1.1.2.6.1.00.00.00.00.00' THEN '1.2.1.1.1.05.00.00.00.00' "
        ' The WHEN branches depend on glbExercicio, 2019 or less versus later. The view must
        ' therefore be recreated when the exercise changes for the other mapping to apply.
        If glbExercicio <= 2019 Then
            'Esse bloco deixou de ser utilizado à partir de 31/12/2019
            strSQL = strSQL & "			WHEN '1.1.2.6.1.01.00.00.00.00' THEN '1.2.1.1.1.05.00.00.00.00' "
            strSQL = strSQL & "			WHEN '1.1.2.6.1.01.01.00.00.00' THEN '1.2.1.1.1.05.30.00.00.00' "
            strSQL = strSQL & "			WHEN '1.1.2.6.1.01.90.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "
        Else
            'Esse bloco está sendo implantado à partir de 31/12/2019
            strSQL = strSQL & "			WHEN '1.1.2.6.1.02.00.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "
            strSQL = strSQL & "			WHEN '1.1.2.6.1.02.01.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "
            strSQL = strSQL & "			WHEN '1.1.2.6.1.02.02.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "
            strSQL = strSQL & "			WHEN '1.1.2.6.1.02.03.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "
            strSQL = strSQL & "			WHEN '1.1.2.6.1.02.99.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "
            strSQL = strSQL & "			WHEN '1.1.2.6.1.03.00.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "
            strSQL = strSQL & "			WHEN '1.1.2.6.1.04.00.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "
            strSQL = strSQL & "			WHEN '1.1.2.6.1.99.00.00.00.00' THEN '1.2.1.1.1.05.90.00.00.00' "
        End If
        ' Target-side codes are also remapped, so a balance already on '1.2.1.1.1.04.01.01.02.00'
        ' is merged into the same target code as its source-side counterparts.
        strSQL = strSQL & "			WHEN '1.2.1.1.1.04.01.01.02.00' THEN '1.2.1.1.1.04.01.01.01.00' "
        strSQL = strSQL & "			WHEN '1.2.1.1.1.04.01.05.02.00' THEN '1.2.1.1.1.04.01.05.01.00' "
        strSQL = strSQL & "			WHEN '1.2.1.1.1.04.01.06.02.00' THEN '1.2.1.1.1.04.01.06.01.00' "
        strSQL = strSQL & "			WHEN '1.2.1.1.1.04.01.07.02.00' THEN '1.2.1.1.1.04.01.07.01.00' "
        strSQL = strSQL & "			WHEN '1.2.1.1.1.04.01.08.02.00' THEN '1.2.1.1.1.04.01.08.01.00' "
        strSQL = strSQL & "			ELSE DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        strSQL = strSQL & "			END cdNivelContabil "
        strSQL = strSQL & "		,dtMovimento "
        ' Grouping uses the original level and account, not the mapped level. Two source levels
        ' mapped to one target therefore stay as separate rows, and no later layer re-sums them.
        strSQL = strSQL & "		,sum(vlSaldoBruto) As vlSaldo "
        strSQL = strSQL & "	FROM DATAVIEW_SALDO_CONTA_CONTABIL "
        strSQL = strSQL & "	INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO On DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdContaContabil "
        strSQL = strSQL & "	GROUP BY DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        strSQL = strSQL & "		,DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        strSQL = strSQL & "		,DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        strSQL = strSQL & "		,DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.dsConta "
        strSQL = strSQL & "		,dtMovimento "
        strSQL = strSQL & "	) T "
        ' The alias cdNivelContabil here is the mapped value from T, so these prefix tests apply
        ' to the target codes, not the original ones.
        strSQL = strSQL & " WHERE ( "
        strSQL = strSQL & "		   cdNivelContabil LIKE '1.1.2.5.1%'  "
        strSQL = strSQL & "     OR cdNivelContabil LIKE '1.2.1.1.1.04%' "
        strSQL = strSQL & "		OR cdNivelContabil LIKE '1.1.2.6.1%' "
        strSQL = strSQL & "		OR cdNivelContabil LIKE '1.2.1.1.1.05%' "
        strSQL = strSQL & "		OR cdNivelContabil LIKE '1.1.2.1.1%'  "
        strSQL = strSQL & "       ) "
        ' The UG filter follows the same glbTipoInstituicao rule as the general variant.
        strSQL = strSQL & " AND cdUnidadeGestora IN ("
        If glbTipoInstituicao = 1 Then 'UG AD ultimo nível
            strSQL = strSQL & "SELECT cdUnidadeGestora FROM UnidadeGestora"
            strSQL = strSQL & " WHERE idFormaContabilizacao = 1"
            strSQL = strSQL & "   AND cdUnidadeGestora < 9000"
            strSQL = strSQL & "   AND Not cdUnidadeGestora = 8888"
        Else
            strSQL = strSQL & "SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora = " & glbCdUgCriacao
        End If
        ' The first parenthesis closes the UG IN list, and the second closes the middle SELECT,
        ' named NIVEL for the outer lookups.
        strSQL = strSQL & ")) NIVEL"
        ' Same pattern as the general builder: the CREATE prefix is added here, and the helper's
        ' result is returned.
        fun_DATAVIEW_Saldo_Integracao_AR_RS = supExecutaSQL("CREATE VIEW DATAVIEW_SALDO_INTEGRACAO_AR AS " & strSQL, 0, glbDatabaseMvtoODBC)
    End Function


#End Region

#End Region

End Module
