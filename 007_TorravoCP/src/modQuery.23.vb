' Rebuilds three database views on the movement database by sending a DROP VIEW and then a CREATE
' VIEW through supCreateRecordset. Each function assembles its SQL in the shared glbSQL string, so
' every call overwrites the previous statement. One view lists the withholdings of commitments
' with their account descriptions. The other two turn DATAVIEW_MOVIMENTO rows of types 460 to 465
' into debit, credit, reversal and balance columns per accounting account. The two balance views
' differ only in the account view they join and in two optional reduced-account columns.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery
#Region "Verifica se existem Estornos juntos nos registros"
  ''' <summary>
  ''' Rebuilds DATAVIEW_RETENCOES_EMPENHO and returns True only when the CREATE VIEW call reports
  ''' success. A failed drop does not affect the result.
  ''' </summary>
  Private Function fun_DATAVIEW_Retencoes_Empenho() As Boolean
    Dim bTag As Boolean = False

    ' The view is dropped before it is recreated because CREATE VIEW does not replace an existing
    ' view. This lets the function be run again to refresh the definition.
    glbSQL = "DROP VIEW DATAVIEW_RETENCOES_EMPENHO"

    ' The drop result is ignored, so a view that does not exist yet (first run) does not stop the
    ' rebuild.
    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Estatico, glbPlataforma) Then
    End If


    glbSQL = "CREATE VIEW DATAVIEW_RETENCOES_EMPENHO AS"

    glbSQL = glbSQL & " SELECT RE.cdUnidadeGestora,      RE.dtAnoEmissao,          RE.nrEmpenho,"
    glbSQL = glbSQL & "        RE.idConta AS cdTipoConta,"
    glbSQL = glbSQL & "        TCR.dsTipoConta AS dsTipoConta,"
    glbSQL = glbSQL & "        RE.cdConta,"
    ' The account description comes from the accounting account when idConta is 1. Any other
    ' idConta takes it from the revenue nature. For example, a row with idConta 2 shows
    ' R.dsNaturezaReceita.
    glbSQL = glbSQL & "        CASE"
    glbSQL = glbSQL & "          WHEN (RE.idConta = 1) THEN"
    glbSQL = glbSQL & "            CC.dsConta"
    glbSQL = glbSQL & "          Else"
    glbSQL = glbSQL & "            R.dsNaturezaReceita"
    glbSQL = glbSQL & "        END AS dsConta,"
    glbSQL = glbSQL & "        RE.cdHistoricoPadrao,     RE.dsComplHistorico,      RE.nrOrdemPagto,"
    glbSQL = glbSQL & "        RE.dtVencimento,           RE.vlRetencao,"
    glbSQL = glbSQL & "        RE.nrSequenciaLiquidacao , RE.nrSequenciaPagamento, RE.cdRetencao"
    glbSQL = glbSQL & " FROM RetencaoEmpenho RE"
    glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_CONTA_RETENCAO TCR ON (TCR.cdTipoConta = RE.idConta)"
    ' This join has an always-true condition, so every withholding row is paired with the rows of
    ' the default managing-unit view. Its cdUnidadeGestora is then used to restrict the
    ' accounting-account join below.
    glbSQL = glbSQL & " LEFT JOIN DATAVIEW_UNIDADE_GESTORA_PADRAO UGP ON (1 = 1)"
    ' The accounting account must match the code, be linked either to the withholding's own
    ' managing unit or to the literal 9999, and belong to the default unit. When no account
    ' qualifies, CC columns are null and dsConta is null for idConta 1.
    glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CONTA_CONTABIL CC ON (RE.cdConta = CC.cdContaContabil)"
    glbSQL = glbSQL & "                                AND (CC.cdUGVinculada IN (RE.cdUnidadeGestora, 9999))"
    glbSQL = glbSQL & "                                AND (CC.cdUnidadeGestora = UGP.cdUnidadeGestora)"

    ' Revenues are matched on both the managing unit and the code. Because this is a left join,
    ' the row is kept even when no revenue matches.
    glbSQL = glbSQL & " LEFT JOIN DATAVIEW_RECEITA R ON (RE.cdUnidadeGestora = R.cdUnidadeGestora)"
    glbSQL = glbSQL & "                    AND (RE.cdConta = R.cdReceita)"

    ' Only rows with subcommitment sequence 0 and idEmpenho 1 enter the view.
    glbSQL = glbSQL & " WHERE RE.nrSequenciaSubempenho = 0"
    glbSQL = glbSQL & "   AND RE.idEmpenho = 1"

    ' This call passes 0 as its second argument, where the drop calls pass 128. Its Boolean result
    ' is the only one the function reports.
    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Estatico, glbPlataforma) = True Then
      bTag = True
    End If

    Return bTag
  End Function

