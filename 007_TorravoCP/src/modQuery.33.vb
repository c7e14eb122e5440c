' Rebuilds a SQL Server table-valued function on the movement database that gives each accounting
' movement in a date range a current-account code string. The routine first asks fugExisteView
' about PPAContaCorrente and stops there when that call returns False. Otherwise it drops the old
' function, builds the CREATE FUNCTION text in the shared global glbSQL, and runs it through
' supCreateRecordset on the glbDatabaseMvto connection. The generated function fills one table
' variable through fourteen INSERT...SELECT blocks, one for each idContaCorrente value 1 to 14 of
' the accounting-account view. Each block applies the same date, idBcteFinanceiro and
' movement-type filters but has its own rule for composing the code. Every table name is tied to
' the year of glbDtMovimento when the text is built, so glbPrefixoSql and glbDtMovimento must be
' set before the call.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Module modQuery
    ''' <summary>
    ''' Returns False only when the CREATE call reports failure. It returns True both after a
    ''' successful rebuild and when the existence check skips the rebuild, so callers cannot tell
    ''' those two outcomes apart from the result alone.
    ''' </summary>
    Private Function fun_FC_Conta_Corrente_SC() As Boolean

        ' Setting the default first means the Exit Function below leaves False as the result
        ' without another assignment.
        fun_FC_Conta_Corrente_SC = False

        ' The whole drop-and-create sequence depends on this check against the glbDataBasePAODBC
        ' connection. When it returns False, nothing is sent to the movement database and the
        ' routine falls through to return True.
        If fugExisteView("PPAContaCorrente", glbDataBasePAODBC) Then
            ' The old definition is dropped so the CREATE can reuse the name. It is sent as a
            ' separate call because SQL Server requires CREATE FUNCTION to be the first statement
            ' in its batch, so the two statements cannot share one command text.
            glbSQL = "DROP FUNCTION dbo.FC_ContaCorrente_SC"
            ' The return value of this call is not examined, so the CREATE below is attempted
            ' whatever the drop reports. glbSQL is reused for the next statement, so after this
            ' routine the global holds the CREATE text, not the DROP.
            supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.STATIC, glbPlataforma)

            ' Both DATETIME parameters bound every block through BETWEEN on dtMovimento, which
            ' includes both end values. If dtMovimento carries a time of day, a bare-date @dtFinal
            ' leaves out rows later than midnight of that day. @dtInicial also drives the January
            ' rule and the current-year tests in the commitment block.
            glbSQL = "CREATE FUNCTION dbo.FC_ContaCorrente_SC (@dtInicial DATETIME, @dtFinal DATETIME) "
            glbSQL = glbSQL & " RETURNS @tbMovimentoContabil TABLE ("
            glbSQL = glbSQL & "           cdUnidadeGestora INTEGER NOT NULL,"
            glbSQL = glbSQL & "           nrSequencia INTEGER NOT NULL,"
            glbSQL = glbSQL & "           cdContaCorrente VARCHAR(50) NULL,"
            ' Because of the composite primary key, each (cdUnidadeGestora, nrSequencia) pair can
            ' appear only once in the result. If two blocks, or the joins inside one block,
            ' produce the same pair, the INSERT fails when the function is called, not when it is
            ' created.
            glbSQL = glbSQL & "           PRIMARY KEY (cdUnidadeGestora, nrSequencia))"
            glbSQL = glbSQL & " " 'Linha 2
            glbSQL = glbSQL & "  AS " 'Linha 3
            glbSQL = glbSQL & "  BEGIN" 'Linha 4
            glbSQL = glbSQL & " " 'Linha 5
            glbSQL = glbSQL & " " 'Linha 6
            ' First block, idContaCorrente = 1, for revenue movements. The code is a two-character
            ' prefix from cdHistoricoSistema, then a category number, then a four-digit resource
            ' source, then six zeros.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 7
            ' Every yearly table is qualified as prefix + "CPE" + the four-digit year of
            ' glbDtMovimento; for example, prefix P and a 2014 date give PCPE2014.DBO.Movimento.
            ' That year is fixed into the function text at creation, so a later call with dates
            ' from another year still reads the same yearly database.
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "        " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia,"
            glbSQL = glbSQL & " " 'Linha 8
            glbSQL = glbSQL & "  CASE " 'Linha 9
            ' The four lists pair up the codes 582 to 609, and each prefix owns two codes from
            ' 582–595 plus the two codes 14 higher. For example, 584 and 598 both give '92'.
            glbSQL = glbSQL & "     WHEN cdHistoricoSistema IN (582, 583, 596, 597) THEN '91'"
            glbSQL = glbSQL & "     WHEN cdHistoricoSistema IN (584, 585, 598, 599) THEN '92'"
            glbSQL = glbSQL & "     WHEN cdHistoricoSistema IN (586, 587, 600, 601) THEN '93'"
            glbSQL = glbSQL & "     WHEN cdHistoricoSistema IN (588, 589, 602, 603) THEN '96'"
            glbSQL = glbSQL & "     WHEN cdHistoricoSistema IN (590, 591, 604, 605) THEN '99'"
            glbSQL = glbSQL & "     WHEN cdHistoricoSistema IN (592, 593, 606, 607) THEN '95'"
            glbSQL = glbSQL & "     WHEN cdHistoricoSistema IN (594, 595, 608, 609) THEN '98'"
            ' Any other history code yields two spaces. This keeps the prefix two characters wide
            ' instead of making the whole code NULL.
            glbSQL = glbSQL & "     ELSE '  '"
            glbSQL = glbSQL & "  END"
            ' The subquery picks the largest nrCategoria in the CPI yearly SC_CategoriaEconomica
            ' that does not exceed the revenue's joined category levels, so a revenue classified
            ' below a listed category rolls up to it. TOP 1 with ORDER BY ... DESC is what turns
            ' the <= filter into a floor lookup.
            glbSQL = glbSQL & "  + CONVERT(VARCHAR,(SELECT TOP 1 " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria FROM " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica "
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria <= "
            ' Levels 1 to 4 are joined unpadded, and levels 5 and 6 are padded to two digits. For
            ' example, levels 1, 1, 1, 2, 5, 0 give '11120500'; if the table holds 11120000 and
            ' 11130000, 11120000 is chosen. If any level is NULL, including when the LEFT JOIN
            ' found no Receita, the whole string is NULL and COALESCE substitutes ''.
            glbSQL = glbSQL & "  COALESCE(CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdCategoriaNivel1) +"
            glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdCategoriaNivel2) +"
            glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdCategoriaNivel3) +"
            glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdCategoriaNivel4) +"
            glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdCategoriaNivel5),2) +"
            glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdCategoriaNivel6),2),'')"
            ' Under SQL Server's default NULL concatenation, a missing category or a missing
            ' source makes the entire ContaCorrente NULL, which the VARCHAR(50) NULL column
            ' accepts.
            glbSQL = glbSQL & "  ORDER BY " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria DESC))"
            glbSQL = glbSQL & "  + " 'Linha 10
            ' The resource source is looked up in the shared CPC database, not the yearly one, and
            ' its cdFonteRecursoTC is padded to four digits, so 12 becomes '0012'. This scalar
            ' subquery raises an error at call time if several FonteRecurso rows share one
            ' cdFonteRecurso.
            glbSQL = glbSQL & "  CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "     WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdFonteRecurso)) +" 'Linha 11
            ' The six constant zeros close the code. Continuing the example with a source TC of 1,
            ' the result is '92' + '11120000' + '0001' + '000000'.
            glbSQL = glbSQL & "  '000000' AS ContaCorrente " 'Linha 12
            ' Movimento is inner-joined to the accounting-account view and to UnidadeGestora, so
            ' movements whose account or management unit is missing from either are dropped.
            ' Receita is left-joined, so movements without a revenue still appear, with a NULL
            ' code.
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 13
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 14
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 15
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 16
            ' SQL words are separated only by the spaces at the ends and starts of the fragments.
            ' Removing the leading spaces of the next fragment would fuse 'Receita' and 'ON' into
            ' one identifier.
            glbSQL = glbSQL & "  LEFT JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita" 'Linha 17
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdReceita = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdReceita" 'Linha 18
            ' The following four conditions repeat in every block, so a change to the period or
            ' exclusion rules has to be made in all fourteen places.
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 19
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 1 " 'Linha 20
            ' The <> test also drops rows whose idBcteFinanceiro is NULL, because that comparison
            ' is unknown rather than true.
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 21
            ' Movement types 460 to 463 are kept only when @dtInicial falls in January; for any
            ' other starting month they are excluded. For example, a type 461 row is returned for
            ' @dtInicial 2014-01-01 but not for 2014-02-01. Outside January, a NULL
            ' cdTipoMovimento is excluded as well, because NOT IN against NULL is unknown.
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 22
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 23
            glbSQL = glbSQL & " " 'Linha 24
            glbSQL = glbSQL & " " 'Linha 25
            ' Second block, idContaCorrente = 2. Rows come from DATAVIEW_SALDO_CONTA_CONTABIL
            ' instead of Movimento, and the code is only the four-digit source followed by six
            ' zeros.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil" 'Linha 26
            glbSQL = glbSQL & "  SELECT T.CDUNIDADEGESTORA, T.NRSEQUENCIA," 'Linha 27
            ' When the source lookup finds nothing, COALESCE supplies '0100' before padding, so a
            ' missing source never makes this code NULL. For example, TC 7 gives '0007000000', and
            ' no match gives '0100000000'.
            glbSQL = glbSQL & "  RIGHT('0000' + COALESCE(CONVERT(VARCHAR,(SELECT CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC) " 'Linha 28
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "     WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.cdFonteRecurso_SCC)),'0100'),4) +" 'Linha 29
            glbSQL = glbSQL & "  '000000' AS ContaCorrente " 'Linha 30
            ' The derived table T applies the usual filters to the balance view and returns only
            ' the keys. The outer join back to the same view on cdUnidadeGestora and nrSequencia
            ' is what brings in cdFonteRecurso_SCC. If a key occurs more than once in the view,
            ' this self-join multiplies its rows and the primary key rejects them.
            glbSQL = glbSQL & "  FROM (" 'Linha 31
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora , "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.nrSequencia "
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 32
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil " 'Linha 33
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 34
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 35
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 36
            ' The idContaCorrente test is made on the account view joined by cdContaContabil, the
            ' same test the other blocks apply to Movimento rows.
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 2 " 'Linha 37
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.idBcteFinanceiro <> 'E' " 'Linha 38
            ' This is the same January rule as in the first block, applied to the balance view's
            ' own cdTipoMovimento.
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 39
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1) ) T" 'Linha 40
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL" 'Linha 41
            glbSQL = glbSQL & "  ON T.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora" 'Linha 42
            glbSQL = glbSQL & "  AND T.nrSequencia = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_SALDO_CONTA_CONTABIL.nrSequencia" 'Linha 43
            glbSQL = glbSQL & " " 'Linha 44
            glbSQL = glbSQL & " " 'Linha 45
            ' Third block, idContaCorrente = 3, for expense movements. It is built from the linked
            ' Despesa row as organ, unit, destination, project/activity, category, source and six
            ' zeros.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 46
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "         " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia,"
            ' Organ is padded to two digits and unit to three. Longer values keep only their
            ' rightmost digits because of RIGHT.
            glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdOrgao),2) +" 'Linha 47
            glbSQL = glbSQL & "  RIGHT('000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdUnidade),3) +" 'Linha 48
            ' Destination 0 is written as '09' and 9 as '02'. Any other value is padded to two
            ' digits, so 5 gives '05' and 15 gives '15'.
            glbSQL = glbSQL & "  CASE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdDestino" 'Linha 49
            glbSQL = glbSQL & "  WHEN 0 THEN '09'" 'Linha 50
            glbSQL = glbSQL & "  WHEN 9 THEN '02'" 'Linha 51
            glbSQL = glbSQL & "  ELSE RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdDestino),2) " 'Linha 52
            glbSQL = glbSQL & "  END +" 'Linha 53
            ' Project/activity is padded to six digits, so 2001 becomes '002001'.
            glbSQL = glbSQL & "  RIGHT('000000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdProjetoAtividade),6) " 'Linha 54
            glbSQL = glbSQL & "  +" 'Linha 55
            ' This uses the same floor lookup as the first block, but LEFT cuts the matched
            ' category to its first six characters, so only its leading part enters the code.
            glbSQL = glbSQL & "  LEFT(CONVERT(VARCHAR,(SELECT TOP 1 " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria FROM " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica "
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria <= "
            ' Only four expense levels are used: levels 1 and 2 unpadded, and levels 3 and 4
            ' padded to two digits.
            glbSQL = glbSQL & "  COALESCE(CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdCategoriaNivel1) +"
            glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdCategoriaNivel2) +"
            glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdCategoriaNivel3),2) +"
            glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdCategoriaNivel4),2),'') +" 'Linha 56
            ' This '00' is added to the comparison value inside the subquery, not to the output.
            ' For example, levels 3, 3, 90, 39 give '33903900'; a category 33903900 matches, and
            ' LEFT keeps '339039'. With NULL levels, the comparison value becomes just '00'.
            glbSQL = glbSQL & "  '00' " 'Linha 57
            glbSQL = glbSQL & "  ORDER BY " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria DESC)),6) " 'Linha 58
            glbSQL = glbSQL & "  +" 'Linha 59
            ' The expense source comes from Despesa.cdFonteRecurso, so a missing Despesa or source
            ' makes the whole code NULL.
            glbSQL = glbSQL & "  CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "     WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdFonteRecurso)) +" 'Linha 60
            glbSQL = glbSQL & "  '000000' AS ContaCorrente " 'Linha 61
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 62
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 63
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 64
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 65
            ' Despesa is left-joined, so a movement without an expense still passes the filters
            ' but gets a NULL code.
            glbSQL = glbSQL & "  LEFT JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa" 'Linha 66
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdDespesa = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdDespesa" 'Linha 67
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 68
            ' Each block tests a different idContaCorrente value. As long as the view holds one
            ' row per cdContaContabil, a Movimento row is picked up by at most one of the
            ' Movimento-based blocks.
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 3 " 'Linha 69
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 70
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 71
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 72
            glbSQL = glbSQL & " " 'Linha 73
            glbSQL = glbSQL & " " 'Linha 74
            glbSQL = glbSQL & " " 'Linha 75
            glbSQL = glbSQL & " " 'Linha 76
            ' Fourth block, idContaCorrente = 4. The code is only a two-character class chosen
            ' from Movimento.cdEmenta.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 77
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            ' Each listed ementa maps to one code; for example, 75 or 76 gives '03'. The CASE has
            ' no ELSE, so any other ementa yields a NULL code.
            glbSQL = glbSQL & "  CASE " 'Linha 78
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdEmenta IN (13, 52, 56, 83) THEN '08'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdEmenta IN (15, 54, 58, 85) THEN '02'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdEmenta IN (16, 53, 59, 75, 76, 86) THEN '03'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdEmenta IN (12, 51, 55, 82) THEN '04'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdEmenta IN (14, 49, 57, 84) THEN '05'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdEmenta IN (17, 50, 60, 87) THEN '06'"
            glbSQL = glbSQL & "  END " 'Linha 83
            glbSQL = glbSQL & "  AS ContaCorrente " 'Linha 84
            ' Only the account view and UnidadeGestora are joined here, because the code needs
            ' nothing beyond Movimento itself.
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 85
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 86
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 87
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 88
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 89
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 4 " 'Linha 90
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 91
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 92
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 93
            glbSQL = glbSQL & " " 'Linha 94
            glbSQL = glbSQL & " " 'Linha 95
            glbSQL = glbSQL & " " 'Linha 96
            ' Fifth block, idContaCorrente = 5, for bank-account movements. The code is bank,
            ' branch and account from the CPC ContaCorrente row whose cdContaContabil matches the
            ' movement's account, then the source and six zeros.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 98
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            ' The bank number is padded to four digits, so 1 becomes '0001'.
            glbSQL = glbSQL & "  (SELECT RIGHT('0000' + CONVERT(VARCHAR,cdBanco),4) +" 'Linha 99
            ' The branch number and a one-character check digit are joined and padded to six
            ' characters, with an empty digit replaced by 0. For example, branch 1234 with digit
            ' '5' gives '012345'.
            glbSQL = glbSQL & "        RIGHT('000000' + CONVERT(VARCHAR,cdAgencia) + RIGHT('0' + CASE (CONVERT(VARCHAR,dgAgencia)) WHEN '' THEN 0 ELSE (CONVERT(VARCHAR,dgAgencia)) END ,1),6) +" 'Linha 100
            ' The account number goes through DECIMAL(15) so no fraction is printed. It is then
            ' joined to its digit with '-' and right-aligned in fifteen characters padded with
            ' spaces. For example, account 98765 with digit 0 gives '98765-0' preceded by eight
            ' spaces.
            glbSQL = glbSQL & "        RIGHT('               ' + " 'Linha 101
            glbSQL = glbSQL & "              CONVERT(VARCHAR,CONVERT(DECIMAL(15),cdContaCorrente)) + '-' +" 'Linha 102
            glbSQL = glbSQL & "              CONVERT(VARCHAR,dgContaCorrente),15) " 'Linha 103
            ' This is a scalar subquery, so the function raises an error when it runs if several
            ' ContaCorrente rows share one cdContaContabil. With no matching row, the code is
            ' NULL.
            glbSQL = glbSQL & "     FROM " & glbPrefixoSql & "CPC.DBO.ContaCorrente"
            glbSQL = glbSQL & "     WHERE " & glbPrefixoSql & "CPC.DBO.ContaCorrente.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil)" 'Linha  104
            glbSQL = glbSQL & "  + " 'Linha 105
            glbSQL = glbSQL & "  CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            ' Unlike the revenue and expense blocks, this block reads the source from the account
            ' view's own cdFonteRecurso.
            glbSQL = glbSQL & "     WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdFonteRecurso)) +" 'Linha 106
            glbSQL = glbSQL & "  '000000' AS ContaCorrente " 'Linha 107
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 108
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 109
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 110
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 111
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 112
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 5 " 'Linha 113
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 114
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 115
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 116
            glbSQL = glbSQL & " " 'Linha 117
            glbSQL = glbSQL & " " 'Linha 118
            glbSQL = glbSQL & " " 'Linha 119
            ' Sixth block, idContaCorrente = 6. The code is the supplier's registration number
            ' from the CPC Fornecedor table.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 120
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "        " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia,"
            ' idTipoFornecedor 1 pads the number to eleven digits, and 2 pads it to fourteen;
            ' DECIMAL(14) drops any fraction first. For example, type 1 with 1234567890 gives
            ' '01234567890'.
            glbSQL = glbSQL & "  CASE WHEN " & glbPrefixoSql & "CPC.DBO.Fornecedor.idTipoFornecedor = 1 THEN RIGHT('00000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),11)"
            glbSQL = glbSQL & "      WHEN " & glbPrefixoSql & "CPC.DBO.Fornecedor.idTipoFornecedor = 2 THEN RIGHT('00000000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),14)"
            ' When the type is neither 1 nor 2, the width comes from the length of nrCGCCPF. Under
            ' 12 characters gives eleven digits, under 15 gives fourteen, and anything longer is
            ' written unpadded.
            glbSQL = glbSQL & "      WHEN LEN(nrCGCCPF) < 12 THEN RIGHT('00000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),11)"
            glbSQL = glbSQL & "      WHEN LEN(nrCGCCPF) < 15 THEN RIGHT('00000000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),14)"
            ' If the LEFT JOIN found no supplier, every test is unknown and the ELSE converts
            ' NULL, so the code is NULL.
            glbSQL = glbSQL & "      ELSE CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF))"
            glbSQL = glbSQL & "  END " 'Linha 121
            glbSQL = glbSQL & "  AS cdContaCorrente" 'Linha 122
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 123
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 124
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 125
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 126
            glbSQL = glbSQL & "  LEFT JOIN " & glbPrefixoSql & "CPC.DBO.Fornecedor " 'Linha 127
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPC.DBO.Fornecedor.cdFornecedor = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdFornecedor" 'Linha 128
            ' Suppliers are matched under management unit 0 when the movement's unit has
            ' idFormaContabilizacao = 1, and under the unit's own code otherwise. For example,
            ' unit 5 with idFormaContabilizacao 1 reads the supplier row stored under unit 0.
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPC.dbo.Fornecedor.cdUnidadeGestora = CASE WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.UnidadeGestora.idFormaContabilizacao = 1 THEN 0 ELSE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.UnidadeGestora.cdUnidadeGestora END " 'Linha 129
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 130
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 6 " 'Linha 131
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 132
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 133
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 134
            glbSQL = glbSQL & " " 'Linha 135
            glbSQL = glbSQL & " " 'Linha 136
            glbSQL = glbSQL & " " 'Linha 137
            glbSQL = glbSQL & " " 'Linha 138
            ' Seventh block, idContaCorrente = 7, for commitment movements. The code is organ and
            ' unit, emission year, a ten-character filler, commitment number and sub-commitment
            ' sequence.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 139
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            ' When the commitment was issued in the year of @dtInicial, organ and unit come from
            ' Despesa; otherwise they come from Empenho's cdOrgaoRestos and cdUnidadeRestos.
            ' COALESCE turns a missing value into 0, so this prefix is never NULL and falls back
            ' to '00' + '000'.
            glbSQL = glbSQL & "  CASE WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtAnoEmissao  = YEAR(@dtInicial) " 'Linha 140
            glbSQL = glbSQL & "     THEN RIGHT('00' + CONVERT(VARCHAR,COALESCE(" & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdOrgao,0)),2) +" 'Linha 141
            glbSQL = glbSQL & "           RIGHT('000' + CONVERT(VARCHAR,COALESCE(" & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdUnidade,0)),3) " 'Linha 142
            glbSQL = glbSQL & "      ELSE RIGHT('00' + CONVERT(VARCHAR,COALESCE(" & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho.cdOrgaoRestos,0)),2) +" 'Linha 143
            glbSQL = glbSQL & "           RIGHT('000' + CONVERT(VARCHAR,COALESCE(" & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho.cdUnidadeRestos,0)),3) " 'Linha 144
            glbSQL = glbSQL & "      END +" 'Linha 145
            ' The emission year is written unpadded, so a four-digit year takes four characters.
            glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtAnoEmissao) +" 'Linha 146
            ' From 2011 on, the filler is ten zeros; earlier years get six zeros followed by the
            ' year again. For example, 2010 gives '0000002010'.
            glbSQL = glbSQL & "  CASE WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtAnoEmissao >= 2011"
            glbSQL = glbSQL & "      THEN '0000000000' " 'Linha 147
            glbSQL = glbSQL & "      ELSE '000000' + CONVERT(VARCHAR(4)," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtAnoEmissao)" 'Linha 148
            glbSQL = glbSQL & "      END +" 'Linha 149
            ' The commitment number is added unpadded, so the total length varies with its digit
            ' count.
            glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrEmpenho) +" 'Linha 150
            ' The sub-commitment sequence is padded to sixteen digits only for commitments from
            ' @dtInicial's year; older ones get sixteen zeros. For example, year 2013 =
            ' YEAR(@dtInicial), organ 2, unit 1, number 345 and sequence 7 give '02' + '001' +
            ' '2013' + '0000000000' + '345' + '0000000000000007'.
            glbSQL = glbSQL & "  CASE WHEN YEAR(@dtInicial) = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtAnoEmissao "
            glbSQL = glbSQL & "     THEN RIGHT('0000000000000000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequenciaSubempenho),16)" 'Linha 151
            glbSQL = glbSQL & "     ELSE '0000000000000000'" 'Linha 152
            glbSQL = glbSQL & "     END" 'Linha 153
            glbSQL = glbSQL & "  AS ContaCorrente " 'Linha 154
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 155
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 156
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 157
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 158
            glbSQL = glbSQL & "  LEFT JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa" 'Linha 159
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdDespesa = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Despesa.cdDespesa" 'Linha 160
            ' Empenho is matched on unit, emission year and number together. Only the restos
            ' columns are read from it, so a missing Empenho affects only commitments from other
            ' years.
            glbSQL = glbSQL & "  LEFT JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho " 'Linha 161
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho.cdUnidadeGestora" 'Linha 162
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtAnoEmissao = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho.dtAnoEmissao" 'Linha 163
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrEmpenho = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho.nrEmpenho" 'Linha 164
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 165
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 7 " 'Linha 166
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 167
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 168
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 169
            glbSQL = glbSQL & " " 'Linha 170
            glbSQL = glbSQL & " " 'Linha 171
            ' Eighth block, idContaCorrente = 8, for revenue movements. The code comes from the
            ' history code of a related Movimento row, then the source, then an application
            ' detail.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 172
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora , "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            ' The correlated subquery reads the Movimento row MV in the same unit whose
            ' nrSequencia equals this row's nrSequenciaSistema. If no such row exists, the
            ' subquery is NULL and so is the whole code.
            glbSQL = glbSQL & " (SELECT"
            glbSQL = glbSQL & "  CASE"
            glbSQL = glbSQL & "     WHEN MV.cdHistoricoSistema IN (582, 583, 596, 597) THEN '91'"
            glbSQL = glbSQL & "     WHEN MV.cdHistoricoSistema IN (584, 585, 598, 599) THEN '92'"
            glbSQL = glbSQL & "     WHEN MV.cdHistoricoSistema IN (586, 587, 600, 601) THEN '93'"
            glbSQL = glbSQL & "     WHEN MV.cdHistoricoSistema IN (588, 589, 602, 603) THEN '96'"
            glbSQL = glbSQL & "     WHEN MV.cdHistoricoSistema IN (590, 591, 604, 605) THEN '99'"
            glbSQL = glbSQL & "     WHEN MV.cdHistoricoSistema IN (592, 593, 606, 607) THEN '95'"
            ' The 582–609 range branch catches exactly the codes of the first block's '98' list,
            ' because the earlier lists already took every other code in that range. The only
            ' difference from the first block is that codes outside the range give '00' instead of
            ' two spaces.
            glbSQL = glbSQL & "     WHEN MV.cdHistoricoSistema >= 582"
            glbSQL = glbSQL & "     AND mv.cdHistoricoSistema <= 609 THEN '98'"
            glbSQL = glbSQL & "     ELSE '00'"
            glbSQL = glbSQL & "  END"
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento MV"
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = MV.cdUnidadeGestora"
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequenciaSistema = MV.nrSequencia)"
            glbSQL = glbSQL & "  + " 'Linha 173
            ' The source is looked up from the left-joined Receita, as in the first block.
            glbSQL = glbSQL & "  CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4)"
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "                                WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdFonteRecurso)) " 'Linha 174
            glbSQL = glbSQL & "  +" 'Linha 175
            ' The application detail is padded to six digits and defaults to '000000' when Receita
            ' or its CodigoAplicacao row is missing, so only the prefix and the source can make
            ' this code NULL.
            glbSQL = glbSQL & "  COALESCE(CONVERT(VARCHAR,(SELECT RIGHT('000000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.CodigoAplicacao.cdDetalhamentoTC),6) "
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.CodigoAplicacao "
            glbSQL = glbSQL & "                                WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.CodigoAplicacao.cdAplicacao = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdAplicacao)) , '000000')" 'Linha 176
            glbSQL = glbSQL & "  AS ContaCorrente" 'Linha 177
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha178
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 179
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 180
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 181
            glbSQL = glbSQL & "  LEFT JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita" 'Linha 182
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdReceita = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Receita.cdReceita" 'Linha 183
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 184
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 8 " 'Linha 185
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 186
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 187
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 188
            glbSQL = glbSQL & " " 'Linha 189
            glbSQL = glbSQL & " " 'Linha 190
            ' Ninth block, idContaCorrente = 9. The code is a two-character institution type for
            ' the account's origin/destination unit.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 191
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR," 'Linha 192
            ' The subquery names UnidadeGestora and DATAVIEW_CONTA_CONTABIL without the database
            ' prefix, so they resolve in the database where the function is created. The bare view
            ' name correlates with the DATAVIEW_CONTA_CONTABIL joined in the outer FROM. When no
            ' unit matches, '01' is used, and the value is padded to two characters.
            glbSQL = glbSQL & "              COALESCE((SELECT idTipoInstituicaoES FROM UnidadeGestora UG" 'Linha 193
            glbSQL = glbSQL & "                      WHERE UG.cdUnidadeGestora=DATAVIEW_CONTA_CONTABIL.cdOrigemDestino),'01')) ,2) AS ContaCorrente" 'Linha 194
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 195
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 196
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 197
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 198
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 199
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 9 " 'Linha 200
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 201
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 202
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 203
            glbSQL = glbSQL & " " 'Linha 204
            glbSQL = glbSQL & " " 'Linha 205
            ' Tenth block, idContaCorrente = 10. The code is a fixed literal followed by the value
            ' in Parametros.nrCGCPrefeitura.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 206
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            ' The literal is copied into the code exactly as written, embedded spaces included.
            glbSQL = glbSQL & "  '2013               10302' + RIGHT('00000000000000' + " 'Linha 207
            ' REPLACE removes '.00' before padding to fourteen characters, so '1234.00' becomes
            ' '00000000001234'. The subquery must return exactly one row: no row makes the code
            ' NULL, and more than one raises an error at call time.
            glbSQL = glbSQL & "              (SELECT REPLACE(nrCGCPrefeitura,'.00','') FROM " & glbPrefixoSql & "CPC.DBO.Parametros),14) AS ContaCorrente" 'Linha 208
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 209
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 210
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 211
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 212
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 213
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 10 " 'Linha 214
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 215
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 216
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 217
            glbSQL = glbSQL & " " 'Linha 218
            glbSQL = glbSQL & " " 'Linha 219
            ' Eleventh block, idContaCorrente = 11. The code is a constant literal, the same for
            ' every selected movement.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 220
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            glbSQL = glbSQL & "  '2013               12013               1' AS ContaCorrente" 'Linha 221
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 222
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 223
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 224
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 225
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 226
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 11 " 'Linha 227
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 228
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 229
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 230
            glbSQL = glbSQL & " " 'Linha 231
            glbSQL = glbSQL & " " 'Linha 232
            ' Twelfth block, idContaCorrente = 12. A different fixed literal is followed by the
            ' same padded nrCGCPrefeitura value as in the tenth block.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 233
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            glbSQL = glbSQL & "  '2013               1' + RIGHT('00000000000000' + " 'Linha 234
            glbSQL = glbSQL & "              (SELECT REPLACE(nrCGCPrefeitura,'.00','') FROM " & glbPrefixoSql & "CPC.DBO.Parametros),14) AS ContaCorrente" 'Linha 235
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 236
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 237
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 238
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 239
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 240
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 12 " 'Linha 241
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 242
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 243
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 244
            glbSQL = glbSQL & " " 'Linha 245
            glbSQL = glbSQL & " " 'Linha 246
            ' Thirteenth block, idContaCorrente = 13. Here the padded nrCGCPrefeitura comes first
            ' and a fixed literal follows it.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 247
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            glbSQL = glbSQL & "  RIGHT('00000000000000' + " 'Linha 248
            glbSQL = glbSQL & "              (SELECT REPLACE(nrCGCPrefeitura,'.00','') FROM " & glbPrefixoSql & "CPC.DBO.Parametros),14)"
            ' Because the number before it is padded to exactly fourteen characters, this literal
            ' always starts at the same position in the code.
            glbSQL = glbSQL & "  + '041213171000100' AS ContaCorrente" 'Linha 249
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 250
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 251
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 252
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 253
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 254
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 13 " 'Linha 255
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 256
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 257
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 258
            glbSQL = glbSQL & " " 'Linha 259
            glbSQL = glbSQL & " " 'Linha 260
            ' Fourteenth block, idContaCorrente = 14. Another fixed literal comes before the
            ' padded nrCGCPrefeitura value. Account-view rows with idContaCorrente outside 1 to 14
            ' are not returned by any block.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil " 'Linha 261
            glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
            glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
            glbSQL = glbSQL & "  '201308               1' +  RIGHT('00000000000000' + " 'Linha 262
            glbSQL = glbSQL & "               (SELECT REPLACE(nrCGCPrefeitura,'.00','') FROM " & glbPrefixoSql & "CPC.DBO.Parametros),14) AS ContaCorrente" 'Linha 263
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL " 'Linha 264
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil " 'Linha 265
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora " 'Linha 266
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora " 'Linha 267
            glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal " 'Linha 268
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 14 " 'Linha 269
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' " 'Linha 270
            glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))" 'Linha 271
            glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  " 'Linha 272
            ' RETURN ends the multi-statement function and hands back @tbMovimentoContabil with
            ' the rows from all fourteen blocks. Because the blocks run in order inside one call,
            ' an error in any of them aborts the whole call.
            glbSQL = glbSQL & "    RETURN " 'Linha 273
            glbSQL = glbSQL & " " 'Linha 274
            glbSQL = glbSQL & " END" 'Linha 275

            ' Unlike the DROP, this call's outcome sets the result. A False return exits with the
            ' default False, and by then the DROP above has already been sent.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.STATIC, glbPlataforma) Then Exit Function
        End If

        fun_FC_Conta_Corrente_SC = True

    End Function

End Module
