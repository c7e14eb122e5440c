' Builds and runs the SQL behind several report sections, each keyed by a fixed line number
' (nrLinha). Every public function writes its statement into the shared global glbSQL, filtered by
' the management unit parCdUG and the final month parMesFinal. It loads the rows through
' clsContainer.LoadFromSQL on glbDatabaseMvtoODBC and returns that container. Revenue nature,
' economic category or accounting level codes are mapped to line numbers by ordered CASE prefixes,
' and some numbers depend on glbExercicio or on the flags glfGeracaoRelatorio and glfGeracaoIA.
' Three functions then pass each line number they report to subInserecDados. Because all of them
' overwrite glbSQL, each statement must be loaded before another builder runs.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO04


    ''' <summary>
    ''' Returns one row per nrLinha with four summed columns. The two forecast columns and the net
    ''' collected column come only from DATAVIEW_SALDO_RECEITA, and vlRealizadoAnterior comes only
    ''' from RelLRFBalancoOrcamentario. Each branch of the UNION ALL puts zero in the columns it
    ''' does not supply, so the outer SUM can merge both sources on the same line.
    ''' </summary>
    Public Function fun2018_Plano_Previdenciario_Receita(ByVal parCdUG As Integer, ByVal parMesInicial As Short, ByVal parMesFinal As Short) As clsContainer
        '------------------------------------------------------------------------------------------------------------------------------------
        Dim clsResultado As New clsContainer
        '------------------------------------------------------------------------------------------------------------------------------------

        glbSQL = "SELECT nrLinha, SUM(vlReceitaPrevistaInicial) AS vlReceitaPrevistaInicial,"
        glbSQL = glbSQL & "       SUM(vlReceitaPrevistaAtualizada) AS vlReceitaPrevistaAtualizada,"
        glbSQL = glbSQL & "       SUM(vlReceitaArrecadadaLiquidaTotal) AS vlReceitaArrecadadaLiquidaTotal,"
        glbSQL = glbSQL & "       SUM(vlRealizadoAnterior) AS vlRealizadoAnterior"
        glbSQL = glbSQL & " FROM ("
        '------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = glbSQL & " SELECT CASE WHEN cdNaturezaReceita LIKE '1.2.1.0.04.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.0.04.6%' THEN 24"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.0.04.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.0.04.7%' THEN 25"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.0.04.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.0.04.8%' THEN 26"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.2%' THEN 28"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.3%' THEN 29"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.4%' THEN 30"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.0.04.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.0.04.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.0.04.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.0.04.5%' THEN 33"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.01.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.01.2%' THEN 34"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.01.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.01.3%' THEN 35"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.02.1%' THEN 37"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.02.5%' THEN 38"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.02.6%' THEN 39"
        ' Narrower prefixes must stay above broader ones. A code starting '1.3.2' gets 43 because
        ' '1.3.2%' is tested before '1.3%', which would otherwise give it 44.
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.3.1%' THEN 42"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.3.2%' THEN 43"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.3%' THEN 44"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.6%' THEN 45"

        ' This test sits above both 1.9 branches, so '1.9.9.0.03' codes go to 47 whichever flag
        ' mode is active.
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9.9.0.03%' THEN 47"

        ' The flags swap two lines. With either flag set, the '1.9.9.0.01.1' and '7.9.9.0.01.1'
        ' codes go to 48 and the remaining '1.9' codes to 49; otherwise it is 49 and 48. The same
        ' swap is repeated for the second source at 131.
        If glfGeracaoRelatorio Or glfGeracaoIA Then
            glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9.9.0.01.1%' "
            glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.9.9.0.01.1%' THEN 48"
            glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9%' THEN 49"
        Else
            glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9.9.0.01.1%' OR "
            glbSQL = glbSQL & "                  cdNaturezaReceita LIKE '7.9.9.0.01.1%' THEN 49"
            glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9%' THEN 48"
        End If

        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '2.2%' THEN 51"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '2.3%' THEN 52"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '2%' THEN 53"

        glbSQL = glbSQL & "             ELSE 999"
        glbSQL = glbSQL & "        END AS nrLinha,"
        ' The first source contributes its three revenue values per row and a constant 0 for
        ' vlRealizadoAnterior.
        glbSQL = glbSQL & "        (vlReceitaPrevistaInicialMenosDeducoes) AS vlReceitaPrevistaInicial,"
        glbSQL = glbSQL & "        (vlReceitaPrevistaLiquida)              AS vlReceitaPrevistaAtualizada,"
        glbSQL = glbSQL & "        (vlReceitaArrecadadaLiquida)            AS vlReceitaArrecadadaLiquidaTotal,"
        glbSQL = glbSQL & "        0                                       AS vlRealizadoAnterior"
        glbSQL = glbSQL & " FROM   DATAVIEW_SALDO_RECEITA a"
        ' MONTH() drops the year, so this source is bounded only by month number; parMesFinal 6
        ' keeps movements dated in months 1 through 6.
        glbSQL = glbSQL & " WHERE  a.cdunidadegestora = " & parCdUG
        glbSQL = glbSQL & "        AND MONTH(a.dtMovimento) <= " & parMesFinal
        '------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = glbSQL & " UNION ALL"
        '------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = glbSQL & " SELECT CASE WHEN cdCategoriaEconomica LIKE '12102907%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '12102917%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102907%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102917%' THEN 24"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102909%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '12102918%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102909%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102918%' THEN 25"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102911%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '12102919%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102911%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102919%' THEN 26"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102908%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102908%' THEN 28"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102910%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102910%' THEN 29"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102912%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102912%' THEN 30"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102901%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '12102916%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102901%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102916%' THEN 33"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102903%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102903%' THEN 34"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102905%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102905%' THEN 35"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102902%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102902%' THEN 37"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102904%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102904%' THEN 38"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102906%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102906%' THEN 39"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '12102915%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '72102915%' THEN 40"
        ' Same ordering rule as the first source: '131' and '132' must precede '13', and '731' and
        ' '732' must precede '73'.
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '131%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '731%' THEN 42"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '132%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '732%' THEN 43"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '13%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '73%' THEN 44"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '16%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '76%' THEN 45 "

        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '192210%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '191256%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '191519%'"
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '193235%'"
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '792210%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '791256%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '791519%'"
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '793235%' THEN 47"

        ' Here the fallback is '1%' or '7%' rather than a 1.9 prefix. Any 1 or 7 category not
        ' caught above therefore goes to 48 or 49, depending on the flags.
        If glfGeracaoRelatorio Or glfGeracaoIA Then
            glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '194%' "
            glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '794%' THEN 48"
            glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1%' "
            glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7%' THEN 49"
        Else
            glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '194%' "
            glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '794%' THEN 49"
            glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1%' "
            glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7%' THEN 48"
        End If

        ' Given the first-digit filter at 158, every row of this source ends in a numbered WHEN.
        ' Codes starting with 2 or 8 that are not 22, 82, 23 or 83 fall to 53, so this branch
        ' never yields 999.
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '22%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '82%' THEN 51"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '23%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '83%' THEN 52"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '2%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '8%' THEN 53"
        glbSQL = glbSQL & "             ELSE 999"
        glbSQL = glbSQL & "        END AS nrLinha,"
        glbSQL = glbSQL & "        0 AS vlReceitaPrevistaInicial,"
        glbSQL = glbSQL & "        0 AS vlReceitaPrevistaAtualizada,"
        glbSQL = glbSQL & "        0 AS vlReceitaArrecadadaLiquidaTotal,"
        ' Only the realized-minus-reduction value is carried; for example, vlRealizado 1000 with
        ' vlReducao 150 adds 850 to the line.
        glbSQL = glbSQL & "        vlRealizado - vlReducao AS vlRealizadoAnterior"
        glbSQL = glbSQL & " FROM   RelLRFBalancoOrcamentario a"
        ' This source is filtered by the fixed entity code 300, not by parCdUG, and dtMes is
        ' compared directly with parMesFinal.
        glbSQL = glbSQL & " WHERE  a.cdEntidade = 300"
        glbSQL = glbSQL & "        AND a.dtMes <= " & parMesFinal
        glbSQL = glbSQL & "        AND LEFT(cdCategoriaEconomica,1) IN (1,2,7,8) "
        glbSQL = glbSQL & "        ) T"
        ' The 999 rows are discarded after the union and before grouping, so codes outside every
        ' mapping never reach the result.
        glbSQL = glbSQL & " WHERE nrLinha < 999"
        glbSQL = glbSQL & " GROUP  BY nrLinha"
        glbSQL = glbSQL & " ORDER BY nrLinha"

        ' LoadFromSQL reads glbSQL right away, which keeps the shared text from being replaced by
        ' another builder before it runs.
        clsResultado.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        fun2018_Plano_Previdenciario_Receita = clsResultado

    End Function

    ''' <summary>
    ''' Returns a single row with a fixed description and the summed updated forecast of revenue
    ''' natures starting '9.9.9' for parCdUG up to parMesFinal. Its line number depends on the
    ''' fiscal year in glbExercicio.
    ''' </summary>
    Public Function fun2018_Plano_Previdenciario_Recurso_Arrecadado_ExAnt(ByVal parCdUG As Integer, ByVal parMesInicial As Short, ByVal parMesFinal As Short) As clsContainer
        '------------------------------------------------------------------------------------------------------------------------------------
        Dim clsResultado As New clsContainer
        '------------------------------------------------------------------------------------------------------------------------------------
        Dim vlNrLinha As Byte

        If glbExercicio >= 2019 Then
            vlNrLinha = 88
        Else
            vlNrLinha = 89 'Igual a 2018
        End If

        '------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = "SELECT " & vlNrLinha & " AS nrLinha, "
        glbSQL = glbSQL & "       'RECURSOS RPPS ARRECADADOS EM EXERCÍCIOS ANTERIORES' AS dsLinha, "
        glbSQL = glbSQL & "       SUM(vlPrevisaoOrcamentariaAnteriores) As vlPrevisaoOrcamentariaAnteriores"
        glbSQL = glbSQL & " FROM   (SELECT CASE"
        ' The inner WHERE already limits rows to codes starting '9.9.9', so this CASE always
        ' yields vlNrLinha and its ELSE branch is never taken.
        glbSQL = glbSQL & "                  WHEN cdnaturezareceita LIKE '9.9.9%' then " & vlNrLinha
        glbSQL = glbSQL & "                  ELSE 999"
        glbSQL = glbSQL & "                END                                       AS nrlinha,"
        glbSQL = glbSQL & "                ( vlReceitaPrevistaLiquida )            AS vlPrevisaoOrcamentariaAnteriores"
        glbSQL = glbSQL & "         FROM   dataview_saldo_receita a"
        glbSQL = glbSQL & "         WHERE  a.cdunidadegestora = " & parCdUG
        glbSQL = glbSQL & "                AND Month (a.dtmovimento) <= " & parMesFinal
        glbSQL = glbSQL & "                AND LEFT(cdNaturezaReceita,5) = '9.9.9') t"
        ' With GROUP BY, no matching rows means no row at all. This is why subInserecDados is
        ' called below with the same number and text.
        glbSQL = glbSQL & " GROUP BY nrLinha"
        glbSQL = glbSQL & " ORDER BY nrLinha"

        clsResultado.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        'Tratamento para preecher com zero quando não tiver valores

        Call subInserecDados(vlNrLinha, "RECURSOS RPPS ARRECADADOS EM EXERCÍCIOS ANTERIORES", clsResultado)

        ' The function's return variable keeps its own reference to the container. Clearing the
        ' local afterwards therefore does not change what the caller receives.
        fun2018_Plano_Previdenciario_Recurso_Arrecadado_ExAnt = clsResultado

        'liberação do objeto
        clsResultado = Nothing

    End Function

    Public Function fun2018_Plano_Previdenciario_Reserva_RPPS(ByVal parCdUG As Integer, ByVal parMesInicial As Short, ByVal parMesFinal As Short) As clsContainer
        '------------------------------------------------------------------------------------------------------------------------------------
        Dim clsResultado As New clsContainer
        '------------------------------------------------------------------------------------------------------------------------------------
        Dim vlNrLinha As Byte

        If glbExercicio >= 2019 Then
            vlNrLinha = 97
        Else
            vlNrLinha = 98 'Igual a 2018
        End If

        '------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = "SELECT " & vlNrLinha & " AS nrLinha, "
        glbSQL = glbSQL & " 'RESERVAS ORÇAMENTÁRIAS DO RPPS' AS dsLinha,"
        ' There is no GROUP BY, so this aggregate returns exactly one row even when nothing
        ' matches, and in that case SUM is null.
        glbSQL = glbSQL & " SUM (vlOrcado) AS vlReservaOrcamentariaRPPS"
        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA"
        glbSQL = glbSQL & " WHERE  DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa LIKE '9.9%'"
        glbSQL = glbSQL & "        AND DATAVIEW_SALDO_DESPESA.cdSubFuncao = 997"
        ' As in the other queries, MONTH() keeps only the month number, so the year of dtmovimento
        ' is not filtered here.
        glbSQL = glbSQL & "        AND MONTH(dtmovimento) <= " & parMesFinal
        glbSQL = glbSQL & "        AND DATAVIEW_SALDO_DESPESA.cdunidadegestora = " & parCdUG
        glbSQL = glbSQL & " ORDER BY nrLinha"

        clsResultado.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        Call subInserecDados(vlNrLinha, "RESERVAS ORÇAMENTÁRIAS DO RPPS", clsResultado)

        fun2018_Plano_Previdenciario_Reserva_RPPS = clsResultado

        'liberação do objeto
        clsResultado = Nothing

    End Function

    ''' <summary>
    ''' Returns accounting balances grouped into three lines, 119, 120 and 121, each with a
    ''' description. Each line carries two values: the balance from rows of month 0, and the balance
    ''' from all rows up to parMesFinal. SaldoContaContabil is joined to DATAVIEW_CONTA_CONTABIL to
    ''' reach each account's CDNIVELCONTABIL.
    ''' </summary>
    Public Function fun2019_Plano_Previdenciario_BensDireitos_RPPS(ByVal parCdUG As Integer, ByVal parMesInicial As Short, ByVal parMesFinal As Short) As clsContainer

        '------------------------------------------------------------------------------------------------------------------------------------
        Dim clsResultado As New clsContainer
        '------------------------------------------------------------------------------------------------------------------------------------

        glbSQL = "SELECT nrLinha,  "

        ' These descriptions must match the texts passed to subInserecDados at the end, since both
        ' name the same three lines.
        glbSQL = glbSQL + "     CASE nrLinha "
        glbSQL = glbSQL + "        WHEN 119 THEN 'Caixa e Equivalentes de Caixa' "
        glbSQL = glbSQL + "        WHEN 120 THEN 'Investimentos e Aplicações' "
        glbSQL = glbSQL + "        WHEN 121 THEN 'Outros Bens e Direitos'"
        glbSQL = glbSQL + "        ELSE 'SEM DESCRIÇÃO'  "
        glbSQL = glbSQL + "     END AS dsLinha,"

        glbSQL = glbSQL + "     Sum(vlBensDireitosAnterior) AS vlBensDireitosAnterior,    "
        glbSQL = glbSQL + "     Sum(vlBensDireitosAtual) AS vlBensDireitosAtual  "
        glbSQL = glbSQL + "  FROM (  "
        ' Every row admitted by the WHERE list matches one of these WHEN branches, so the CASE has
        ' no ELSE and nrLinha is not left null.
        glbSQL = glbSQL + "     SELECT CASE WHEN CDNIVELCONTABIL LIKE '1.1.1.1.1.01%' OR  "
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.1.1.1.1.06%' OR"
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.1.1.1.1.50%' THEN 119 "
        glbSQL = glbSQL + "                 WHEN CDNIVELCONTABIL LIKE '1.1.4.1.1.09%' OR      "
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.10%' OR"
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.11%' OR"
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.12%' OR"
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.13%' OR"
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.14%' OR"
        ' The inserted conditions end in OR, so they must stay between other conditions of the 120
        ' branch for the statement to remain valid.
        If glbExercicio >= 2019 Then
            glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.1.4.9.1.01%' OR"
            glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.1.4.9.1.03%' OR"
        End If
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.2.2.3%'      OR"
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.2.2.9.1.03%' THEN 120"
        ' In LIKE, '_' matches exactly one character, so '1.1.2.4._.07%' accepts any single digit
        ' in that position, such as '1.1.2.4.1.07' or '1.1.2.4.2.07'.
        glbSQL = glbSQL + "                 WHEN CDNIVELCONTABIL LIKE '1.1.2.4._.07%' OR "
        glbSQL = glbSQL + "                      CDNIVELCONTABIL LIKE '1.2.1.1.1.03.03%' THEN 121"
        glbSQL = glbSQL + "                END AS nrLinha,"

        glbSQL = glbSQL + "             CASE  "
        ' Month 0 rows feed both columns, while later months feed only the current one. For
        ' example, month 0 with debit 500 and credit 100, plus month 3 with debit 50 and credit
        ' 20, gives 400 for the earlier balance and 430 for the current one.
        glbSQL = glbSQL + "                WHEN dtMesMovimento = 0 "
        glbSQL = glbSQL + "                THEN (vlDebito - vlCredito) "
        glbSQL = glbSQL + "                ELSE 0  "
        glbSQL = glbSQL + "             END AS vlBensDireitosAnterior "
        glbSQL = glbSQL + "        ,vldebito - vlcredito AS vlBensDireitosAtual"
        glbSQL = glbSQL + "     FROM SaldoContaContabil  "
        glbSQL = glbSQL + "        ,DATAVIEW_CONTA_CONTABIL "
        ' The comma join is bounded by this equality on cdContaContabil, so each balance row is
        ' paired with its account's classification.
        glbSQL = glbSQL + "     WHERE SaldoContacontabil.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil   "
        glbSQL = glbSQL + "        AND SaldoContaContabil.cdUnidadeGestora = " & parCdUG
        ' Month 0 rows pass this test for any parMesFinal of 0 or more, so the earlier-balance
        ' column is always filled when such rows exist.
        glbSQL = glbSQL + "        AND dtMesMovimento <= " & parMesFinal
        glbSQL = glbSQL + "        AND "
        ' This list must contain only prefixes the CASE above maps. A prefix added here without a
        ' matching WHEN would yield a null nrLinha and form its own group.
        glbSQL = glbSQL + "        (CDNIVELCONTABIL LIKE '1.1.1.1.1.01%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.1.1.1.1.06%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.1.1.1.1.50%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.1.4.1.1.09%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.1.4.1.1.10%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.1.4.1.1.11%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.1.4.1.1.12%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.1.4.1.1.13%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.1.4.1.1.14%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.2.2.3%'      OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.2.2.9.1.03%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.1.2.4._.07%' OR"
        glbSQL = glbSQL + "         CDNIVELCONTABIL LIKE '1.2.1.1.1.03.03%')"
        glbSQL = glbSQL + "     ) T    "
        glbSQL = glbSQL + "  GROUP BY nrLinha "
        glbSQL = glbSQL + "  ORDER BY nrLinha "

        clsResultado.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        'Tratamento para preecher com zero quando não tiver valores

        Call subInserecDados(119, "Caixa e Equivalentes de Caixa", clsResultado)
        ' The query returns only lines that have balances. Each expected line number is therefore
        ' passed with the same description the query uses.
        Call subInserecDados(120, "Investimentos e Aplicações", clsResultado)
        Call subInserecDados(121, "Outros Bens e Direitos", clsResultado)


        ' The return value is set before the local is cleared, so the caller still receives the
        ' loaded container.
        fun2019_Plano_Previdenciario_BensDireitos_RPPS = clsResultado

        'liberação do objeto
        clsResultado = Nothing

    End Function

End Class