#End Region

#Region "DATAVIEW Saldo Conta Contabil"
  ''' <summary>
  ''' Rebuilds DATAVIEW_SALDO_CONTA_CONTABIL. The function always returns True, whatever the drop
  ''' and create calls report.
  ''' </summary>
  Private Function fun_DATAVIEW_Saldo_Conta_Contabil() As Boolean
    glbSQL = "DROP VIEW DATAVIEW_SALDO_CONTA_CONTABIL"

    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Estatico, glbPlataforma) Then
    End If


    glbSQL = "CREATE VIEW DATAVIEW_SALDO_CONTA_CONTABIL AS"
    ' The outer query derives net and gross balances from columns computed in the inner query T.
    ' For example, vlDebitoBruto 100 and vlCreditoBruto 40 give vlSaldoBruto 60.
    glbSQL = glbSQL & " SELECT T.*,"
    glbSQL = glbSQL & " (vlDebitoBruto - vlDebitoEstorno) AS vlDebitoLiquido,"
    glbSQL = glbSQL & " (vlCreditoBruto - vlCreditoEstorno) AS vlCreditoLiquido,"
    glbSQL = glbSQL & " (vlDebitoBruto - vlCreditoBruto) AS vlSaldoBruto"
    glbSQL = glbSQL & " FROM (SELECT DATAVIEW_MOVIMENTO.*,"

    glbSQL = glbSQL & "  DATAVIEW_CONTA_CONTABIL.cdNivelContabil, DATAVIEW_CONTA_CONTABIL.idSistemaConta,"
    ' COALESCE keeps movements without a matching counterpart account, filling ' ' for the level
    ' and 0 for the account system.
    glbSQL = glbSQL & "  COALESCE(DW_CONTRA_PARTIDA.cdNivelContabil,' ') AS cdNivelContabilContraPartida,"
    glbSQL = glbSQL & "  COALESCE(DW_CONTRA_PARTIDA.idSistemaConta,0) AS idSistemaContaContraPartida,"

    ' The WHERE clause admits only types 460 to 465, so the idBcteFinanceiro branches are reached
    ' only by types 464 and 465. For example, type 464 with 'P' gives 13. Type 465 with another
    ' flag and a March dtMovimento gives 3. Types 460 to 463 give 0.
    glbSQL = glbSQL & "  CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,461,462,463) THEN 0"
    glbSQL = glbSQL & "       WHEN DATAVIEW_MOVIMENTO.idBcteFinanceiro = 'M' THEN 12"
    glbSQL = glbSQL & "       WHEN DATAVIEW_MOVIMENTO.idBcteFinanceiro = 'P' THEN 13"
    glbSQL = glbSQL & "       WHEN DATAVIEW_MOVIMENTO.idBcteFinanceiro = 'F' THEN 14"
    glbSQL = glbSQL & "       ELSE MONTH(dtMovimento) END AS dtMesMovimento,"

    ' The branches are tested in order. A movement with no expense code, no revenue code and a
    ' positive cdFonteRecurso uses its own source, because every row admitted by the WHERE clause
    ' satisfies the type list.
    glbSQL = glbSQL & "  CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,461,462,463,464,465)"
    glbSQL = glbSQL & "            AND DATAVIEW_MOVIMENTO.cdDespesa = 0"
    glbSQL = glbSQL & "            AND DATAVIEW_MOVIMENTO.cdReceita = 0"
    glbSQL = glbSQL & "            AND DATAVIEW_MOVIMENTO.cdFonteRecurso > 0"
    glbSQL = glbSQL & "       THEN DATAVIEW_MOVIMENTO.cdFonteRecurso"
    ' A commitment (idEmpenho 1) issued in a year before the year of
    ' ParametrosMovimento.dtMovimento takes its source from DATAVIEW_EMPENHO, matched by unit,
    ' year and number.
    glbSQL = glbSQL & "      WHEN DATAVIEW_MOVIMENTO.idEmpenho = 1 AND DATAVIEW_MOVIMENTO.dtAnoEmissao > 0"
    glbSQL = glbSQL & "           AND DATAVIEW_MOVIMENTO.dtAnoEmissao < (SELECT YEAR(dtMovimento) FROM ParametrosMovimento)"
    glbSQL = glbSQL & "        THEN (SELECT cdFonteRecurso FROM DATAVIEW_EMPENHO"
    glbSQL = glbSQL & "                 WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = DATAVIEW_EMPENHO.cdUnidadeGestora"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.dtAnoEmissao = DATAVIEW_EMPENHO.dtAnoEmissao"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.nrEmpenho = DATAVIEW_EMPENHO.nrEmpenho)"
    ' For idEmpenho 2 the source is looked up in DATAVIEW_EMPENHO_EXTRA by the same three keys,
    ' with no year condition.
    glbSQL = glbSQL & "      WHEN DATAVIEW_MOVIMENTO.idEmpenho = 2"
    glbSQL = glbSQL & "        THEN (SELECT cdFonteRecurso FROM DATAVIEW_EMPENHO_EXTRA"
    glbSQL = glbSQL & "                 WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = DATAVIEW_EMPENHO_EXTRA.cdUnidadeGestora"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.dtAnoEmissao = DATAVIEW_EMPENHO_EXTRA.dtAnoEmissao"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.nrEmpenho = DATAVIEW_EMPENHO_EXTRA.nrEmpenho)"
    ' The remaining rows combine three lookups with UNION into one scalar value. The expense
    ' lookup applies only when the revenue code is 0 and neither the type nor the system history
    ' is in 470 to 475. The revenue lookup matches cdReceita. The account lookup applies only to
    ' accounts with no revenue or expense code.
    glbSQL = glbSQL & "      ELSE (SELECT cdFonteRecurso FROM Despesa WHERE Despesa.cdDespesa = DATAVIEW_MOVIMENTO.cdDespesa"
    glbSQL = glbSQL & "                 AND (DATAVIEW_MOVIMENTO.cdReceita = 0)"
    glbSQL = glbSQL & "                 AND (DATAVIEW_MOVIMENTO.cdTipoMovimento NOT IN (470,471,472,473,474,475)"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.cdHistoricoSistema NOT IN (470,471,472,473,474,475))"
    glbSQL = glbSQL & "           UNION"
    glbSQL = glbSQL & "           SELECT cdFonteRecurso FROM Receita WHERE Receita.cdReceita = DATAVIEW_MOVIMENTO.cdReceita"
    glbSQL = glbSQL & "           UNION"
    glbSQL = glbSQL & "           SELECT cdFonteRecurso FROM DATAVIEW_CONTA_CONTABIL"
    glbSQL = glbSQL & "                 WHERE DATAVIEW_CONTA_CONTABIL.cdContaContabil=DATAVIEW_MOVIMENTO.cdContaContabil"
    glbSQL = glbSQL & "                 AND cdReceita = 0 AND cdDespesa = 0)"
    glbSQL = glbSQL & "      END AS cdFonteRecurso_SCC,"

    ' The reduced-account code and its accounting level are added only when
    ' PPAPlanoContaOcorrencia has the column cdContaReduzida. Each added line ends with a comma,
    ' so the CASE that follows stays valid with or without them.
    If fugExisteCampoTabela("cdContaReduzida", "PPAPlanoContaOcorrencia", enuBancoFinanceira.Uniao) = True Then
      glbSQL = glbSQL & "    (SELECT cdContaReduzida FROM DATAVIEW_CONTA_CONTABIL WHERE DATAVIEW_CONTA_CONTABIL.cdContaContabil = DATAVIEW_MOVIMENTO.cdContaContabil) AS cdContaReduzida,"
      glbSQL = glbSQL & "    (SELECT (SELECT cdNivelContabil FROM DATAVIEW_CONTA_CONTABIL DCCR WHERE DCCR.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaReduzida) FROM DATAVIEW_CONTA_CONTABIL WHERE DATAVIEW_CONTA_CONTABIL.cdContaContabil = DATAVIEW_MOVIMENTO.cdContaContabil) AS cdNivelContabilContaReduzida,"
    End If

    ' Types 460, 463 and 464 are debits ('D'), and 461, 462 and 465 are credits ('C'). Together
    ' these cover the whole 460 to 465 range allowed by the WHERE clause.
    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,464,463)"
    glbSQL = glbSQL & "         THEN 'D'"
    glbSQL = glbSQL & "         WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (461,465,462)"
    glbSQL = glbSQL & "         THEN 'C' END AS inDebitoCredito,"

    ' The gross debit and gross credit columns place vlMovimento on one side and 0 on the other. A
    ' type 460 row of 100 gives a debit of 100 and a credit of 0.
    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,464,463)"
    glbSQL = glbSQL & "         THEN DATAVIEW_MOVIMENTO.vlMovimento"
    glbSQL = glbSQL & "         ELSE 0 END AS vlDebitoBruto,"

    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (461,465,462)"
    glbSQL = glbSQL & "         THEN DATAVIEW_MOVIMENTO.vlMovimento"
    glbSQL = glbSQL & "         ELSE 0 END AS vlCreditoBruto,"

    ' Reversal amounts count only for types 462 to 465 flagged with idEstorno 1. Any other row
    ' contributes 0, so for such rows the net columns equal the gross ones.
    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (464,465,462,463)"
    glbSQL = glbSQL & "          AND DATAVIEW_MOVIMENTO.idEstorno = 1"
    glbSQL = glbSQL & "         THEN DATAVIEW_MOVIMENTO.vlMovimento"
    glbSQL = glbSQL & "         ELSE 0 END AS vlDebitoEstorno,"

    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (464,465,462,463)"
    glbSQL = glbSQL & "          AND DATAVIEW_MOVIMENTO.idEstorno = 1"
    glbSQL = glbSQL & "         THEN DATAVIEW_MOVIMENTO.vlMovimento "
    glbSQL = glbSQL & "         ELSE 0 END AS vlCreditoEstorno, "

    ' Debit types keep their sign, and every other type is negated. A type 461 row of 40 gives
    ' -40, and a type 460 row of 100 gives 100.
    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,463,464) THEN DATAVIEW_MOVIMENTO.vlMovimento ELSE DATAVIEW_MOVIMENTO.vlMovimento * -1 END vlSaldoMenosEstorno"

    glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO"
    ' The all-situation account view is aliased as DATAVIEW_CONTA_CONTABIL, so the outer column
    ' references with that name read from it. The inner join drops movements whose account is not
    ' in that view.
    glbSQL = glbSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DATAVIEW_CONTA_CONTABIL ON DATAVIEW_MOVIMENTO.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil"
    glbSQL = glbSQL & "  LEFT JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DW_CONTRA_PARTIDA ON DATAVIEW_MOVIMENTO.cdContraPartida = DW_CONTRA_PARTIDA.cdContaContabil"
    ' Movements without an account (code 0 or less) and types outside 460 to 465 are excluded
    ' here. The CASE expressions above rely on this range.
    glbSQL = glbSQL & " WHERE DATAVIEW_MOVIMENTO.cdContaContabil > 0 AND DATAVIEW_MOVIMENTO.cdTipoMovimento BETWEEN 460 AND 465"
    glbSQL = glbSQL & " ) T"

    ' The CREATE result is not checked, so callers cannot learn from this function whether the
    ' view exists.
    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Estatico, glbPlataforma) Then
    End If

    Return True
  End Function

  ''' <summary>
  ''' Rebuilds DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO with the same columns and rules as the
  ''' previous view, except for the optional reduced-account columns, which are never added here.
  ''' Like that function, it always returns True.
  ''' </summary>
  Private Function fun_DATAVIEW_Saldo_Conta_Contabil_Toda_Situacao() As Boolean
    glbSQL = "DROP VIEW DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO"

    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Estatico, glbPlataforma) Then
    End If

    glbSQL = "CREATE VIEW DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO AS"
    glbSQL = glbSQL & " SELECT T.*,"
    glbSQL = glbSQL & " (vlDebitoBruto - vlDebitoEstorno) AS vlDebitoLiquido,"
    glbSQL = glbSQL & " (vlCreditoBruto - vlCreditoEstorno) AS vlCreditoLiquido,"
    glbSQL = glbSQL & " (vlDebitoBruto - vlCreditoBruto) AS vlSaldoBruto"
    glbSQL = glbSQL & " FROM (SELECT DATAVIEW_MOVIMENTO.*,"
    glbSQL = glbSQL & "  DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdNivelContabil, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.idSistemaConta,"
    glbSQL = glbSQL & "  COALESCE(DW_CONTRA_PARTIDA.cdNivelContabil,' ') AS cdNivelContabilContraPartida,"
    glbSQL = glbSQL & "  COALESCE(DW_CONTRA_PARTIDA.idSistemaConta,0) AS idSistemaContaContraPartida,"

    glbSQL = glbSQL & "  CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,461,462,463) THEN 0"
    glbSQL = glbSQL & "       WHEN DATAVIEW_MOVIMENTO.idBcteFinanceiro = 'M' THEN 12"
    glbSQL = glbSQL & "       WHEN DATAVIEW_MOVIMENTO.idBcteFinanceiro = 'P' THEN 13"
    glbSQL = glbSQL & "       WHEN DATAVIEW_MOVIMENTO.idBcteFinanceiro = 'F' THEN 14"
    glbSQL = glbSQL & "       ELSE MONTH(dtMovimento) END AS dtMesMovimento,"

    glbSQL = glbSQL & "  CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,461,462,463,464,465)"
    glbSQL = glbSQL & "            AND DATAVIEW_MOVIMENTO.cdDespesa = 0"
    glbSQL = glbSQL & "            AND DATAVIEW_MOVIMENTO.cdReceita = 0"
    glbSQL = glbSQL & "            AND DATAVIEW_MOVIMENTO.cdFonteRecurso > 0"
    glbSQL = glbSQL & "       THEN DATAVIEW_MOVIMENTO.cdFonteRecurso"
    glbSQL = glbSQL & "      WHEN DATAVIEW_MOVIMENTO.idEmpenho = 1 AND DATAVIEW_MOVIMENTO.dtAnoEmissao > 0"
    glbSQL = glbSQL & "           AND DATAVIEW_MOVIMENTO.dtAnoEmissao < (SELECT YEAR(dtMovimento) FROM ParametrosMovimento)"
    glbSQL = glbSQL & "        THEN (SELECT cdFonteRecurso FROM DATAVIEW_EMPENHO"
    glbSQL = glbSQL & "                 WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = DATAVIEW_EMPENHO.cdUnidadeGestora"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.dtAnoEmissao = DATAVIEW_EMPENHO.dtAnoEmissao"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.nrEmpenho = DATAVIEW_EMPENHO.nrEmpenho)"
    glbSQL = glbSQL & "      WHEN DATAVIEW_MOVIMENTO.idEmpenho = 2"
    glbSQL = glbSQL & "        THEN (SELECT cdFonteRecurso FROM DATAVIEW_EMPENHO_EXTRA"
    glbSQL = glbSQL & "                 WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = DATAVIEW_EMPENHO_EXTRA.cdUnidadeGestora"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.dtAnoEmissao = DATAVIEW_EMPENHO_EXTRA.dtAnoEmissao"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.nrEmpenho = DATAVIEW_EMPENHO_EXTRA.nrEmpenho)"
    glbSQL = glbSQL & "      ELSE (SELECT cdFonteRecurso FROM Despesa WHERE Despesa.cdDespesa = DATAVIEW_MOVIMENTO.cdDespesa"
    glbSQL = glbSQL & "                 AND (DATAVIEW_MOVIMENTO.cdReceita = 0)"
    glbSQL = glbSQL & "                 AND (DATAVIEW_MOVIMENTO.cdTipoMovimento NOT IN (470,471,472,473,474,475)"
    glbSQL = glbSQL & "                 AND DATAVIEW_MOVIMENTO.cdHistoricoSistema NOT IN (470,471,472,473,474,475))"
    glbSQL = glbSQL & "           UNION"
    glbSQL = glbSQL & "           SELECT cdFonteRecurso FROM Receita WHERE Receita.cdReceita = DATAVIEW_MOVIMENTO.cdReceita"
    glbSQL = glbSQL & "           UNION"
    glbSQL = glbSQL & "           SELECT cdFonteRecurso FROM DATAVIEW_CONTA_CONTABIL"
    glbSQL = glbSQL & "                 WHERE DATAVIEW_CONTA_CONTABIL.cdContaContabil=DATAVIEW_MOVIMENTO.cdContaContabil"
    glbSQL = glbSQL & "                 AND cdReceita = 0 AND cdDespesa = 0)"
    glbSQL = glbSQL & "      END AS cdFonteRecurso_SCC,"
    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,464,463)"
    glbSQL = glbSQL & "         THEN 'D'"
    glbSQL = glbSQL & "         WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (461,465,462)"
    glbSQL = glbSQL & "         THEN 'C' END AS inDebitoCredito,"

    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,464,463)"
    glbSQL = glbSQL & "         THEN DATAVIEW_MOVIMENTO.vlMovimento"
    glbSQL = glbSQL & "         ELSE 0 END AS vlDebitoBruto,"

    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (461,465,462)"
    glbSQL = glbSQL & "         THEN DATAVIEW_MOVIMENTO.vlMovimento"
    glbSQL = glbSQL & "         ELSE 0 END AS vlCreditoBruto,"

    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (464,465,462,463)"
    glbSQL = glbSQL & "          AND DATAVIEW_MOVIMENTO.idEstorno = 1"
    glbSQL = glbSQL & "         THEN DATAVIEW_MOVIMENTO.vlMovimento"
    glbSQL = glbSQL & "         ELSE 0 END AS vlDebitoEstorno,"

    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (464,465,462,463)"
    glbSQL = glbSQL & "          AND DATAVIEW_MOVIMENTO.idEstorno = 1"
    glbSQL = glbSQL & "         THEN DATAVIEW_MOVIMENTO.vlMovimento "
    glbSQL = glbSQL & "         ELSE 0 END AS vlCreditoEstorno, "

    glbSQL = glbSQL & "    CASE WHEN DATAVIEW_MOVIMENTO.cdTipoMovimento IN (460,463,464) THEN DATAVIEW_MOVIMENTO.vlMovimento ELSE DATAVIEW_MOVIMENTO.vlMovimento * -1 END vlSaldoMenosEstorno"

    glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO"
    ' The account view is joined under its own name rather than an alias. The select list
    ' therefore qualifies the level and system columns with DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.
    glbSQL = glbSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ON DATAVIEW_MOVIMENTO.cdContaContabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdContaContabil"
    glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DW_CONTRA_PARTIDA ON DATAVIEW_MOVIMENTO.cdContraPartida = DW_CONTRA_PARTIDA.cdContaContabil"
    glbSQL = glbSQL & " WHERE DATAVIEW_MOVIMENTO.cdContaContabil > 0 AND DATAVIEW_MOVIMENTO.cdTipoMovimento BETWEEN 460 AND 465"
    glbSQL = glbSQL & " ) T"

    ' As in the other balance view, a failed CREATE goes unreported and the function still returns
    ' True.
    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Estatico, glbPlataforma) Then
    End If

    Return True
  End Function

#End Region

End Module
