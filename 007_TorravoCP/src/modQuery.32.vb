' Recreates the multi-statement T-SQL table-valued function dbo.FC_ContaCorrente_SC_2013 in the
' database behind glbDatabaseMvto. For a date range, the function returns one row per matching
' movement, each with a composed current-account code string. The single method first confirms
' that movimentocc_tce holds two columns the script reads. It then drops the function, assembles
' the CREATE FUNCTION text in the shared global glbSQL and runs it through supCreateRecordset. The
' script is fourteen INSERT ... SELECT statements into one table variable, one per account-type
' number from 1 to 14, and each builds its code by padding fields to fixed widths. Database names
' in the script come from global prefixes and Year(glbDtMovimento), so those globals must be set
' before the call.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary
Partial Public Module modQuery

    ''' <summary>
    ''' Returns False only when both column checks pass and supCreateRecordset does not return True
    ''' for the CREATE; every other outcome yields True. There is no error handling here, so
    ''' anything the helpers raise propagates to the caller.
    ''' </summary>
    Private Function fun_FC_Conta_Corrente_SC_2013() As Boolean

        ' Starts as False by Boolean default and is set True only by the early exits or by the
        ' result of the CREATE.
        Dim blnErro As Boolean

        ' Arguments for the column-existence check; intBancoDestino selects the database the
        ' helper inspects, and the same value 2 is passed literally to fugExisteCampoTabela below.
        Dim strNomeTabela As String
        Dim strNomeCampo As String
        Dim intBancoDestino As Integer

        ' Criado em 10/02/2016

        strNomeTabela = "movimentocc_tce"
        ' dtAssinaturaContratoDividaFundada is read by the type 10 and type 11 blocks of the
        ' script, so without it the CREATE would fail; the check runs before the DROP for that
        ' reason.
        strNomeCampo = "dtAssinaturaContratoDividaFundada"
        intBancoDestino = 2


        'Verificando se o campo já existe no banco de destino
        If Not funVerificaTabelaColuna(strNomeTabela, strNomeCampo, intBancoDestino, VB6SpecialMethods.ByVal6(Of Object)(VB6VariantMethods.Empty6), VB6SpecialMethods.ByVal6(Of Object)(VB6VariantMethods.Empty6)) Then
            ' Exiting here leaves any existing definition of the function in place, because the
            ' DROP has not run yet.
            blnErro = True
            Return blnErro
        End If


        ' Colocado em 06/07/2015 por causa do campo cdFonteRecurso que não estava na tabela movimentocc_tce
        If Not fugExisteCampoTabela("cdFonteRecurso", "movimentocc_tce", 2) Then
            ' cdFonteRecurso is matched against FonteRecurso in the type 1, 2, 3, 5, 8 and 13
            ' blocks; like the previous guard, this exit happens before anything is dropped.
            blnErro = True
            Return blnErro
        End If


        '    Drop da Function
        glbSQL = "DROP FUNCTION dbo.FC_ContaCorrente_SC_2013"
        ' The drop runs first so that CREATE FUNCTION does not collide with an existing
        ' definition. Its result is ignored, so the create is attempted whether or not a previous
        ' function existed. glbSQL is a shared global and is overwritten again just below.
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(4, TipoRecordset), glbPlataforma)

        'Criação da Function
        glbSQL = "CREATE FUNCTION dbo.FC_ContaCorrente_SC_2013 (@dtInicial DATETIME, @dtFinal DATETIME) "
        ' The returned table has four columns, and every INSERT below must supply them in this
        ' order: unit, sequence, CC sequence and composed code. The code column allows NULL, which
        ' several blocks can produce when a lookup finds nothing.
        glbSQL = glbSQL & " RETURNS @tbMovimentoContabil TABLE ("
        glbSQL = glbSQL & "           cdUnidadeGestora INTEGER NOT NULL,"
        glbSQL = glbSQL & "           nrSequencia INTEGER NOT NULL,"
        glbSQL = glbSQL & "           nrSequenciaCC_TCE INTEGER NOT NULL,"
        glbSQL = glbSQL & "           cdContaCorrente VARCHAR(50) NULL)"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "  AS "
        glbSQL = glbSQL & "  BEGIN"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 1 rows are built from two spaces, the SC_CategoriaEconomica category, the
        ' four-digit source code and six zeros. The inner join to Dataview_Natureza_Receita drops
        ' movements that have no revenue nature.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        ' The category is the largest nrCategoria not above the flattened revenue nature, read
        ' from the CPI database of the movement year. That year is fixed into the text when the
        ' script is built, not when the function runs, so a new year needs the function recreated.
        glbSQL = glbSQL & "  '  ' + CONVERT(VARCHAR,(SELECT TOP 1 " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria FROM " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica "
        glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria <= "
        ' Levels 1 to 4 are concatenated unpadded, and levels 5 and 6 are padded to two digits.
        ' For example, levels 1,1,1,2,5,0 give '1112' + '05' + '00' = 11120500. A NULL level nulls
        ' the whole concatenation, and COALESCE replaces that with an empty string.
        glbSQL = glbSQL & "  CONVERT(NUMERIC, COALESCE(CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Receita.cdNaturezaReceita,1)) +"
        glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Receita.cdNaturezaReceita,2)) +"
        glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Receita.cdNaturezaReceita,3)) +"
        glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Receita.cdNaturezaReceita,4)) +"
        glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Receita.cdNaturezaReceita,5)),2) +"
        glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Receita.cdNaturezaReceita,6)),2),''))"
        glbSQL = glbSQL & "  ORDER BY " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria DESC))"
        ' RIGHT('0000' + x, 4) left-pads the source code to four digits, so 100 becomes '0100'; a
        ' longer code keeps only its last four digits.
        glbSQL = glbSQL & "        + CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
        glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
        glbSQL = glbSQL & "        WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso)) +"
        glbSQL = glbSQL & "        '000000' AS contacorrente"
        glbSQL = glbSQL & " FROM   movimentocc_tce"
        glbSQL = glbSQL & "        INNER JOIN unidadegestora"
        glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
        glbSQL = glbSQL & "        INNER JOIN   Dataview_Natureza_Receita Receita"
        glbSQL = glbSQL & "          ON movimentocc_tce.idNaturezaReceita = Receita.idNaturezaReceita"
        ' Rows are chosen by movement date inside the inclusive BETWEEN range and by
        ' cdcontacorrentetce, which decides which block composes the code.
        glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
        glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 1"
        ' When @dtInicial falls in January, every movement type is included. In any other month,
        ' types 460 to 463 are left out. The same condition is repeated in every block, so a
        ' change to it has to be made in all of them.
        glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
        glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
        glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
        glbSQL = glbSQL & " "
        ' Type 2 rows carry only the padded source code followed by six zeros, ten characters in
        ' all, for example '0100000000'. No nature join is made, so only the unit join can drop a
        ' row.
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
        ' Type 3 rows compose the organ (2 digits), budget unit (3), a two-digit prefix from the
        ' action, three action digits padded to six, the first six characters of the category, the
        ' source (4) and six zeros.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        glbSQL = glbSQL & "        RIGHT('00' + CONVERT(VARCHAR, movimentocc_tce.cdOrgao),2) +"
        glbSQL = glbSQL & "        RIGHT('000' + CONVERT(VARCHAR,movimentocc_tce.cdUnidadeOrcamentaria),3) +"
        ' The first character of cdAcao is compared as a number. A 0 maps to '09', a 9 maps to
        ' '02', and any other digit d becomes '0d', so cdAcao 2015 gives '02'.
        glbSQL = glbSQL & "         CASE LEFT(CONVERT(VARCHAR,movimentocc_tce.cdAcao ),1) "
        glbSQL = glbSQL & "         WHEN 0 THEN '09'"
        glbSQL = glbSQL & "         WHEN 9 THEN '02'"
        glbSQL = glbSQL & "         ELSE RIGHT('00' + CONVERT(VARCHAR,LEFT(CONVERT(VARCHAR,movimentocc_tce.cdAcao ),1)),2) "
        glbSQL = glbSQL & "         END +"
        ' Takes the first three characters of the last six of cdAcao and left-pads them to six.
        ' For cdAcao 2015, RIGHT gives '2015', LEFT gives '201', and the result is '000201'.
        glbSQL = glbSQL & "         RIGHT('000000' + (LEFT(RIGHT(CONVERT(VARCHAR,movimentocc_tce.cdAcao),6) ,3)),6) "
        glbSQL = glbSQL & "         + "
        ' Uses the same largest-category lookup as type 1, but the input is expense nature levels
        ' 1 and 2 unpadded, levels 3 and 4 padded to two digits, plus '00'. The found category is
        ' then cut to six characters by LEFT.
        glbSQL = glbSQL & "        LEFT(CONVERT(VARCHAR,(SELECT TOP 1 " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria FROM " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica "
        glbSQL = glbSQL & "        WHERE " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria <= "
        glbSQL = glbSQL & "        CONVERT(NUMERIC, COALESCE(CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Dataview_Natureza_Despesa.cdNaturezaDespesa,1)) +"
        glbSQL = glbSQL & "        CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Dataview_Natureza_Despesa.cdNaturezaDespesa,2)) +"
        glbSQL = glbSQL & "        RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Dataview_Natureza_Despesa.cdNaturezaDespesa,3)),2) +"
        glbSQL = glbSQL & "        RIGHT('00' + CONVERT(VARCHAR," & glbPrefixoPPA & "PPA.dbo.funretornanivel(Dataview_Natureza_Despesa.cdNaturezaDespesa,4)),2) + '00',''))"
        glbSQL = glbSQL & "        ORDER BY " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica.nrCategoria DESC)),6)"
        glbSQL = glbSQL & "        + CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4) "
        glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
        glbSQL = glbSQL & "        WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso)) +"
        glbSQL = glbSQL & "        '000000' AS contacorrente"
        glbSQL = glbSQL & " FROM   movimentocc_tce"
        glbSQL = glbSQL & "        INNER JOIN unidadegestora"
        glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
        ' The expense nature view is qualified with the year's CPE database, whereas the revenue
        ' view in type 1 resolves in the function's own database.
        glbSQL = glbSQL & "        INNER JOIN   " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Dataview_Natureza_Despesa Dataview_Natureza_Despesa"
        glbSQL = glbSQL & "          ON movimentocc_tce.idNaturezaDespesa = Dataview_Natureza_Despesa.idNaturezaDespesa"
        glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
        glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 3"
        glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
        glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
        glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 4 rows map groups of cdEmenta values to two-digit codes; an ementa outside every
        ' listed group leaves the code NULL.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & "  SELECT movimentocc_tce.cdunidadegestora, "
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        ' WHEN branches are tested in order. The '07' case, which adds the RelGastosEducacao
        ' condition, must stay before the '08' case that lists the same four ementa values;
        ' otherwise '07' could never be chosen.
        glbSQL = glbSQL & "  CASE "
        glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (13, 52, 56, 83) "
        ' The EXISTS looks for a RelGastosEducacao row whose linked DATAVIEW_DESPESA shares this
        ' movement's idNaturezaDespesa, restricted to idTipo 8, idNivel 1 or 2 and idTipoEnsino 1
        ' or 2.
        glbSQL = glbSQL & "        AND EXISTS ( SELECT 1 FROM RelGastosEducacao INNER JOIN DATAVIEW_DESPESA "
        glbSQL = glbSQL & "                                   ON relgastoseducacao.cdReduzido =  DATAVIEW_DESPESA.cdDespesa"
        glbSQL = glbSQL & "        WHERE DATAVIEW_DESPESA.idNaturezaDespesa   = movimentocc_tce.idNaturezaDespesa "
        glbSQL = glbSQL & "        AND idTipo = 8 "
        glbSQL = glbSQL & "        AND idNivel IN (1,2) "
        glbSQL = glbSQL & "        AND idTipoEnsino IN (1,2)) "
        glbSQL = glbSQL & "     THEN '07'"
        glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (13, 52, 56, 83) THEN '08'"
        glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (15, 54, 58, 85) THEN '02'"
        glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (16, 53, 59, 75, 76, 86) THEN '03'"
        glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (12, 51, 55, 82) THEN '04'"
        glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (14, 49, 57, 84) THEN '05'"
        glbSQL = glbSQL & "     WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdEmenta IN (17, 50, 60, 87) THEN '06'"
        glbSQL = glbSQL & "  END "
        glbSQL = glbSQL & "  AS ContaCorrente "
        glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora "
        glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora "
        glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
        glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 4"
        glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
        glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
        glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 5 rows hold the bank (4), agency (6), account (15, space-padded on the left),
        ' source (4) and six zeros, 35 characters when every part is present.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        glbSQL = glbSQL & "        RIGHT('0000' + CONVERT(VARCHAR,movimentocc_tce.cdBanco),4)  + "
        ' An agency without a hyphen first gets a '0' appended; then hyphens are removed and the
        ' result is left-padded to six. For example, '1234-5' gives '012345' and '1234' gives
        ' '012340'.
        glbSQL = glbSQL & "        RIGHT('000000' + REPLACE( CONVERT(VARCHAR,cdagencia)  + CASE WHEN cdagencia NOT LIKE '%-%' THEN '0' ELSE '' END,'-',''),6) + "
        ' Space padding right-aligns the account number; an account longer than 15 characters
        ' keeps only its last 15.
        glbSQL = glbSQL & "        RIGHT('               ' + CONVERT(VARCHAR,movimentocc_tce.cdcontacorrente),15) + "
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
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 6 rows hold only the supplier document number, padded according to supplier type or
        ' length.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & "  SELECT movimentocc_tce.cdUnidadeGestora, "
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        ' Type 1 suppliers get 11 digits and type 2 suppliers get 14. The DECIMAL(14) round trip
        ' turns the stored value into plain digits before padding, so 1234567890 becomes
        ' '01234567890' for type 1.
        glbSQL = glbSQL & "  CASE WHEN " & glbPrefixoSql & "CPC.DBO.Fornecedor.idTipoFornecedor = 1 THEN RIGHT('00000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),11)"
        glbSQL = glbSQL & "      WHEN " & glbPrefixoSql & "CPC.DBO.Fornecedor.idTipoFornecedor = 2 THEN RIGHT('00000000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),14)"
        ' For any other supplier type, the length of nrCGCCPF decides. Fewer than 12 characters
        ' pads to 11, fewer than 15 pads to 14, and longer values pass through unpadded. With no
        ' supplier row, every test sees NULL and the ELSE branch yields NULL.
        glbSQL = glbSQL & "      WHEN LEN(nrCGCCPF) < 12 THEN RIGHT('00000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),11)"
        glbSQL = glbSQL & "      WHEN LEN(nrCGCCPF) < 15 THEN RIGHT('00000000000000' + CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF)),14)"
        glbSQL = glbSQL & "      ELSE CONVERT(VARCHAR,CONVERT(DECIMAL(14)," & glbPrefixoSql & "CPC.DBO.Fornecedor.nrCGCCPF))"
        glbSQL = glbSQL & "  END "
        glbSQL = glbSQL & "  AS cdContaCorrente"
        glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora "
        glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora "
        ' The LEFT JOIN keeps movements with no matching supplier, so they are inserted with a
        ' NULL code instead of being dropped.
        glbSQL = glbSQL & "  LEFT JOIN " & glbPrefixoSql & "CPC.DBO.Fornecedor "
        glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPC.DBO.Fornecedor.cdFornecedor = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFornecedor"
        ' Supplier rows are looked up under the unit itself when its idFormaContabilizacao is 2,
        ' and under unit 0 otherwise. The type 10, 12, 13 and 14 blocks repeat the same rule.
        glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPC.dbo.Fornecedor.cdUnidadeGestora = CASE WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.UnidadeGestora.idFormaContabilizacao = 2 THEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.UnidadeGestora.cdUnidadeGestora ELSE 0 END "
        glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
        glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 6"
        glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
        glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
        glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 ) "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 7 rows hold the organ (2), budget unit (3), issue year, a ten-character
        ' year-dependent filler, the unpadded commitment number and a sixteen-character
        ' sub-commitment part.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        ' COALESCE turns a missing organ or unit into 0, so those parts read '00' and '000'
        ' instead of nulling the code.
        glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR,COALESCE(" & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdOrgao,0)),2) +"
        glbSQL = glbSQL & "           RIGHT('000' + CONVERT(VARCHAR,COALESCE(" & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdUnidadeOrcamentaria,0)),3) "
        glbSQL = glbSQL & "  + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.dtAnoEmissao) +"
        ' From 2011 on, the filler is ten zeros. Before that, it is six zeros plus the year, so
        ' 2010 gives '0000002010'.
        glbSQL = glbSQL & "  CASE WHEN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.dtAnoEmissao >= 2011"
        glbSQL = glbSQL & "      THEN '0000000000' "
        glbSQL = glbSQL & "      ELSE '000000' + CONVERT(VARCHAR(4)," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.dtAnoEmissao)"
        glbSQL = glbSQL & "      END +"
        ' nrEmpenho is not padded, so the length of the code varies with the number of digits in
        ' the commitment number.
        glbSQL = glbSQL & "  CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.nrEmpenho) +"
        ' The sub-commitment sequence, padded to 16, is kept only when the issue year equals the
        ' year of @dtInicial; commitments from any other year get sixteen zeros.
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
        glbSQL = glbSQL & " "
        ' Type 8 rows hold a two-character deduction code, the source (4) and the six-digit
        ' application detail.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & "  SELECT movimentocc_tce.cdUnidadeGestora , "
        glbSQL = glbSQL & "  movimentocc_tce.nrSequencia, "
        glbSQL = glbSQL & "  movimentocc_tce.nrsequenciaCC_TCE,"
        ' idTipoDeducao is compared numerically after RTRIM. A 0 gives two spaces, and 1 to 7 map
        ' to '91', '92', '93', '95', '96', '98' and '99' in that order.
        glbSQL = glbSQL & "  RIGHT('  ' + Convert(VARCHAR, CASE WHEN RTRIM(idTipoDeducao) = 0 THEN '  ' "
        glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 1 THEN '91' "
        glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 2 THEN '92' "
        glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 3 THEN '93' "
        glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 4 THEN '95' "
        glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 5 THEN '96' "
        glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 6 THEN '98' "
        glbSQL = glbSQL & "                                       WHEN RTRIM(idTipoDeducao) = 7 THEN '99' "
        ' Any other value gets '00' in front and is cut to its last two characters, so 8 gives
        ' '08' and 12 gives '12'.
        glbSQL = glbSQL & "                                ELSE '00' + CONVERT(VARCHAR,movimentocc_tce.idTipoDeducao) END ),2) "
        glbSQL = glbSQL & "  + "
        glbSQL = glbSQL & "  CONVERT(VARCHAR,(SELECT RIGHT('0000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecursoTC),4)"
        glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPC.DBO.FonteRecurso "
        glbSQL = glbSQL & "                                WHERE " & glbPrefixoSql & "CPC.DBO.FonteRecurso.cdFonteRecurso = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdFonteRecurso)) "
        glbSQL = glbSQL & "  +"
        ' A movement with no CodigoAplicacao match gets '000000' from COALESCE. For example,
        ' deduction 4, source 100 and detail 12 give '95' + '0100' + '000012' = '950100000012'.
        glbSQL = glbSQL & "  COALESCE(CONVERT(VARCHAR,(SELECT RIGHT('000000' + CONVERT(VARCHAR," & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.CodigoAplicacao.cdDetalhamentoTC),6) "
        glbSQL = glbSQL & "                     FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.CodigoAplicacao "
        glbSQL = glbSQL & "                                WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.CodigoAplicacao.cdAplicacao = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.movimentocc_tce.cdAplicacao)) , '000000')"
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
        ' Type 9 rows come from Movimento rather than movimentocc_tce. They are selected by
        ' DATAVIEW_CONTA_CONTABIL.idContaCorrente = 9 and carry 0 as nrsequenciaCC_TCE because
        ' that table has no such sequence.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & "  SELECT " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora, "
        glbSQL = glbSQL & "  " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.nrSequencia, "
        glbSQL = glbSQL & "          0 AS nrsequenciaCC_TCE,"
        ' The code is idTipoInstituicaoES of the unit named by cdOrigemDestino, padded to two
        ' digits, so a value of 3 becomes '03'. When no such unit exists, COALESCE supplies '01'.
        glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR,"
        glbSQL = glbSQL & "              COALESCE((SELECT idTipoInstituicaoES FROM UnidadeGestora UG"
        glbSQL = glbSQL & "                      WHERE UG.cdUnidadeGestora=DATAVIEW_CONTA_CONTABIL.cdOrigemDestino),'01')) ,2) AS ContaCorrente"
        glbSQL = glbSQL & "  FROM " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL "
        glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.cdContaContabil = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdContaContabil "
        glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora "
        glbSQL = glbSQL & "  ON " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdUnidadeGestora = " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.UnidadeGestora.cdUnidadeGestora "
        glbSQL = glbSQL & "  WHERE " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.dtMovimento BETWEEN @dtInicial AND @dtFinal "
        glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.DATAVIEW_CONTA_CONTABIL.idContaCorrente = 9 "
        ' Besides the shared date and January rule, this block also excludes movements whose
        ' idBcteFinanceiro is 'E'.
        glbSQL = glbSQL & "  AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.idBcteFinanceiro <> 'E' "
        glbSQL = glbSQL & "  AND ((MONTH(@dtInicial) <> 1 AND " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".DBO.Movimento.cdTipoMovimento NOT IN (460,461,462,463))"
        glbSQL = glbSQL & "  OR MONTH(@dtInicial) = 1)  "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 10 rows hold the contract signature year, the contract number right-aligned in 16,
        ' the origin (2), a regime flag and the supplier document. The inner join to Fornecedor
        ' drops movements that have no matching supplier.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        glbSQL = glbSQL & "        CONVERT(VARCHAR,YEAR(movimentocc_tce.dtAssinaturaContratoDividaFundada))  +"
        glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT('                ' + movimentocc_tce.nrContratoDividaFundada,16))  + "
        glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT('00' + CONVERT(VARCHAR, movimentocc_tce.inOrigemPrecatorio),2))  + "
        ' idRegimePrecatorio 1, 3 or 5 gives '01'; any other value, including NULL, gives '02'.
        glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT('00' + CASE WHEN movimentocc_tce.idRegimePrecatorio IN (1,3,5) THEN '01' ELSE '02' END,2))  + "
        ' Supplier types other than 1 or 2 leave this CASE NULL, which nulls the whole code under
        ' SQL Server's default NULL concatenation.
        glbSQL = glbSQL & "        CONVERT(VARCHAR, CASE F.idTipoFornecedor"
        glbSQL = glbSQL & "        WHEN 1 THEN RIGHT( '00000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),11) "
        glbSQL = glbSQL & "        WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14)"
        glbSQL = glbSQL & "        END) AS contacorrente  "
        glbSQL = glbSQL & " FROM   movimentocc_tce"
        glbSQL = glbSQL & "        INNER JOIN unidadegestora"
        glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
        glbSQL = glbSQL & "        INNER JOIN " & glbPrefixoSql & "CPC.dbo.Fornecedor F"
        glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 2 THEN UnidadeGestora.cdUnidadeGestora ELSE 0 END "
        glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
        glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
        glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 10"
        glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
        glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
        glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 11 rows hold the law year, the law number right-aligned in 16, the contract year
        ' and the contract number right-aligned in 16, 40 characters when every part is present.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        glbSQL = glbSQL & "        CONVERT(VARCHAR,YEAR(movimentocc_tce.dtLeiAutorizativaDividaFundada))  + "
        glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '                ' + CONVERT(VARCHAR, movimentocc_tce.nrLeiAutorizativaDividaFundada),16))  + "
        glbSQL = glbSQL & "        CONVERT(VARCHAR,YEAR(movimentocc_tce.dtAssinaturaContratoDividaFundada))  + "
        glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '                ' + CONVERT(VARCHAR, movimentocc_tce.nrContratoDividaFundada),16))  AS contacorrente"
        glbSQL = glbSQL & " FROM   movimentocc_tce"
        glbSQL = glbSQL & "        INNER JOIN unidadegestora"
        glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
        glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
        glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 11"
        glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
        glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
        glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 12 rows hold the purchase-process year, the process number right-aligned in 16 and
        ' the supplier document.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        glbSQL = glbSQL & "        CONVERT(VARCHAR,movimentocc_tce.dtAnoProcessoCompra)  + "
        glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '                ' + CONVERT(VARCHAR, movimentocc_tce.nrProcessoCompra),16))  + "
        glbSQL = glbSQL & "        CONVERT(VARCHAR, CASE F.idTipoFornecedor"
        glbSQL = glbSQL & "        WHEN 1 THEN RIGHT( '00000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),11) "
        glbSQL = glbSQL & "        WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14)"
        glbSQL = glbSQL & "        END) AS contacorrente  "
        glbSQL = glbSQL & " FROM   movimentocc_tce"
        glbSQL = glbSQL & "        INNER JOIN unidadegestora"
        glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
        ' This supplier join is LEFT, unlike in types 10, 13 and 14, so a movement without a
        ' supplier is still inserted, but with a NULL code.
        glbSQL = glbSQL & "        LEFT JOIN " & glbPrefixoSql & "CPC.dbo.Fornecedor F"
        glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 2 THEN UnidadeGestora.cdUnidadeGestora ELSE 0 END "
        glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
        glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
        glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 12"
        glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
        glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
        glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 13 rows begin with the 14-digit supplier document, but only for supplier type 2;
        ' any other type puts NULL there and nulls the code. Then come the function (2),
        ' subfunction (3), expense nature levels and source (4).
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        glbSQL = glbSQL & "         CONVERT(VARCHAR, CASE F.idTipoFornecedor"
        glbSQL = glbSQL & "         WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14) "
        glbSQL = glbSQL & "         END) +  "
        glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '00' + CONVERT(VARCHAR, movimentocc_tce.cdFuncao),2))  + "
        glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT( '000' + CONVERT(VARCHAR, movimentocc_tce.cdSubFuncao),3))  + "
        ' Nature levels 1 and 2 are unpadded and levels 3 and 4 are padded to two digits, the same
        ' digits fed to the type 3 category lookup but without the trailing '00'.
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
        glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 2 THEN UnidadeGestora.cdUnidadeGestora ELSE 0 END "
        glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
        glbSQL = glbSQL & "        INNER JOIN   Dataview_Natureza_despesa despesa"
        glbSQL = glbSQL & "          ON movimentocc_tce.idNaturezadespesa = despesa.idNaturezadespesa"
        glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
        glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 13"
        glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
        glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
        glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " "
        ' Type 14 rows hold the contract year, the literal '08', 'number/year' right-aligned in 16
        ' and the supplier document. For example, contract 15 of 2013 gives '2013' + '08' + nine
        ' spaces + '15/2013' before the document.
        glbSQL = glbSQL & "  INSERT INTO @tbMovimentoContabil "
        glbSQL = glbSQL & " SELECT movimentocc_tce.cdunidadegestora,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequencia,"
        glbSQL = glbSQL & "        movimentocc_tce.nrsequenciaCC_TCE,"
        glbSQL = glbSQL & "        CONVERT(VARCHAR, movimentocc_tce.dtAnoContrato)  + "
        glbSQL = glbSQL & "        CONVERT(VARCHAR, '08')  + "
        glbSQL = glbSQL & "        CONVERT(VARCHAR, RIGHT('                ' + CONVERT(VARCHAR, movimentocc_tce.nrContrato) + '/' + CONVERT(VARCHAR, movimentocc_tce.dtAnoContrato),16))  + "
        glbSQL = glbSQL & "         CONVERT(VARCHAR, CASE F.idTipoFornecedor"
        glbSQL = glbSQL & "         WHEN 1 THEN RIGHT( '00000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),11) "
        glbSQL = glbSQL & "         WHEN 2 THEN RIGHT( '00000000000000' + CONVERT(VARCHAR, CONVERT(DECIMAL(14), f.nrcgccpf)),14)"
        glbSQL = glbSQL & "         END) AS contacorrente  "
        glbSQL = glbSQL & " FROM   movimentocc_tce"
        glbSQL = glbSQL & "        INNER JOIN unidadegestora"
        glbSQL = glbSQL & "          ON movimentocc_tce.cdunidadegestora = unidadegestora.cdunidadegestora"
        glbSQL = glbSQL & "        INNER JOIN " & glbPrefixoSql & "CPC.dbo.Fornecedor F"
        glbSQL = glbSQL & "          ON F.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 2 THEN UnidadeGestora.cdUnidadeGestora ELSE 0 END "
        glbSQL = glbSQL & "          AND movimentocc_tce.cdfornecedor  = F.cdfornecedor  "
        glbSQL = glbSQL & " WHERE  movimentocc_tce.dtmovimento BETWEEN @dtInicial AND @dtFinal"
        glbSQL = glbSQL & "        AND movimentocc_tce.cdcontacorrentetce = 14"
        glbSQL = glbSQL & "        AND ( ( Month (@dtInicial) <> 1"
        glbSQL = glbSQL & "                AND movimentocc_tce.cdtipomovimento NOT IN ( 460, 461, 462, 463 ) )"
        glbSQL = glbSQL & "               OR Month (@dtInicial) = 1 )  "
        glbSQL = glbSQL & " "
        ' RETURN hands back the table variable filled by all fourteen inserts. Rows of different
        ' types are neither ordered nor deduplicated.
        glbSQL = glbSQL & "    RETURN "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " END"

        ' Executando o Create da Funcao.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(4, TipoRecordset), glbPlataforma) = True Then
            ' blnErro becomes True when supCreateRecordset returns True for the CREATE, which is
            ' run with 0 as the second argument instead of the 128 used for the DROP.
            blnErro = True
        End If

        ' The caller gets False only when both column checks passed and the CREATE call did not
        ' return True.
        Return blnErro
    End Function


End Module
