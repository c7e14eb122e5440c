' Rebuilds the SQL Server table-valued function dbo.FC_ContaCorrente_SC_2014 in the movement
' database, so that each movimentocc_tce row in a date range gets a composed current-account
' string. Its one routine checks two columns, drops the old function and then sends a single
' CREATE FUNCTION batch assembled in the shared global glbSQL. The batch holds nineteen
' INSERT…SELECT blocks, one for each cdcontacorrentetce value from 1 to 19. Each block builds its
' string from padded codes and from lookups into the CPC database and the year-named CPE database.
' Database names and a few optional pieces are fixed from globals when the text is built, not when
' the SQL function later runs.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

''' <summary>
''' Because the routine below is Private, it can only be called from inside modQuery.
''' </summary>
Public Module modQuery

    ''' <summary>
    ''' Returns True when either column check sends it down an early exit, or when the test on the
    ''' CREATE call passes. Otherwise it returns False, and the DROP result never affects the return
    ''' value. The SQL text reads glbDtMovimento, glbPrefixoSql, glbPrefixoPPA, glbExercicio,
    ''' glbUFPrefeitura and glbCdUgCriacao. Those globals should already hold the values of the
    ''' target exercise before the call, because they are baked into the stored definition.
    ''' </summary>
    Private Function fun_FC_Conta_Corrente_SC_2014() As Boolean

        Dim blnRetorno As Boolean
        Dim strNomeTabela As String
        Dim strNomeColuna As String
        Dim intTipoBanco As Integer
        ' strTipoColuna and intTamanhoColuna start from the library's empty value and are handed
        ' to funVerificaTabelaColuna together with the table and column names.
        Dim strTipoColuna As String = CStr(VBLibrary.VB6SpecialMethods.ByVal6(VBLibrary.VB6VariantMethods.Empty6))
        Dim intTamanhoColuna As Integer = CInt(VBLibrary.VB6SpecialMethods.ByVal6(VBLibrary.VB6VariantMethods.Empty6))
        Dim blnAtualizada As Boolean


        ' Default result. Only the branches below can set it to True.
        blnRetorno = False

        ' The first check targets movimentocc_tce.dtAssinaturaContratoDividaFundada, which the
        ' blocks for values 10 and 11 read. intTipoBanco passes the MySQL member of
        ' enuBancoFinanceira to that check.
        strNomeTabela = "movimentocc_tce"
        strNomeColuna = "dtAssinaturaContratoDividaFundada"
        intTipoBanco = enuBancoFinanceira.MySQL

        ' When funVerificaTabelaColuna returns False, the routine reports True and sends nothing
        ' to the database, so any existing definition of the SQL function stays as it was.
        If Not funVerificaTabelaColuna(strNomeTabela, strNomeColuna, intTipoBanco, strTipoColuna, intTamanhoColuna) Then

            blnRetorno = True

        ElseIf Not fugExisteCampoTabela("cdFonteRecurso", "movimentocc_tce", enuBancoFinanceira.MySQL) Then

            ' Same outcome when fugExisteCampoTabela does not find cdFonteRecurso on
            ' movimentocc_tce. Most blocks correlate their FonteRecurso lookup on that column, so
            ' the rebuild is only attempted after both checks pass.
            blnRetorno = True

        Else

            ' SQL Server refuses CREATE FUNCTION for a name that already exists, so the old
            ' definition is dropped first. The DROP outcome goes into blnAtualizada and does not
            ' feed blnRetorno, so the CREATE below is still attempted when there was nothing to
            ' drop.
            glbSQL = "DROP FUNCTION dbo.FC_ContaCorrente_SC_2014"
            blnAtualizada = Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supDynaset, glbPlataforma)

            ' This is a multi-statement table-valued function: every block inserts into the table
            ' variable @tbMovimentoContabil, and the final RETURN hands back that variable.
            ' @dtInicial and @dtFinal bound every block through BETWEEN on dtmovimento, which
            ' includes both end dates.
            glbSQL = "CREATE FUNCTION dbo.FC_ContaCorrente_SC_2014 (@dtInicial DATETIME, @dtFinal DATETIME) "
            glbSQL = glbSQL & " RETURNS @tbMovimentoContabil TABLE ("
            glbSQL = glbSQL & "           cdUnidadeGestora INTEGER NOT NULL,"
            glbSQL = glbSQL & "           nrSequencia INTEGER NOT NULL,"
            glbSQL = glbSQL & "           nrSequenciaCC_TCE INTEGER NOT NULL,"
            ' cdContaCorrente allows NULL because several blocks can yield NULL. This happens, for
            ' example, when a lookup subquery finds no row or when a CASE without ELSE matches
            ' nothing.
            glbSQL = glbSQL & "           cdContaCorrente VARCHAR(100) NULL)"
            glbSQL = glbSQL & " "
            glbSQL = glbSQL & "  AS "
            glbSQL = glbSQL & "  BEGIN"
            glbSQL = glbSQL & " "
            glbSQL = glbSQL & " "

            ' Block for value 1: a two-character deduction prefix, eight characters of revenue
            ' nature, a four-digit fonte code and six zeros. With idTipoDeducao 3, nature
            ' 1.2.3.4.5.6.7.8.9 and fonte 7, the result is '93' + '12345678' + '0007' + '000000'.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"

            ' Deduction types 1 to 7 map to the fixed pairs listed. Any other value, including
            ' NULL, falls to two spaces, so the prefix always keeps its two-character width.
            glbSQL = glbSQL & " CASE MovimentoCC_TCE.idTipoDeducao "
            glbSQL = glbSQL & "      WHEN 1 THEN '91'"
            glbSQL = glbSQL & "      WHEN 2 THEN '92'"
            glbSQL = glbSQL & "      WHEN 3 THEN '93'"
            glbSQL = glbSQL & "      WHEN 4 THEN '95'"
            glbSQL = glbSQL & "      WHEN 5 THEN '96'"
            glbSQL = glbSQL & "      WHEN 6 THEN '98'"
            glbSQL = glbSQL & "      WHEN 7 THEN '99'"
            glbSQL = glbSQL & "      ELSE '  '"
            glbSQL = glbSQL & "  END"
            ' The SQL text returned by ObterSQLNaturezaReceitaTCE is nested as the derived table
            ' NaturezaReceitaTCE. The condition passed in ties it to the outer movimentocc_tce row
            ' through the Hierarquia alias. Dots are removed before the first 8 characters are
            ' taken, so 1.2.3.4.5.6.7.8.9 becomes 12345678.
            glbSQL = glbSQL & "  + CONVERT(VARCHAR,(SELECT SUBSTRING(REPLACE(NaturezaReceitaTCE.cdNaturezaReceita,'.',''),1,8) FROM (" & ObterSQLNaturezaReceitaTCE(" AND movimentocc_tce.idNaturezaReceita = Hierarquia.idNaturezaReceita") & ")  as NaturezaReceitaTCE),8) "
            ' The fonte code is cdFonteRecursoTC from the FonteRecurso row whose cdFonteRecurso
            ' matches the movement, left-padded with zeros to four characters, so 7 becomes
            ' '0007'. The CPE database name is glbPrefixoSql & "CPE" & Year(glbDtMovimento), so a
            ' glbDtMovimento in 2014 points the stored function at CPE2014 under that prefix.
            glbSQL = glbSQL & "        + CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "        WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso)) +"
            ' The six literal zeros fill the trailing positions of this layout.
            glbSQL = glbSQL & "        '000000' AS contacorrente"
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            ' Because this is an INNER JOIN, movements whose idNaturezaReceita has no row in
            ' Dataview_Natureza_Receita produce nothing in this block.
            glbSQL = glbSQL & "        INNER JOIN Dataview_Natureza_Receita Receita"
            glbSQL = glbSQL & "          ON movimentocc_tce.idNaturezaReceita = Receita.idNaturezaReceita"
            ' This filter closes every block. A row must fall in the date range and carry the
            ' block's own cdcontacorrentetce value. When @dtInicial is in any month but January,
            ' movement types 460, 461, 462 and 463 are excluded; a January start keeps them.
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 1"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "

            ' Block for value 2: only the four-digit fonte code followed by six zeros, ten
            ' characters in all. It uses no nature lookup, so the unidadegestora join is its only
            ' join.
            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            glbSQL = glbSQL & "        (SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
            glbSQL = glbSQL & "        FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "        WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso) + "
            glbSQL = glbSQL & "        '000000' AS contacorrente"
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 2"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "


            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 3: a two-digit cdOrgao, a three-digit cdUnidadeOrcamentaria, a
            ' two-character code taken from cdAcao, six characters from cdAcao, six of expense
            ' nature, the fonte and six zeros. With cdOrgao 5 and cdUnidadeOrcamentaria 12, the
            ' result begins '05' + '012'.
            glbSQL = glbSQL & "        RIGHT('00' + CONVERT(VARCHAR, movimentocc_tce.cdOrgao),2) +"
            glbSQL = glbSQL & "        RIGHT('000' + CONVERT(VARCHAR,movimentocc_tce.cdUnidadeOrcamentaria),3) +"
            ' The CASE tests the first character of cdAcao. A first digit of 0 gives '09', 9 gives
            ' '02', and any other digit is zero-padded. For cdAcao 2015 the first character is
            ' '2', which gives '02'.
            glbSQL = glbSQL & "        CASE LEFT(CONVERT(VARCHAR,movimentocc_tce.cdAcao ),1) "
            glbSQL = glbSQL & "        WHEN 0 THEN '09'"
            glbSQL = glbSQL & "        WHEN 9 THEN '02'"
            glbSQL = glbSQL & "        ELSE RIGHT('00' + CONVERT(VARCHAR,LEFT(CONVERT(VARCHAR,movimentocc_tce.cdAcao ),1)),2) "
            glbSQL = glbSQL & "        END +"
            ' Takes the last six characters of cdAcao, keeps the first three of them and left-pads
            ' the result with zeros to six. For cdAcao 2015, RIGHT gives '2015', LEFT gives '201'
            ' and the padding gives '000201'.
            glbSQL = glbSQL & "        RIGHT('000000' + (LEFT(RIGHT(CONVERT(VARCHAR,movimentocc_tce.cdAcao),6) ,3)),6) "
            ' Works like the revenue lookup, with the SQL text from
            ' modNaturezaDespesa.ObterSQLNaturezaDespesaTCE correlated through
            ' dnd.idNaturezaDespesa. Dots are removed and six characters kept, so 3.1.9.0.1.1
            ' becomes 319011.
            glbSQL = glbSQL & "  + CONVERT(VARCHAR,(SELECT SUBSTRING(REPLACE(NaturezaDespesaTCE.cdNaturezaDespesa,'.',''),1,6) FROM (" & modNaturezaDespesa.ObterSQLNaturezaDespesaTCE(" AND movimentocc_tce.idNaturezaDespesa = dnd.idNaturezaDespesa") & ") as NaturezaDespesaTCE),6)"
            glbSQL = glbSQL & "        + CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "        WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso)) +"
            glbSQL = glbSQL & "        '000000' AS contacorrente"
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            ' This join names Dataview_Natureza_Despesa in the year-named CPE database explicitly.
            ' Unqualified names such as unidadegestora resolve in whichever database the function
            ' is created in.
            glbSQL = glbSQL & "        INNER JOIN   " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Dataview_Natureza_Despesa Dataview_Natureza_Despesa"
            glbSQL = glbSQL & "          ON movimentocc_tce.idNaturezaDespesa = Dataview_Natureza_Despesa.idNaturezaDespesa"
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 3"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "

            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & "  SELECT movimentocc_tce.cdunidadegestora, "
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 4: the string is only a two-character code chosen from cdEmenta
            ' groups. An ementa outside every listed group matches no WHEN, and because the CASE
            ' has no ELSE it yields NULL.
            glbSQL = glbSQL & "  CASE "
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (13, 52, 56, 83) "
            ' '07' additionally requires a matching row joined through RelGastosEducacao,
            ' DATAVIEW_DESPESA and MOVIMENTO for the same unit, sequence and expense nature, with
            ' idTipo 8, idNivel 1 or 2 and idTipoEnsino 1 or 2.
            glbSQL = glbSQL & "        AND EXISTS ( SELECT 1 FROM RelGastosEducacao INNER JOIN DATAVIEW_DESPESA "
            glbSQL = glbSQL & "                                   ON relgastoseducacao.cdReduzido =  DATAVIEW_DESPESA.cdDespesa"
            glbSQL = glbSQL & "                                 INNER JOIN MOVIMENTO on MOVIMENTO.cdUnidadeGestora = DATAVIEW_DESPESA.cdUnidadeGestora "
            glbSQL = glbSQL & "                                     AND MOVIMENTO.cdDespesa = DATAVIEW_DESPESA.cdDespesa "
            glbSQL = glbSQL & "                                     AND MOVIMENTO.nrsequencia = movimentocc_tce.nrsequencia "
            glbSQL = glbSQL & "							            AND MOVIMENTO.cdunidadegestora = movimentocc_tce.cdunidadegestora "
            glbSQL = glbSQL & "        WHERE DATAVIEW_DESPESA.idNaturezaDespesa   = movimentocc_tce.idNaturezaDespesa "
            glbSQL = glbSQL & "        AND idTipo = 8 "
            glbSQL = glbSQL & "        AND idNivel IN (1,2) "
            glbSQL = glbSQL & "        AND idTipoEnsino IN (1,2)) "
            glbSQL = glbSQL & "     THEN '07'"
            ' Ementas 13, 52, 56 and 83 appear in both this WHEN and the one above. CASE takes the
            ' first match, so the '07' test must stay ahead of this one, and these ementas fall
            ' back to '08' only when the EXISTS fails.
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (13, 52, 56, 83) THEN '08'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (15, 54, 58, 85) THEN '02'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (3, 16, 53, 59, 75, 76, 86) THEN '03'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (12, 51, 55, 82) THEN '04'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (14, 49, 57, 84) THEN '05'"
            glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (17, 50, 60, 87) THEN '06'"
            glbSQL = glbSQL & "  END "
            glbSQL = glbSQL & "  AS ContaCorrente "
            ' In this block and several later ones, movimentocc_tce and UnidadeGestora are written
            ' with the full prefix, CPE and year name, while the WHERE uses the bare table name.
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora "
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 4"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "

            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 5: a four-digit bank, a six-digit agency, a fifteen-character
            ' account and the fonte with six zeros. cdBanco 1 becomes '0001'.
            glbSQL = glbSQL & "        RIGHT('0000' + CONVERT(VARCHAR,movimentocc_tce.cdBanco),4)  + "
            ' An agency without a hyphen gets a trailing '0'; any hyphen is then removed and the
            ' result is zero-padded to six. '1234' gives '12340' and then '012340'. '1234-5' gives
            ' '12345' and then '012345'.
            glbSQL = glbSQL & "        RIGHT('000000' + REPLACE( CONVERT(VARCHAR,cdagencia)  + CASE WHEN cdagencia NOT LIKE '%-%' THEN '0' ELSE '' END,'-',''),6) + "
            ' The account number is right-aligned with spaces rather than zeros. Values longer
            ' than fifteen characters lose their leading characters to RIGHT.
            glbSQL = glbSQL & "        RIGHT('               ' + CONVERT(VARCHAR,movimentocc_tce.cdcontacorrente),15) + "
            ' Here the FonteRecurso lookup correlates on the bare movimentocc_tce.cdFonteRecurso,
            ' and the result is padded directly without the outer CONVERT used in the other
            ' blocks.
            glbSQL = glbSQL & "        RIGHT('0000' + CONVERT(VARCHAR,(select cdFonteRecursoTC FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso where cdFonteRecurso = movimentocc_tce.cdFonteRecurso)),4) + '000000'  AS contacorrente "
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 5"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "


            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & "  SELECT movimentocc_tce.cdUnidadeGestora, "
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 6: the supplier's nrCGCCPF, formatted by supplier type. Type 1 is
            ' zero-padded to 11 digits and type 2 to 14. Other types fall back to length: fewer
            ' than 12 characters pads to 11, fewer than 15 pads to 14, and anything longer is left
            ' unpadded. For example, 1234567890 with type 1 becomes 01234567890.
            glbSQL = glbSQL & "  CASE WHEN " & glbPrefixoSql & "CPC.DBO.Fornecedor.idTipoFornecedor = 1 THEN RIGHT('00000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),11)"
            glbSQL = glbSQL & "      WHEN " & glbPrefixoSql & "CPC.DBO.Fornecedor.idTipoFornecedor = 2 THEN RIGHT('00000000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),14)"
            glbSQL = glbSQL & "      WHEN LEN(nrCGCCPF) < 12 THEN RIGHT('00000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),11)"
            glbSQL = glbSQL & "      WHEN LEN(nrCGCCPF) < 15 THEN RIGHT('00000000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),14)"
            glbSQL = glbSQL & "      ELSE CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF))"
            glbSQL = glbSQL & "  END "
            glbSQL = glbSQL & "  AS cdContaCorrente"
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora "
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora "
            ' The LEFT JOIN keeps movements whose supplier is not found. In that case every WHEN
            ' tests NULL and the ELSE converts NULL, so the row is still inserted with a NULL
            ' string.
            glbSQL = glbSQL & "  LEFT JOIN " & glbPrefixoSql & "CPC.DBO.Fornecedor "
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPC.DBO.Fornecedor.cdFornecedor = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFornecedor"
            ' Suppliers are looked up under unit 0 when the unit's idFormaContabilizacao is 1, and
            ' under the unit's own code otherwise. The blocks for values 10, 12, 13, 14, 18 and 19
            ' use the same rule.
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPC.dbo.Fornecedor.cdUnidadeGestora = CASE WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.UnidadeGestora.idFormaContabilizacao = 1 THEN 0 ELSE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.UnidadeGestora.cdUnidadeGestora END "
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 6"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "

            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 7: a two-digit cdOrgao, a three-digit cdUnidadeOrcamentaria (NULL
            ' counts as 0), the issue year, a year-dependent filler, nrEmpenho and a sixteen-digit
            ' subempenho part. cdOrgao 3, cdUnidadeOrcamentaria 1, year 2012 and nrEmpenho 45 give
            ' '03001' + '2012' + '0000000000' + '45' + the subempenho part.
            glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR,COALESCE(" & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdOrgao,0)),2) +"
            glbSQL = glbSQL & "           RIGHT('000' + CONVERT(VARCHAR,COALESCE(" & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeOrcamentaria,0)),3) "
            glbSQL = glbSQL & "  + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.dtAnoEmissao) +"
            ' From issue year 2011 onward the filler is ten zeros. Earlier years get six zeros
            ' followed by the year again, so 2009 yields '0000002009'. Both fillers are ten
            ' characters long.
            glbSQL = glbSQL & "  CASE WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.dtAnoEmissao >= 2011"
            glbSQL = glbSQL & "      THEN '0000000000' "
            glbSQL = glbSQL & "      ELSE '000000' + CONVERT(VARCHAR(4)," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.dtAnoEmissao)"
            glbSQL = glbSQL & "      END +"
            glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.nrEmpenho) +"
            ' The subempenho sequence is zero-padded to 16 digits only when the year of @dtInicial
            ' equals the issue year. Older commitments get sixteen zeros, so sequence 2 in the
            ' same year gives '0000000000000002'.
            glbSQL = glbSQL & "  CASE WHEN YEAR(@dtInicial) = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.dtAnoEmissao "
            glbSQL = glbSQL & "     THEN RIGHT('0000000000000000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.nrSequenciaSubempenho),16)"
            glbSQL = glbSQL & "     ELSE '0000000000000000'"
            glbSQL = glbSQL & "     END"
            glbSQL = glbSQL & "  AS ContaCorrente "
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce INNER JOIN  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora "
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "  LEFT JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho "
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho.cdUnidadeGestora"
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.dtAnoEmissao = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho.dtAnoEmissao"
            glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.nrEmpenho = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Empenho.nrEmpenho"
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 7"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "

            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & "  SELECT movimentocc_tce.cdUnidadeGestora , "
            glbSQL = glbSQL & "  movimentocc_tce.nrSequencia, "
            glbSQL = glbSQL & "  movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 8: the deduction pair, the fonte and a six-digit detail code.
            ' idTipoDeducao 0 gives two spaces, 1 to 7 give the same pairs as block 1, and any
            ' other value is prefixed with '00' and cut to two characters, so 8 becomes '08'.
            glbSQL = glbSQL & "  RIGHT('  ' + Convert(VARCHAR, CASE WHEN RTRIM(idTipoDeducao) = 0 THEN '  ' "
            glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 1 THEN '91' "
            glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 2 THEN '92' "
            glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 3 THEN '93' "
            glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 4 THEN '95' "
            glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 5 THEN '96' "
            glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 6 THEN '98' "
            glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 7 THEN '99' "
            glbSQL = glbSQL & "                                ELSE '00' + CONVERT(VARCHAR,movimentocc_tce.idTipoDeducao) END ),2) "
            glbSQL = glbSQL & "  + "
            glbSQL = glbSQL & "  CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4)"
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "                                WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso)) "
            glbSQL = glbSQL & "  +"
            ' The detail code is cdDetalhamentoTC from CodigoAplicacao, matched on cdAplicacao and
            ' padded to six digits. When no row matches, COALESCE substitutes '000000', so this
            ' part is never NULL.
            glbSQL = glbSQL & "  COALESCE(CONVERT(VARCHAR,(SELECT RIGHT('000000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.CodigoAplicacao.cdDetalhamentoTC),6) "
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.CodigoAplicacao "
            glbSQL = glbSQL & "                                WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.CodigoAplicacao.idCodigoAplicacao = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdAplicacao)) , '000000')"
            glbSQL = glbSQL & "  AS ContaCorrente"
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora "
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 8"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "

            glbSQL = glbSQL & " "

            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 9: idTipoInstituicaoES of a related unit, padded to two characters
            ' and defaulting to '01' when the lookup returns nothing. For idTipoValor 'D' the
            ' related unit is cdUGRecebedora; for anything else it is cdUGConcessora.
            glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR,"
            glbSQL = glbSQL & "              COALESCE((SELECT idTipoInstituicaoES FROM UnidadeGestora UG"
            glbSQL = glbSQL & "                      WHERE UG.cdUnidadeGestora="
            glbSQL = glbSQL & "                            CASE WHEN idTipoValor = 'D' THEN cdUGRecebedora ELSE cdUGConcessora END),'01')) ,2) "
            ' Movements dated 2015 or later append the fonte code and six zeros. For earlier
            ' movements this CASE has no ELSE and yields NULL.
            glbSQL = glbSQL & " + CASE WHEN YEAR(movimentocc_tce.dtmovimento) >= 2015 then ( "
            glbSQL = glbSQL & "        SELECT RIGHT('0000' + CONVERT(VARCHAR, " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC), 4) "
            glbSQL = glbSQL & "        FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "        WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso "
            glbSQL = glbSQL & "    ) + '000000' end "
            glbSQL = glbSQL & "    AS ContaCorrente "
            glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora "
            glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 9"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "

            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 10: the signature year of the debt contract, the contract number
            ' right-aligned in 16 spaces, a two-digit precatorio origin, a regime code and the
            ' supplier document. Contract '77' signed in 2014 gives '2014' followed by 14 spaces
            ' and '77'.
            glbSQL = glbSQL & "        CONVERT(VARCHAR,YEAR(movimentocc_tce.dtAssinaturaContratoDividaFundada))  +"
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT('                ' + movimentocc_tce.nrContratoDividaFundada,16))  + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT('00' + CONVERT(VARCHAR, movimentocc_tce.inOrigemPrecatorio),2))  + "
            ' idRegimePrecatorio 1, 3 or 5 gives '01'. Every other value, including NULL, which
            ' fails IN, gives '02'.
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT('00' + CASE WHEN movimentocc_tce.idRegimePrecatorio IN (1,3,5) THEN '01' ELSE '02' END,2))  + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, CASE F.idTipoFornecedor"
            glbSQL = glbSQL & "        WHEN 1 THEN RIGHT( '00000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),11) "
            glbSQL = glbSQL & "        WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14)"
            glbSQL = glbSQL & "        END) AS contacorrente  "
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            ' This INNER JOIN drops movements whose supplier is not found. Supplier types other
            ' than 1 or 2 match no WHEN and yield NULL for the document part.
            glbSQL = glbSQL & "        INNER JOIN " & glbPrefixoSql & "CPC.dbo.Fornecedor F"
            glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 1 THEN 0 ELSE UnidadeGestora.cdUnidadeGestora END "
            glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 10"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
            glbSQL = glbSQL & " "
            glbSQL = glbSQL & " "

            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 11: the year of the authorizing law, the law number in 16
            ' characters, the contract signature year and the contract number in 16 characters,
            ' all padded with spaces. This block has no supplier join.
            glbSQL = glbSQL & "        CONVERT(VARCHAR,YEAR(movimentocc_tce.dtLeiAutorizativaDividaFundada))  + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '                ' + CONVERT(VARCHAR, movimentocc_tce.nrLeiAutorizativaDividaFundada),16))  + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR,YEAR(movimentocc_tce.dtAssinaturaContratoDividaFundada))  + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '                ' + CONVERT(VARCHAR, movimentocc_tce.nrContratoDividaFundada),16)) "
            ' This test runs in VB while the text is built, not per row. The stored definition
            ' includes the two-character creditor-institution type only when glbExercicio is 2020
            ' or later and the column exists.
            If glbExercicio >= 2020 AndAlso fugExisteCampoTabela("ID_TIPO_INSTITUICAO_CREDORA", "movimentocc_tce", enuBancoFinanceira.MySQL) Then
                glbSQL = glbSQL & "  + CONVERT(VARCHAR, RIGHT( '  ' + CONVERT(VARCHAR, movimentocc_tce.ID_TIPO_INSTITUICAO_CREDORA),2)) "
            End If
            glbSQL = glbSQL & " AS contacorrente"

            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 11"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
            glbSQL = glbSQL & " "

            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 12: the purchase process year, the process number right-aligned, and
            ' the supplier document.
            glbSQL = glbSQL & "        CONVERT(VARCHAR,movimentocc_tce.dtAnoProcessoCompra)  + "
            glbSQL = glbSQL & "        CASE "
            ' Movements before 2015 pad the process number to 16 characters; later ones pad it to
            ' 20. Strings for the same account therefore differ in length across that year.
            glbSQL = glbSQL & "           WHEN year(dtmovimento) < 2015 "
            glbSQL = glbSQL & "           THEN CONVERT(VARCHAR, RIGHT(space(16) + CONVERT(VARCHAR, movimentocc_tce.nrProcessoCompra),16)) "
            glbSQL = glbSQL & "           ELSE CONVERT(VARCHAR, RIGHT(space(20) + CONVERT(VARCHAR, movimentocc_tce.nrProcessoCompra),20)) "
            glbSQL = glbSQL & "        END + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, CASE F.idTipoFornecedor"
            glbSQL = glbSQL & "        WHEN 1 THEN RIGHT( '00000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),11) "
            glbSQL = glbSQL & "        WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14)"
            glbSQL = glbSQL & "        END) AS contacorrente  "
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            ' Unlike block 10, this block uses a LEFT JOIN to the supplier, so movements with no
            ' matching supplier stay in the result and their document part is NULL.
            glbSQL = glbSQL & "        LEFT JOIN " & glbPrefixoSql & "CPC.dbo.Fornecedor F"
            glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 1 THEN 0 ELSE UnidadeGestora.cdUnidadeGestora END "
            glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 12"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
            glbSQL = glbSQL & " "

            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Also decided in VB: the contract prefix is emitted only when glbUFPrefeitura is "SC"
            ' and glbExercicio is 2016 or later. Inside the SQL, the CASE has no ELSE, so
            ' movements dated before 2016 make this part NULL.
            If glbUFPrefeitura = "SC" And glbExercicio >= 2016 Then
                glbSQL = glbSQL & "       CASE WHEN Year ( movimentocc_tce.dtmovimento ) >= 2016 THEN"
                ' The contract year is padded to four digits, followed by 'number/year'
                ' right-aligned in 16 spaces. Contract 15 of 2016 gives '2016' followed by nine
                ' spaces and '15/2016'.
                glbSQL = glbSQL & "          CONVERT ( VARCHAR, RIGHT ( '0000' + CONVERT ( VARCHAR, movimentocc_tce.dtAnoContrato ), 4 ) ) + "
                glbSQL = glbSQL & "          CONVERT ( VARCHAR, RIGHT ( '                ' + CONVERT ( VARCHAR, movimentocc_tce.nrContrato ) + '/' + CONVERT ( VARCHAR, movimentocc_tce.dtAnoContrato ), 16 ) ) "
                glbSQL = glbSQL & "       END + "
            End If
            ' This CASE handles only supplier type 2, padded to 14 digits. Type 1 suppliers get
            ' NULL here.
            glbSQL = glbSQL & "         CONVERT(VARCHAR, CASE F.idTipoFornecedor"
            glbSQL = glbSQL & "         WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14) "
            glbSQL = glbSQL & "         END) +  "
            ' The function code is padded to two digits and the subfunction to three, so 4 and 122
            ' become '04' and '122'.
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '00' + CONVERT(VARCHAR, movimentocc_tce.cdFuncao),2))  + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '000' + CONVERT(VARCHAR, movimentocc_tce.cdSubFuncao),3))  + "
            ' funretornanivel from the PPA database is called for levels 1 to 4 of the expense
            ' nature code. Levels 1 and 2 are used as returned, while levels 3 and 4 are
            ' zero-padded to two characters.
            glbSQL = glbSQL & "        CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(despesa.cdNaturezadespesa,1))   +"
            glbSQL = glbSQL & "        CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(despesa.cdNaturezadespesa,2))   +"
            glbSQL = glbSQL & "        CONVERT(VARCHAR,RIGHT('00' + convert(varchar, " & glbPrefixoPPA & "PPA.dbo.funretornanivel(despesa.cdNaturezadespesa,3)) ,2))   +"
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT('00' + convert(varchar, " & glbPrefixoPPA & "PPA.dbo.funretornanivel(despesa.cdNaturezadespesa,4)) ,2))   +"
            glbSQL = glbSQL & "        (SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
            glbSQL = glbSQL & "        FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "        WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso) "
            glbSQL = glbSQL & "        AS contacorrente  "
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            glbSQL = glbSQL & "        INNER JOIN " & glbPrefixoSql & "CPC.dbo.Fornecedor F"
            glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 1 THEN 0 ELSE UnidadeGestora.cdUnidadeGestora END "
            glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
            glbSQL = glbSQL & "        INNER JOIN   Dataview_Natureza_despesa despesa"
            glbSQL = glbSQL & "          ON movimentocc_tce.idNaturezadespesa = despesa.idNaturezadespesa"
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 13"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
            glbSQL = glbSQL & " "


            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 14: the contract year, the literal '08', 'number/year' with an
            ' optional amendment, right-aligned in 16 spaces, and the supplier document.
            glbSQL = glbSQL & "        CONVERT(VARCHAR, movimentocc_tce.dtAnoContrato)  + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, '08')  + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT('                ' + "
            glbSQL = glbSQL & "                         CONVERT(VARCHAR, movimentocc_tce.nrContrato   ) + '/' + "
            glbSQL = glbSQL & "                         CONVERT(VARCHAR, movimentocc_tce.dtAnoContrato) "
            ' The amendment suffix is added only when glbExercicio is 2019 or later and
            ' NUMERO_TERMO_ADITIVO exists. Inside the SQL, a blank amendment adds nothing, and a
            ' non-blank one adds '/' plus its value.
            If glbExercicio >= 2019 AndAlso fugExisteCampoTabela("NUMERO_TERMO_ADITIVO", "movimentocc_tce", enuBancoFinanceira.MySQL) Then
                glbSQL = glbSQL & "                   + CONVERT(VARCHAR, CASE WHEN TRIM(movimentocc_tce.NUMERO_TERMO_ADITIVO) <> '' THEN '/' + movimentocc_tce.NUMERO_TERMO_ADITIVO ELSE '' END)"
            End If
            ' This closes the RIGHT(…,16) opened above, whether or not the amendment was emitted.
            ' '123/2019/1' is ten characters, so it gets six leading spaces; longer text loses its
            ' leftmost characters.
            glbSQL = glbSQL & "                ,16)) + "
            glbSQL = glbSQL & "         CONVERT(VARCHAR, CASE F.idTipoFornecedor"
            glbSQL = glbSQL & "         WHEN 1 THEN RIGHT( '00000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),11) "
            glbSQL = glbSQL & "         WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14)"
            glbSQL = glbSQL & "         END) AS contacorrente  "
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            glbSQL = glbSQL & "        INNER JOIN " & glbPrefixoSql & "CPC.dbo.Fornecedor F"
            glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 1 THEN 0 ELSE UnidadeGestora.cdUnidadeGestora END "
            glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 14"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "

            glbSQL = glbSQL & "      INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & "      SELECT MCC.cdUnidadeGestora "
            glbSQL = glbSQL & "             ,MCC.nrSequencia "
            glbSQL = glbSQL & "             ,MCC.nrSequenciaCC_TCE "
            ' Block for value 15: the contract year followed by the authorizing-law number,
            ' zero-padded to 16 with REPLICATE. Law '123' gives thirteen zeros and then '123'. A
            ' number longer than 16 characters gives REPLICATE a negative count, which returns
            ' NULL.
            glbSQL = glbSQL & "             ,CONVERT(VARCHAR, MCC.dtAnoContrato) "
            glbSQL = glbSQL & "              + REPLICATE('0', 16 - LEN(MCC.nrLeiAutorizativaDividaFundada)) "
            glbSQL = glbSQL & "              + CONVERT(VARCHAR, MCC.nrLeiAutorizativaDividaFundada) AS contacorrente "
            glbSQL = glbSQL & "        FROM MovimentoCC_TCE MCC "
            glbSQL = glbSQL & "        JOIN UnidadeGestora UG "
            glbSQL = glbSQL & "          ON MCC.cdUnidadeGestora = UG.cdUnidadeGestora "
            glbSQL = glbSQL & "       WHERE MCC.dtMovimento BETWEEN @dtInicial AND @dtFinal "
            glbSQL = glbSQL & "         AND MCC.cdContaCorrenteTCE = 15 "
            glbSQL = glbSQL & "         AND ((MONTH(@dtInicial) <> 1 "
            glbSQL = glbSQL & "               AND MCC.cdTipoMovimento NOT IN (460, 461, 462, 463)) "
            glbSQL = glbSQL & "               OR MONTH(@dtInicial) = 1) "

            glbSQL = glbSQL & "      INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & "      SELECT MCC.cdUnidadeGestora "
            glbSQL = glbSQL & "             ,MCC.nrSequencia "
            glbSQL = glbSQL & "             ,MCC.nrSequenciaCC_TCE "
            ' Block for value 16: the liquidation year, the supplier document (11 digits for type
            ' 1, 14 for type 2) and the first 41 characters of the supplier name. Unlike block 19,
            ' the name is not padded, so the length varies.
            glbSQL = glbSQL & "             ,CONVERT(VARCHAR, YEAR(MCC.dtLiquidacao)) "
            glbSQL = glbSQL & "              + CASE WHEN F.idTipoFornecedor = 1 THEN "
            glbSQL = glbSQL & "                       RIGHT(REPLICATE('0', 11) + CONVERT(VARCHAR, CONVERT(DECIMAL(11), F.nrCgcCpf)), 11) "
            glbSQL = glbSQL & "                     WHEN F.idTipoFornecedor = 2 THEN "
            glbSQL = glbSQL & "                       RIGHT(REPLICATE('0', 14) + CONVERT(VARCHAR, CONVERT(DECIMAL(14), F.nrCgcCpf)), 14) "
            glbSQL = glbSQL & "                END "
            glbSQL = glbSQL & "              + LEFT(F.nmFornecedor, 41) AS contacorrente "
            glbSQL = glbSQL & "        FROM MovimentoCC_TCE MCC "
            glbSQL = glbSQL & "        JOIN UnidadeGestora UG "
            glbSQL = glbSQL & "          ON MCC.cdUnidadeGestora = UG.cdUnidadeGestora "
            ' Suppliers come from QueryFornecedor. When idFormaContabilizacao is 1, the unit key
            ' is the value of glbCdUgCriacao, written into the text as it stands when the function
            ' is built, instead of the 0 used in other blocks.
            glbSQL = glbSQL & "        JOIN QueryFornecedor F "
            glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UG.idFormaContabilizacao = 1 THEN "
            glbSQL = glbSQL & "                                         " & glbCdUgCriacao
            glbSQL = glbSQL & "                                  ELSE UG.cdUnidadeGestora "
            glbSQL = glbSQL & "                                  END "
            glbSQL = glbSQL & "         AND MCC.cdFornecedor = F.cdFornecedor "
            glbSQL = glbSQL & "       WHERE MCC.dtMovimento BETWEEN @dtInicial AND @dtFinal "
            glbSQL = glbSQL & "         AND MCC.cdContaCorrenteTCE = 16 "
            glbSQL = glbSQL & "         AND ((MONTH(@dtInicial) <> 1 "
            glbSQL = glbSQL & "               AND MCC.cdTipoMovimento NOT IN (460, 461, 462, 463)) "
            glbSQL = glbSQL & "               OR MONTH(@dtInicial) = 1) "

            glbSQL = glbSQL & "      INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & "      SELECT MCC.cdUnidadeGestora "
            glbSQL = glbSQL & "             ,MCC.nrSequencia "
            glbSQL = glbSQL & "             ,MCC.nrSequenciaCC_TCE "
            ' Block for value 17: cdAcao read as text. The result is '0', its first character,
            ' '000' and its characters 2 to 4, so '2015' becomes '0' + '2' + '000' + '015' =
            ' '02000015'.
            glbSQL = glbSQL & "             ,'0' + SUBSTRING(cdAcao, 1, 1) + '000' + SUBSTRING(cdAcao, 2, 3) AS contacorrente "
            glbSQL = glbSQL & "        FROM MovimentoCC_TCE MCC "
            glbSQL = glbSQL & "        JOIN UnidadeGestora UG "
            glbSQL = glbSQL & "          ON MCC.cdUnidadeGestora = UG.cdUnidadeGestora "
            glbSQL = glbSQL & "       WHERE MCC.dtMovimento BETWEEN @dtInicial AND @dtFinal "
            glbSQL = glbSQL & "         AND MCC.cdContaCorrenteTCE = 17 "
            glbSQL = glbSQL & "         AND ((MONTH(@dtInicial) <> 1 "
            glbSQL = glbSQL & "               AND MCC.cdTipoMovimento NOT IN (460, 461, 462, 463)) "
            glbSQL = glbSQL & "               OR MONTH(@dtInicial) = 1) "


            glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 18: the fonte code, six zeros and the supplier document. Because of
            ' the INNER JOIN, movements without a matching supplier are left out.
            glbSQL = glbSQL & "        CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
            glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
            glbSQL = glbSQL & "        WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso)) +"
            glbSQL = glbSQL & "        '000000' + "
            glbSQL = glbSQL & "         CONVERT(VARCHAR, CASE F.idTipoFornecedor"
            glbSQL = glbSQL & "         WHEN 1 THEN RIGHT( '00000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),11) "
            glbSQL = glbSQL & "         WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14)"
            glbSQL = glbSQL & "         END) AS contacorrente  "
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            glbSQL = glbSQL & "        INNER JOIN " & glbPrefixoSql & "CPC.dbo.Fornecedor F"
            glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 1 THEN 0 ELSE UnidadeGestora.cdUnidadeGestora END "
            glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 18"
            glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
            glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
            glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
            glbSQL = glbSQL & " INSERT INTO @tbMovimentoContabil "
            glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
            glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
            ' Block for value 19: the contract year padded to four digits, the supplier document,
            ' the supplier name, the function, the subfunction, four nature levels and the fonte.
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT ( '0000' + CONVERT(VARCHAR, movimentocc_tce.dtAnoContrato ), 4 ) ) + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, CASE F.idTipoFornecedor"
            glbSQL = glbSQL & "                               WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14) "
            glbSQL = glbSQL & "                               WHEN 1 THEN RIGHT( '00000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),11) "
            glbSQL = glbSQL & "                          END) +  "
            ' CAST to CHAR(41) pads short names with trailing spaces and cuts long ones, so the
            ' name always takes exactly 41 characters. This keeps the fields that follow at fixed
            ' positions.
            glbSQL = glbSQL & "        CAST(LEFT(F.nmFornecedor , 41) AS CHAR(41)) + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '00' + CONVERT(VARCHAR, movimentocc_tce.cdFuncao),2))  + "
            glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '000' + CONVERT(VARCHAR, movimentocc_tce.cdSubFuncao),3))  + "
            ' These interpolated strings insert glbPrefixoPPA and glbPrefixoSql exactly as the &
            ' concatenation does in earlier blocks.
            glbSQL = glbSQL & $"       CONVERT(VARCHAR,{glbPrefixoPPA}PPA.dbo.funretornanivel(despesa.cdNaturezadespesa,1))   +"
            glbSQL = glbSQL & $"       CONVERT(VARCHAR,{glbPrefixoPPA}PPA.dbo.funretornanivel(despesa.cdNaturezadespesa,2))   +"
            glbSQL = glbSQL & $"       CONVERT(VARCHAR,RIGHT('00' + convert(varchar,{glbPrefixoPPA}PPA.dbo.funretornanivel(despesa.cdNaturezadespesa,3)) ,2))  + "
            glbSQL = glbSQL & $"       CONVERT(VARCHAR, RIGHT('00' + convert(varchar,{glbPrefixoPPA}PPA.dbo.funretornanivel(despesa.cdNaturezadespesa,4)) ,2)) + "
            glbSQL = glbSQL & $"       (SELECT RIGHT('0000' + CONVERT(VARCHAR,{glbPrefixoSql}CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
            glbSQL = glbSQL & $"        FROM {glbPrefixoSql}CPC.DBO.FonteRecurso "
            ' Here the FonteRecurso lookup correlates on the bare movimentocc_tce.cdFonteRecurso
            ' instead of the prefixed CPE name.
            glbSQL = glbSQL & $"        WHERE {glbPrefixoSql}CPC.DBO.FonteRecurso.cdFonteRecurso = movimentocc_tce.cdFonteRecurso) "
            glbSQL = glbSQL & " AS contacorrente "
            glbSQL = glbSQL & " FROM   movimentocc_tce"
            glbSQL = glbSQL & "        INNER JOIN unidadegestora"
            glbSQL = glbSQL & "           ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
            glbSQL = glbSQL & $"       INNER JOIN {glbPrefixoSql}CPC.dbo.Fornecedor F"
            glbSQL = glbSQL & "           ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 1 THEN 0 ELSE UnidadeGestora.cdUnidadeGestora END "
            glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
            glbSQL = glbSQL & "        INNER JOIN   Dataview_Natureza_despesa despesa"
            glbSQL = glbSQL & "           ON movimentocc_tce.idNaturezadespesa = despesa.idNaturezadespesa"
            glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
            glbSQL = glbSQL & "   AND movimentocc_tce.cdcontacorrentetce = 19"
            glbSQL = glbSQL & "   AND ( (Month (@dtInicial) <> 1 AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 )) "
            glbSQL = glbSQL & "         OR Month (@dtInicial) = 1 ) "
            glbSQL = glbSQL & " "
            ' RETURN with no value ends a multi-statement table-valued function and hands back
            ' everything inserted into @tbMovimentoContabil.
            glbSQL = glbSQL & "    RETURN "
            glbSQL = glbSQL & " "
            glbSQL = glbSQL & " END"

            ' The whole CREATE FUNCTION text goes out as one batch through supCreateRecordset on
            ' the same connection used for the DROP. On this path, this test alone decides whether
            ' blnRetorno becomes True.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supDynaset, glbPlataforma)) = 0 Then
                blnRetorno = True
            End If

        End If

        ' False comes back only on the rebuild path, when the test on the CREATE call does not
        ' pass.
        Return blnRetorno

    End Function

End Module
