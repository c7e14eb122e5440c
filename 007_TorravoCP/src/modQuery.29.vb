' Rebuilds a set of lookup views. Each function drops its view, ignoring whether the drop worked,
' then issues CREATE VIEW and reports whether that statement succeeded. Ten functions go through
' supCreateRecordset on the movement database, and most of these build their SQL in the shared
' glbSQL field, which each call overwrites. The other two send their SQL through supExecutaSQL.
' Several views copy a table from a database whose name contains the year of glbDtMovimento or the
' PPA prefix, so that name is fixed at creation and the view must be rebuilt when those globals
' change. Two views select from other DATAVIEW_ views, which must be created first.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Module modQuery

#Region "DataView"

    ''' <summary>
    ''' Rebuilds DATAVIEW_SC_CATEGORIA_ECONOMICA as a straight copy of SC_CategoriaEconomica in the
    ''' year-specific CPI database, returning True only when the CREATE succeeds.
    ''' </summary>
    Private Function fun_DATAVIEW_SC_Categoria_Economica() As Boolean


        Dim blnRetorno As Boolean = False


        'Excluindo a View se ela já existir
        glbSQL = "DROP VIEW DATAVIEW_SC_CATEGORIA_ECONOMICA"
        ' The drop's outcome is ignored and the If body is empty, so a first run with no existing
        ' view still goes on to the CREATE.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_SC_CATEGORIA_ECONOMICA AS "
        glbSQL = glbSQL & " SELECT * "
        ' The source database name is glbPrefixoSql, then CPI, then the four-digit year of
        ' glbDtMovimento. With a movement date in 2023 the view reads prefix &
        ' "CPI2023.DBO.SC_CategoriaEconomica" and keeps reading it until recreated.
        glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_CategoriaEconomica"

        ' Here Not is applied to the helper's result before the comparison, so the test holds only
        ' when the helper returns True (or -1); any other result falls through to the False
        ' assignment.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            fun_DATAVIEW_SC_Categoria_Economica = True
            Exit Function
        End If

        fun_DATAVIEW_SC_Categoria_Economica = False
    End Function

    ''' <summary>
    ''' Same drop-then-create sequence as the economic category view, copying SC_ContaCorrente from
    ''' the same year-specific CPI database.
    ''' </summary>
    Private Function fun_DATAVIEW_SC_Conta_Corrente() As Boolean


        Dim blnRetorno As Boolean = False


        'Excluindo a View se ela já existir
        glbSQL = "DROP VIEW DATAVIEW_SC_CONTA_CORRENTE"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_SC_CONTA_CORRENTE AS "
        glbSQL = glbSQL & " SELECT * "
        ' The year of glbDtMovimento is baked into the view text at creation time, as in the other
        ' CPI-based views here.
        glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_ContaCorrente"

        ' Succeeds under the same negate-then-compare test used by the other
        ' supCreateRecordset-based creators.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            fun_DATAVIEW_SC_Conta_Corrente = True
            Exit Function
        End If

        fun_DATAVIEW_SC_Conta_Corrente = False
    End Function


    ''' <summary>
    ''' Unlike its neighbours, this one creates a view named plainly SC_FonteRecurso, without the
    ''' DATAVIEW_ prefix, on the glbDataBaseTCODBC connection, and returns supExecutaSQL's result
    ''' converted to Boolean.
    ''' </summary>
    Private Function fun_DATAVIEW_SC_Fonte_Recurso() As Boolean


        Dim strSQLCREATE As String = ""
        Dim strNomeView As String = ""
        Dim strSQL As String = ""

        strNomeView = "SC_FonteRecurso"
        strSQLCREATE = "DROP VIEW " & strNomeView

        ' The drop's result is discarded, so a missing view does not block the CREATE below.
        supExecutaSQL(strSQLCREATE, 128, glbDataBaseTCODBC)


        strSQL = " SELECT * "
        strSQL = strSQL & "  FROM " & glbPrefixoPPA & "PPA.DBO.PPASC_FonteRecurso FRC"

        ' This situation filter applies only to the outer row; the MAX subquery below looks at
        ' every row of the code, whatever its situation.
        strSQL = strSQL & " WHERE FRC.idSituacao = " & 0

        ' Picks, for each cdFonteRecurso, the row whose dtVigencia is the latest one with a year
        ' not after glbExercicio. With vigencies in 2019, 2021 and 2024 and glbExercicio 2022, the
        ' 2021 row is chosen; if that row's idSituacao is not 0, the code drops out entirely
        ' instead of falling back to 2019.
        strSQL = strSQL & "   AND FRC.dtVigencia = "
        strSQL = strSQL & "    ("
        strSQL = strSQL & "     SELECT MAX(VIG.dtVigencia)"
        strSQL = strSQL & "       FROM " & glbPrefixoPPA & "PPA.DBO.PPASC_FonteRecurso AS VIG"
        strSQL = strSQL & "      WHERE VIG.cdFonteRecurso = FRC.cdFonteRecurso"
        ' The tab characters are only whitespace inside the SQL text.
        strSQL = strSQL & vbTab & vbTab & "   AND YEAR(VIG.dtVigencia) <= " & glbExercicio
        strSQL = strSQL & "    )"

        ' glbExercicio is concatenated into the view text, so the year filter is fixed at creation
        ' and the view needs a rebuild when the exercise year changes.
        Return supExecutaSQL("CREATE VIEW " & strNomeView & " AS " & strSQL, 0, glbDataBaseTCODBC)

    End Function

    ''' <summary>
    ''' Copies SC_ReceitasUnidOrcam from the year-specific CPI database into
    ''' DATAVIEW_SC_RECEITAS_UNID_ORCAM, using the same drop, create and result test as the other
    ''' CPI copies.
    ''' </summary>
    Private Function fun_DATAVIEW_SC_ReceitasUnidOrcam() As Boolean


        Dim blnRetorno As Boolean = False


        'Excluindo a View se ela já existir
        glbSQL = "DROP VIEW DATAVIEW_SC_RECEITAS_UNID_ORCAM"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_SC_RECEITAS_UNID_ORCAM AS "
        glbSQL = glbSQL & " SELECT * "
        glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".DBO.SC_ReceitasUnidOrcam"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            fun_DATAVIEW_SC_ReceitasUnidOrcam = True
            Exit Function
        End If

        fun_DATAVIEW_SC_ReceitasUnidOrcam = False
    End Function


    ''' <summary>
    ''' Copies PPAHierarquiaPlanoConta from the PPA database named by glbPrefixoPPA; unlike the CPI
    ''' copies, its source name does not depend on the movement year.
    ''' </summary>
    Private Function fun_DATAVIEW_Hierarquia_Plano_Conta() As Boolean


        Dim blnRetorno As Boolean = False


        'Excluindo a View se ela já existir
        glbSQL = "DROP VIEW DATAVIEW_HIERARQUIA_PLANO_CONTA"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_HIERARQUIA_PLANO_CONTA AS "
        glbSQL = glbSQL & " SELECT * "
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaPlanoConta"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            fun_DATAVIEW_Hierarquia_Plano_Conta = True
            Exit Function
        End If

        fun_DATAVIEW_Hierarquia_Plano_Conta = False
    End Function

    ''' <summary>
    ''' Builds the list of retention account types: type 1 is always present, type 2 only when the
    ''' parameter checks in the WHERE clause pass. Returns False when the CREATE fails.
    ''' </summary>
    Private Function fun_DATAVIEW_Tipo_Conta_Retencao() As Boolean


        'Excluindo a View se ela já existir
        supExecutaSQL("DROP VIEW " & "DATAVIEW_TIPO_CONTA_RETENCAO", 128, glbDatabaseMvtoODBC)

        ' The LEFT JOINs on (1 = 1) attach the parameter rows to the single Receita row so the
        ' WHERE can test them. Receita is kept unless the state is ES or SC, or it is PR with
        ' idBaseRPPS 'N' and idIntegracao 2 or 4. With no Parametros row, sgUFPrefeitura is NULL,
        ' the comparisons yield unknown and Receita is dropped. The CREATE refers to
        ' DATAVIEW_UNIDADE_GESTORA_PADRAO, so that view has to exist first.
        If Not supExecutaSQL("CREATE VIEW DATAVIEW_TIPO_CONTA_RETENCAO AS" &
                              " SELECT 1 AS cdTipoConta, 'Conta Contábil' AS dsTipoConta " &
                              " UNION " &
                              " SELECT    R.cdTipoConta,                   R.dsTipoConta" &
                              "   FROM (SELECT 2 AS cdTipoConta,  'Receita' AS dsTipoConta) R" &
                              "   LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Parametros P ON (1 = 1)" &
                              "   LEFT JOIN " & glbPrefixoSql & "cpc.dbo.ParametrosIntegracaoAR AR ON (1 = 1)" &
                              "   LEFT JOIN ParametrosMovimento PM ON (1 = 1)" &
                              "   LEFT JOIN DATAVIEW_UNIDADE_GESTORA_PADRAO UGP ON (1 = 1)" &
                              " WHERE (NOT (P.sgUFPrefeitura = 'ES' ))" &
                              "   AND (NOT (P.sgUFPrefeitura = 'SC' ))" &
                              "   AND (NOT (P.sgUFPrefeitura = 'PR' AND (UGP.idBaseRPPS = 'N') AND (AR.idIntegracao IN (2,4))))",
                             512, glbDatabaseMvtoODBC) Then

            ' A failed CREATE makes the whole function fail; the earlier drop's outcome never
            ' affects the result.
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Builds the FUNDEB expense-type lookup as a fixed list of 31 rows, where idxTipoDespesaFUNDEB
    ''' runs 0 to 30 in display order and cdTipoDespesaFUNDEB is the stored code.
    ''' </summary>
    Private Function fun_DATAVIEW_Tipo_Despesa_Fundeb() As Boolean


        Dim blnRetorno As Boolean = False


        'Excluindo a View se ela já existir
        glbSQL = "DROP VIEW DATAVIEW_TIPO_DESPESA_FUNDEB"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_TIPO_DESPESA_FUNDEB AS"
        glbSQL = glbSQL & " SELECT idxTipoDespesaFUNDEB, cdTipoDespesaFUNDEB, dsTipoDespesaFUNDEB"
        glbSQL = glbSQL & " FROM ("
        ' Group heading rows (indexes 0, 17 and 19) carry code 0, so the code alone does not
        ' identify a row; the index does.
        glbSQL = glbSQL & "   SELECT  0 AS idxTipoDespesaFUNDEB,  0 AS cdTipoDespesaFUNDEB, '1 - Remun. Magistério e Capacit. Professores - FUNDEB' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT  1 AS idxTipoDespesaFUNDEB,  1 AS cdTipoDespesaFUNDEB, '1.1 - Salário e Vencimento Bruto' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT  2 AS idxTipoDespesaFUNDEB,  2 AS cdTipoDespesaFUNDEB, '1.2 - 13º Salário' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT  3 AS idxTipoDespesaFUNDEB,  3 AS cdTipoDespesaFUNDEB, '1.3 - Substituições' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT  4 AS idxTipoDespesaFUNDEB,  4 AS cdTipoDespesaFUNDEB, '1.4 - Férias' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT  5 AS idxTipoDespesaFUNDEB,  5 AS cdTipoDespesaFUNDEB, '1.5 - Adicional de 1/3 de Férias' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT  6 AS idxTipoDespesaFUNDEB,  6 AS cdTipoDespesaFUNDEB, '1.6 - Auxílio Doença' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT  7 AS idxTipoDespesaFUNDEB,  7 AS cdTipoDespesaFUNDEB, '1.7 - Aviso Prévio' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT  8 AS idxTipoDespesaFUNDEB,  8 AS cdTipoDespesaFUNDEB, '1.8 - Abonos' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT  9 AS idxTipoDespesaFUNDEB,  9 AS cdTipoDespesaFUNDEB, '1.9 - Gratificações' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 10 AS idxTipoDespesaFUNDEB, 10 AS cdTipoDespesaFUNDEB, '1.10 - Ajuda de Custo' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 11 AS idxTipoDespesaFUNDEB, 11 AS cdTipoDespesaFUNDEB, '1.11 - Horas Extras' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 12 AS idxTipoDespesaFUNDEB, 12 AS cdTipoDespesaFUNDEB, '1.12 - Salário Família (Estatutário)' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 13 AS idxTipoDespesaFUNDEB, 13 AS cdTipoDespesaFUNDEB, '1.13 - Adicionais' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 14 AS idxTipoDespesaFUNDEB, 14 AS cdTipoDespesaFUNDEB, '1.14 - FGTS (Regime Celetista)' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 15 AS idxTipoDespesaFUNDEB, 15 AS cdTipoDespesaFUNDEB, '1.15 - Previdência (Parcela do Empregador)' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 16 AS idxTipoDespesaFUNDEB, 16 AS cdTipoDespesaFUNDEB, '1.16 - Outras (Especificar)' AS dsTipoDespesaFUNDEB UNION"

        ' From here on the index runs ahead of the code: 2.1 has code 17 at index 18, and 3.1 to
        ' 3.11 have codes 18 to 28 at indexes 20 to 30, a gap of two.
        glbSQL = glbSQL & "   SELECT 17 AS idxTipoDespesaFUNDEB,  0 AS cdTipoDespesaFUNDEB, '2 - Capacitação dos Professores Leigos' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 18 AS idxTipoDespesaFUNDEB, 17 AS cdTipoDespesaFUNDEB, '2.1 - Capacitação dos Professores' AS dsTipoDespesaFUNDEB UNION"

        glbSQL = glbSQL & "   SELECT 19 AS idxTipoDespesaFUNDEB,  0 AS cdTipoDespesaFUNDEB, '3 - Outras Despesas com Recursos do FUNDEB' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 20 AS idxTipoDespesaFUNDEB, 18 AS cdTipoDespesaFUNDEB, '3.1 - Remuneração Pessoal Técnico Adm.' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 21 AS idxTipoDespesaFUNDEB, 19 AS cdTipoDespesaFUNDEB, '3.2 - Capacitação de Recursos Humanos' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 22 AS idxTipoDespesaFUNDEB, 20 AS cdTipoDespesaFUNDEB, '3.3 - Aquisição de Equipamentos' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 23 AS idxTipoDespesaFUNDEB, 21 AS cdTipoDespesaFUNDEB, '3.4 - Ampliação da Rede Física' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 24 AS idxTipoDespesaFUNDEB, 22 AS cdTipoDespesaFUNDEB, '3.5 - Manut. Equipamentos e Instalações' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 25 AS idxTipoDespesaFUNDEB, 23 AS cdTipoDespesaFUNDEB, '3.6 - Estudos e Pesquisas' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 26 AS idxTipoDespesaFUNDEB, 24 AS cdTipoDespesaFUNDEB, '3.7 - Serviços Diversos' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 27 AS idxTipoDespesaFUNDEB, 25 AS cdTipoDespesaFUNDEB, '3.8 - Material Didático-Escolar' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 28 AS idxTipoDespesaFUNDEB, 26 AS cdTipoDespesaFUNDEB, '3.9 - Transporte Escolar' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 29 AS idxTipoDespesaFUNDEB, 27 AS cdTipoDespesaFUNDEB, '3.10 - Amortização Oper. Crédito' AS dsTipoDespesaFUNDEB UNION"
        glbSQL = glbSQL & "   SELECT 30 AS idxTipoDespesaFUNDEB, 28 AS cdTipoDespesaFUNDEB, '3.11 - Outras (Especificar)' AS dsTipoDespesaFUNDEB) TD"
        ' Parametros and ParametrosMovimento are joined on (1 = 1) only so the WHERE can test
        ' them. The view is empty unless the state is PR and the movement year is 2008 or later,
        ' and also when either table has no row.
        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Parametros P ON (1 = 1)"
        glbSQL = glbSQL & " LEFT JOIN ParametrosMovimento PM ON (1 = 1)"
        glbSQL = glbSQL & " WHERE (P.sgUFPrefeitura = 'PR') AND (Year(PM.dtMovimento) >= 2008)"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            fun_DATAVIEW_Tipo_Despesa_Fundeb = True
            Exit Function
        End If

        fun_DATAVIEW_Tipo_Despesa_Fundeb = False
    End Function

    ''' <summary>
    ''' Gives each Empenho row its position in DATAVIEW_TIPO_DESPESA_FUNDEB, computed from its
    ''' stored FUNDEB code, or 0 when FUNDEB classification does not apply.
    ''' </summary>
    Private Function fun_DATAVIEW_Tipo_Despesa_Fundeb_Empenho() As Boolean


        Dim blnRetorno As Boolean = False


        'Excluindo a View se ela já existir
        glbSQL = "DROP VIEW DATAVIEW_TIPO_DESPESA_FUNDEB_EMPENHO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_TIPO_DESPESA_FUNDEB_EMPENHO AS"
        glbSQL = glbSQL & " SELECT E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho, E.cdTipoDespesaFUNDEB,"
        glbSQL = glbSQL & "       CASE"
        ' The index is computed only when the state is PR, the commitment was issued in 2008 or
        ' later, and the quantity view reports a positive primary or secondary FUNDEB count.
        ' Otherwise the result is 0, including when no quantity row matches and the counts are
        ' NULL.
        glbSQL = glbSQL & "         WHEN (P.sgUFPrefeitura = 'PR') AND (Year(E.dtEmissaoEmpenho) >= 2008) AND ((Q.qtDespesaFUNDEB > 0) OR (Q.qtDespesaSecundariaFUNDEB > 0)) THEN"
        glbSQL = glbSQL & "           CASE"
        ' Shifts codes past the heading rows of the lookup list: code 5 stays at index 5, code 17
        ' becomes 18 (item 2.1), and code 20 becomes 22 (item 3.3).
        glbSQL = glbSQL & "             WHEN (E.cdTipoDespesaFUNDEB < 16) THEN E.cdTipoDespesaFUNDEB"
        glbSQL = glbSQL & "             WHEN (E.cdTipoDespesaFUNDEB < 18) THEN E.cdTipoDespesaFUNDEB + 1"
        glbSQL = glbSQL & "             ELSE E.cdTipoDespesaFUNDEB + 2"
        glbSQL = glbSQL & "           END"
        glbSQL = glbSQL & "         ELSE 0"
        glbSQL = glbSQL & "       END As idxTipoDespesaFUNDEB"
        glbSQL = glbSQL & " FROM Empenho E"
        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoSql & "CPC.dbo.Parametros P ON (1 = 1)"
        glbSQL = glbSQL & " LEFT JOIN ParametrosMovimento PM ON (1 = 1)"
        ' The view selects from DATAVIEW_QTD_DESPESA_FUNDEB_EMPENHO, so that view has to exist
        ' before this CREATE runs. The join uses the full commitment key of unit, year and number.
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_QTD_DESPESA_FUNDEB_EMPENHO Q ON (E.cdUnidadeGestora = Q.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                               AND (E.dtAnoEmissao = Q.dtAnoEmissao)"
        glbSQL = glbSQL & "                                               AND (E.nrEmpenho = Q.nrEmpenho)"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            fun_DATAVIEW_Tipo_Despesa_Fundeb_Empenho = True
            Exit Function
        End If

        fun_DATAVIEW_Tipo_Despesa_Fundeb_Empenho = False
    End Function

    ''' <summary>
    ''' Builds the five appropriation types with five label variants each, passing the SQL text
    ''' directly instead of through glbSQL, and returns True only when the CREATE succeeds.
    ''' </summary>
    Private Function fun_DATAVIEW_Tipo_Dotacao() As Boolean

        Dim retorno As Boolean = False

        'Excluindo a View se ela já existir
        If Not supCreateRecordset("DROP VIEW DATAVIEW_TIPO_DOTACAO", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        ' Rows 1 to 3 are constants. Row 4 takes its labels from ParametrosMovimento: the long
        ' reopened-credit wording when the movement year is 2012 or later, the short
        ' 'Reab.Créd.Esp' form otherwise. Row 5 exists only from 2012. With a 2011 movement date
        ' the view has four rows; with no ParametrosMovimento row it has only the first three.
        If (Not supCreateRecordset("CREATE VIEW DATAVIEW_TIPO_DOTACAO AS" _
                                    & " SELECT 1                 AS idTipoDotacao," _
                                    & " 'Orçamentária'           AS dsTipoDotacao1," _
                                    & " 'Orçam'                  AS dsTipoDotacao2," _
                                    & " 'Crédito Orçamentário'   AS dsTipoDotacao3," _
                                    & " 'Orçamentário'           AS dsTipoDotacao4," _
                                    & " 'Créditos Orçamentários' AS dsTipoDotacao5" _
                                    & " Union" _
                                    & " SELECT 2," _
                                    & " 'Especial'," _
                                    & " 'Espec'," _
                                    & " 'Crédito Especial'," _
                                    & " 'Especial'," _
                                    & " 'Créditos Especiais'" _
                                    & " Union" _
                                    & " SELECT 3," _
                                    & " 'Extraordinária'," _
                                    & " 'Extra'," _
                                    & " 'Crédito Extraordinário'," _
                                    & " 'Extraordinário'," _
                                    & " 'Créditos Extraordinários'" _
                                    & " Union" _
                                    & " SELECT 4," _
                                    & " CASE WHEN Year(PM.dtMovimento) >= 2012 THEN 'Especial Reaberta'            ELSE 'Reab.Créd.Esp' END," _
                                    & " CASE WHEN Year(PM.dtMovimento) >= 2012 THEN 'Esp.R'                        ELSE 'R.Esp'         END," _
                                    & " CASE WHEN Year(PM.dtMovimento) >= 2012 THEN 'Crédito Especial Reaberto'    ELSE 'Reab.Créd.Esp' END," _
                                    & " CASE WHEN Year(PM.dtMovimento) >= 2012 THEN 'Especial Reaberto'            ELSE 'Reab.Créd.Esp' END," _
                                    & " CASE WHEN Year(PM.dtMovimento) >= 2012 THEN 'Créditos Especiais Reabertos' ELSE 'Reab.Créd.Esp' END" _
                                    & " FROM ParametrosMovimento PM" _
                                    & " Union" _
                                    & " SELECT 5," _
                                    & " 'Extraordinária Reaberta'," _
                                    & " 'Ext.R'," _
                                    & " 'Crédito Extraordinário Reaberto'," _
                                    & " 'Extraordinário Reaberto'," _
                                    & " 'Créditos Extraordinários Reabertos'" _
                                    & " FROM ParametrosMovimento PM" _
                                    & " Where (Year(PM.dtMovimento) >= 2012)", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then

            ' retorno starts False, so any other helper result returns False.
            retorno = True

        End If

        Return retorno

    End Function

    ''' <summary>
    ''' Creates a constant list of four appropriation types with ids 1, 2, 3 and 9. It reads no
    ''' table, so it has no creation order to respect.
    ''' </summary>
    Private Function fun_DATAVIEW_Tipo_Dotacao_TCE() As Boolean

        Dim blnRetorno As Boolean = False

        ' Dropped first, result ignored, so the CREATE below does not meet an existing view.
        glbSQL = "DROP VIEW DATAVIEW_TIPO_DOTACAO_TCE"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_TIPO_DOTACAO_TCE AS"
        glbSQL = glbSQL & " SELECT 1 AS idTipoDotacaoTCE, 'Dotação destinada à conservação do Patrimônio Público' AS dsTipoDotacaoTCE UNION"
        glbSQL = glbSQL & " SELECT 2 AS idTipoDotacaoTCE, 'Dotação destinada a projetos em andamento'             AS dsTipoDotacaoTCE UNION"
        glbSQL = glbSQL & " SELECT 3 AS idTipoDotacaoTCE, 'Dotação destinada a pagamento de precatórios'          AS dsTipoDotacaoTCE UNION"
        glbSQL = glbSQL & " SELECT 9 AS idTipoDotacaoTCE, 'Dotações Diversas'                                     AS dsTipoDotacaoTCE"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            fun_DATAVIEW_Tipo_Dotacao_TCE = True
            Exit Function
        End If

        fun_DATAVIEW_Tipo_Dotacao_TCE = False
    End Function

    ''' <summary>
    ''' Creates a constant three-row list of budget spheres, ids 1 to 3, by the same drop, create
    ''' and test sequence.
    ''' </summary>
    Private Function fun_DATAVIEW_Tipo_Esfera() As Boolean


        Dim blnRetorno As Boolean = False


        'Excluindo a View se ela já existir
        glbSQL = "DROP VIEW DATAVIEW_TIPO_ESFERA"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_TIPO_ESFERA AS"
        glbSQL = glbSQL & " SELECT 1 AS idTipoEsfera, 'Fiscal'       AS dsTipoEsfera UNION"
        glbSQL = glbSQL & " SELECT 2 AS idTipoEsfera, 'Seguridade'   AS dsTipoEsfera UNION"
        glbSQL = glbSQL & " SELECT 3 AS idTipoEsfera, 'Investimento' AS dsTipoEsfera"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            fun_DATAVIEW_Tipo_Esfera = True
            Exit Function
        End If

        fun_DATAVIEW_Tipo_Esfera = False
    End Function

    ''' <summary>
    ''' Exposes MG_GastosTCE from the year-specific CPI database, but only when Parametros names MG
    ''' as the state. For any other state, or with no Parametros row, the view is empty.
    ''' </summary>
    Private Function fun_DATAVIEW_Tipo_Gasto_TCE() As Boolean


        Dim blnRetorno As Boolean = False


        'Excluindo a View se ela já existir
        glbSQL = "DROP VIEW DATAVIEW_TIPO_GASTO_TCE"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_TIPO_GASTO_TCE AS"
        glbSQL = glbSQL & " SELECT cdGastosTCE, dsGastosTCE"
        ' Each source row is tagged with 'MG' so the WHERE clause can match it against the
        ' configured state.
        glbSQL = glbSQL & " FROM (SELECT cdGastosTCE, dsGastosTCE, 'MG' AS UF"
        glbSQL = glbSQL & "       FROM " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".dbo.MG_GastosTCE) TG"
        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoSql & "CPC.dbo.Parametros P ON (1 = 1)"
        glbSQL = glbSQL & " WHERE (TG.UF = P.sgUFPrefeitura)"
        glbSQL = glbSQL & "   AND (P.sgUFPrefeitura = 'MG')"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            fun_DATAVIEW_Tipo_Gasto_TCE = True
            Exit Function
        End If

        fun_DATAVIEW_Tipo_Gasto_TCE = False
    End Function

#End Region

End Module
