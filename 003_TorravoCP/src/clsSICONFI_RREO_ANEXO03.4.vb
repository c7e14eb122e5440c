' Builds, without running it, the SQL text for a month-by-month analytic listing of revenue
' accounts, with collected and forecast amounts per account. When glfInstituicao is 1, the result
' is a UNION of two parts: one reads Receita joined to SaldoReceita, the other reads
' RelLRFBalancoOrcamentario. Otherwise only the second part is produced. The parameter pairs (1,1)
' and (1,7) each choose an idTipo, a list of allowed accounts and a renumbering of cdConta; any
' other pair keeps the stored numbers and adds no account filter. The text depends on shared
' globals for the period, management unit, institution and deduction mode, so those must be set
' before the call, and each call also sets glfCdConta to 0.
Partial Public Class clsSICONFI_RREO_ANEXO03


    ''' <summary>
    ''' Every branch must yield the columns cdCategoriaEconomica, cdConta, dtAno, dtMes,
    ''' vlArrecadada and vlPrevisto in that order, because the two parts are joined by UNION and
    ''' must have the same shape.
    ''' </summary>
    Private Function funSQLListaAnalitica(parNivel1 As Short, parNivel2 As Short) As String
        Dim sql As String = String.Empty

        glfCdConta = 0
        'cdUnidadeGestora = 9999 Ente
        If glfInstituicao = 1 Then

            ' Under pair (1,1), accounts 2 and 3 swap numbers: a row stored as cdConta 3 is
            ' reported as 2, while 1 and 4 keep their numbers.
            If parNivel1 = 1 AndAlso parNivel2 = 1 Then
                sql = " SELECT 0 AS cdCategoriaEconomica, " &
                        " IIF(cdConta = 2,3,IIF(cdConta=3,2,cdConta)) AS cdConta, "
            ElseIf parNivel1 = 1 AndAlso parNivel2 = 7 Then
                ' Under pair (1,7), accounts are renumbered 7→4, 8→5, 9→6 and 4→7, and both 10 and
                ' 11 fold into 1. The GROUP BY below then sums rows stored as 1, 10 and 11 for the
                ' same month into one row under account 1.
                sql = " SELECT 0 AS cdCategoriaEconomica, " &
                    " IIF(cdConta = 7,4,IIF(cdConta=8,5,IIF(cdConta=9,6,IIF(cdConta=4,7,IIF(cdConta in (10,11),1,cdConta))))) AS cdConta, "
            Else
                ' The constant 0 in cdCategoriaEconomica marks rows of this first part. The second
                ' part keeps only rows with cdCategoriaEconomica <> 0, so the two parts can be
                ' told apart by this column.
                sql = " SELECT 0 AS cdCategoriaEconomica, " &
                    " cdConta, "
            End If

            ' No year column is read here, so every row of this part gets glfAnoFinal as its year.
            ' The FUNDEB deduction columns are added into both the collected and the forecast
            ' sums. When glbidDeducaoReceita is FundebRestituicoes, rows with idContaRedutora 2
            ' are left out.
            sql &= glfAnoFinal & " as dtAno, " &
                    " dtMesMovimento AS dtMes, " &
                    " SUM(vlReceitaArrecadada + vlDedFUNDEB) AS vlArrecadada, " &
                    " SUM(vlReceitaPrevista + vlPrevDedFUNDEB) AS vlPrevisto " &
                    " FROM RelLRFRCLAnalitica, Receita, SaldoReceita " &
                    " WHERE Receita.cdReceita = SaldoReceita.cdReceita " & If(glbidDeducaoReceita = enuidDeducaoReceita.FundebRestituicoes, " AND idContaRedutora <> 2", "")

            ' Matching on cdUnidadeGestora as well as cdReceita keeps a balance from being paired
            ' with the same revenue code under another management unit.
            sql &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
            ' Each OR group below links an RCL line to a revenue by nature levels. It needs levels
            ' 1 to k to match and RCL levels above k to be 0, for k running from 8 down to 3. An
            ' RCL line with trailing zero levels therefore acts as a prefix that covers every
            ' revenue under it. For example, levels 1–4 set and 5–8 zero are caught by the fifth
            ' group and match any revenue sharing those four levels. Levels 1 to 3 must match in
            ' every group.
            sql &= " AND ( "
            sql &= "     ( "
            ' Each side of a comparison is whatever FunMontarLinhaNaturezaNivel returns for the
            ' column name and level number given. Its text is placed into the SQL as is.
            sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = Receita.cdCategoriaNivel1"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = Receita.cdCategoriaNivel2"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = Receita.cdCategoriaNivel3"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = Receita.cdCategoriaNivel4"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = Receita.cdCategoriaNivel5"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = Receita.cdCategoriaNivel6"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = Receita.cdCategoriaNivel7"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = Receita.cdCategoriaNivel8"
            sql &= "     ) "
            sql &= " OR "
            sql &= "     ( "
            sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = Receita.cdCategoriaNivel1"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = Receita.cdCategoriaNivel2"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = Receita.cdCategoriaNivel3"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = Receita.cdCategoriaNivel4"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = Receita.cdCategoriaNivel5"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = Receita.cdCategoriaNivel6"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = Receita.cdCategoriaNivel7"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
            sql &= "     ) "
            sql &= " OR "
            sql &= "     ( "
            sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = Receita.cdCategoriaNivel1"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = Receita.cdCategoriaNivel2"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = Receita.cdCategoriaNivel3"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = Receita.cdCategoriaNivel4"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = Receita.cdCategoriaNivel5"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = Receita.cdCategoriaNivel6"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
            sql &= "     ) "
            sql &= " OR "
            sql &= "     ( "
            sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = Receita.cdCategoriaNivel1"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = Receita.cdCategoriaNivel2"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = Receita.cdCategoriaNivel3"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = Receita.cdCategoriaNivel4"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = Receita.cdCategoriaNivel5"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
            sql &= "     ) "
            sql &= " OR "
            sql &= "     ( "
            sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = Receita.cdCategoriaNivel1"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = Receita.cdCategoriaNivel2"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = Receita.cdCategoriaNivel3"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = Receita.cdCategoriaNivel4"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
            sql &= "     ) "
            sql &= " OR "
            sql &= "     ( "
            sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = Receita.cdCategoriaNivel1"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = Receita.cdCategoriaNivel2"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = Receita.cdCategoriaNivel3"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = 0"
            sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
            sql &= "     ) "
            sql &= " ) "

            'Correção #47272 Número de escrita contábil gerado pela Receita não corresponde ao Total de Escrituras
            'ao gerar os dados pelo Versão Antiga, pega também receitas sem saldo de receita.
            'Como as informações devem ser geradas pelos Saldos de Receita, foi necessário fechar a relação
            'entre as tabelas de Receita e os Saldo de Receita
            'Dica: Para validar a SQL sem os devidos ajustes, retire a validação de Saldo de Receita corrigido por essa ação.

            If parNivel1 = 1 AndAlso parNivel2 = 1 Then
                ' idTipo and the cdConta list are tested on the stored numbers, before
                ' renumbering. Under (1,7), for example, rows stored as 10 and 11 pass this filter
                ' and only later become 1.
                sql &= " AND idTipo = 1"
                sql &= " AND cdConta IN(1,2,3,4)"
            ElseIf parNivel1 = 1 AndAlso parNivel2 = 7 Then
                sql &= " AND idTipo = 2"
                sql &= " AND cdConta IN(1,2,3,4,7,8,9,10,11)"
            End If
            ' Val makes the month comparison numeric. This part has no lower month bound, so every
            ' month up to glfDtMes is included.
            sql &= " AND dtMesMovimento <= " & Val(glfDtMes)

            ' Any unit code other than 9999 limits the balances to that single unit.
            If glfCdUG <> 9999 Then
                sql &= " AND Receita.cdUnidadeGestora = " & glfCdUG
            End If

            sql &= " GROUP BY "

            ' The GROUP BY repeats the exact renumbering expression from the SELECT. The two must
            ' be edited together, or the selected cdConta would no longer be a grouped value.
            If parNivel1 = 1 AndAlso parNivel2 = 1 Then
                sql &= " IIF(cdConta = 2,3,IIF(cdConta=3,2,cdConta)), "
            ElseIf parNivel1 = 1 AndAlso parNivel2 = 7 Then
                sql &= " IIF(cdConta = 7,4,IIF(cdConta=8,5,IIF(cdConta=9,6,IIF(cdConta=4,7,IIF(cdConta in (10,11),1,cdConta))))), "
            Else
                sql &= " cdConta, "
            End If
            ' The year is not grouped because it is a constant for this part.
            sql &= " dtMesMovimento "

            ' Closes the first part and opens the second with UNION. Because UNION removes
            ' duplicate rows, it matters that the 0 versus nonzero cdCategoriaEconomica keeps rows
            ' of the two parts from merging. The second SELECT head repeats the same renumbering
            ' so both parts report the same account numbers.
            If parNivel1 = 1 AndAlso parNivel2 = 1 Then
                sql &= " UNION" &
                        " SELECT cdCategoriaEconomica, " &
                        " IIF(cdConta = 2,3,IIF(cdConta=3,2,cdConta)) AS cdConta, "
            ElseIf parNivel1 = 1 AndAlso parNivel2 = 7 Then
                sql &= " UNION" &
                        " SELECT cdCategoriaEconomica, " &
                        " IIF(cdConta = 7,4,IIF(cdConta=8,5,IIF(cdConta=9,6,IIF(cdConta=4,7,IIF(cdConta in (10,11),1,cdConta))))) AS cdConta, "
            Else
                sql &= " UNION" &
                      " SELECT cdCategoriaEconomica," &
                      " cdConta, "
            End If

        Else
            ' Selecionado apenas uma Unidade Gestora. cdEntidade = 9999 Selecionado em tela

            If parNivel1 = 1 AndAlso parNivel2 = 1 Then
                ' Without the first part, the query starts here. The result then holds only
                ' RelLRFBalancoOrcamentario rows, and their forecast is always 0.
                sql = " SELECT cdCategoriaEconomica, " &
                        " IIF(cdConta = 2,3,IIF(cdConta=3,2,cdConta)) AS cdConta,"

            ElseIf parNivel1 = 1 AndAlso parNivel2 = 7 Then
                sql = " SELECT cdCategoriaEconomica, " &
                      " IIF(cdConta = 7,4,IIF(cdConta=8,5,IIF(cdConta=9,6,IIF(cdConta=4,7,IIF(cdConta in (10,11),1,cdConta))))) AS cdConta,"
            Else
                sql = " SELECT cdCategoriaEconomica, " &
                        " cdConta, "
            End If


        End If

        ' Shared tail that completes whichever SELECT head sql holds. The text from
        ' funDeducaoFundebExercicioAnterior is wrapped in parentheses and added to
        ' SUM(vlRealizado-vlReducao), so it has to be a SQL expression that evaluates to a number.
        ' vlPrevisto is fixed at 0 in this part.
        sql &= " dtAno, dtMes, "
        sql &= " SUM(vlRealizado-vlReducao) + ("
        sql &= funDeducaoFundebExercicioAnterior()
        sql &= ") AS vlArrecadada, " &
               " 0 AS vlPrevisto " &
               " FROM RelLRFRCLAnalitica, RelLRFBalancoOrcamentario "

        ' QueryEntidadeLRF joins the FROM only when one unit is chosen and glfInstituicao is 1.
        ' The join conditions added further down use the same test, so these two places must
        ' change together.
        If glfCdUG <> 9999 AndAlso glfInstituicao = 1 Then
            sql &= ", QueryEntidadeLRF "
        End If

        ' Same prefix matching as in the first part, this time between RelLRFRCLAnalitica levels
        ' and levels taken from RelLRFBalancoOrcamentario.cdCategoriaEconomica. Both sides are
        ' built with FunMontarLinhaNaturezaNivel, and levels 1 to 3 must always match.
        sql &= " WHERE ("
        sql &= "     ("
        sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 1)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 2)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 3)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 4)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 5)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 6)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 7)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 8)}"
        sql &= "     ) "
        sql &= " OR "
        sql &= "     ( "
        sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 1)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 2)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 3)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 4)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 5)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 6)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 7)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
        sql &= "     ) "
        sql &= " OR "
        sql &= "     ( "
        sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 1)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 2)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 3)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 4)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 5)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 6)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
        sql &= "     ) "
        sql &= " OR "
        sql &= "     ( "
        sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 1)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 2)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 3)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 4)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 5)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
        sql &= "     ) "
        sql &= " OR "
        sql &= "     ( "
        sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 1)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 2)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 3)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 4)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
        sql &= "     ) "
        sql &= " OR "
        sql &= "     ( "
        sql &= $"             {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 1)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 1)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 2)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 2)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 3)} = {FunMontarLinhaNaturezaNivel("RelLRFBalancoOrcamentario.cdCategoriaEconomica", 3)}"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 4)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 5)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 6)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 7)} = 0"
        sql &= $"         AND {FunMontarLinhaNaturezaNivel("RelLRFRCLAnalitica.cdNivel", 8)} = 0"
        sql &= "     ) "
        sql &= " ) "

        ' The idTipo and account filters repeat those of the first part, so both parts cover the
        ' same stored accounts before renumbering.
        If parNivel1 = 1 AndAlso parNivel2 = 1 Then
            sql &= " AND idTipo = 1"
            sql &= " AND cdConta IN(1,2,3,4)"
        ElseIf parNivel1 = 1 AndAlso parNivel2 = 7 Then
            sql &= " AND idTipo = 2 "
            sql &= " AND cdConta IN(1,2,3,4,7,8,9,10,11)"
        End If

        ' Period window spanning two years. It keeps months from glfMesInicial onward in
        ' glfAnoInicial, plus months up to glfMesInicial in glbExercicio. For example, with
        ' glfMesInicial 5 it keeps months 5–12 of the first year and months 1–5 of the second.
        sql &= " AND ((dtAno = " & glfAnoInicial & " AND dtMes >= " & glfMesInicial & ")"
        sql &= "   OR (dtAno = " & glbExercicio & " AND dtMes <= " & glfMesInicial & "))"
        ' Rows with a zero category or a zero month are dropped. Since the first part fills the
        ' category with the constant 0, no row of this part can look like a first-part row.
        sql &= " AND cdCategoriaEconomica <> 0 "
        sql &= " AND dtMes <> 0"

        ' Limits entities to those that QueryEntidadeLRF maps to glfCdUG. This relies on the table
        ' having been added to the FROM under the identical condition.
        If glfCdUG <> 9999 AndAlso glfInstituicao = 1 Then
            sql &= " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
            sql &= " AND QueryEntidadeLRF.cdUnidadeGestora = " & glfCdUG
        End If

        ' Applies in every branch: only entities with a code below 100 contribute to the balance
        ' part.
        sql &= " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

        ' Grouping also by idNaturezaReceita and the balance's category column means one account
        ' and month can produce several rows, one per nature and category, rather than a single
        ' total.
        sql &= " GROUP BY  idNaturezaReceita, "

        If parNivel1 = 1 AndAlso parNivel2 = 1 Then
            sql &= " cdCategoriaEconomica, IIF(cdConta = 2,3,IIF(cdConta=3,2,cdConta)), dtAno, dtMes"
        ElseIf parNivel1 = 1 AndAlso parNivel2 = 7 Then
            sql &= " cdCategoriaEconomica, IIF(cdConta = 7,4,IIF(cdConta=8,5,IIF(cdConta=9,6,IIF(cdConta=4,7,IIF(cdConta in (10,11),1,cdConta))))), dtAno, dtMes"
        Else
            sql &= " cdCategoriaEconomica, cdConta, dtAno, dtMes"
        End If
        sql &= ", RelLRFBalancoOrcamentario.cdCategoriaEconomica "

        ' The ORDER BY at the end sorts the whole UNION result by the renumbered account, then
        ' year and month. Rows from both parts for one account therefore come out together.
        sql &= " ORDER BY "
        If parNivel1 = 1 AndAlso parNivel2 = 1 Then
            sql &= " IIF(cdConta = 2,3,IIF(cdConta=3,2,cdConta)), dtAno, dtMes"
        ElseIf parNivel1 = 1 AndAlso parNivel2 = 7 Then
            sql &= " IIF(cdConta = 7,4,IIF(cdConta=8,5,IIF(cdConta=9,6,IIF(cdConta=4,7,IIF(cdConta in (10,11),1,cdConta))))), dtAno, dtMes"
        Else
            sql &= " cdConta, dtAno, dtMes"
        End If

        Return sql
    End Function


End Class
