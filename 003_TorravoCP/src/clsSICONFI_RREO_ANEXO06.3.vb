' Builds revenue summary queries as text in the shared glbSQL and opens each result as a read-only
' recordset in snfOutras through supCreateRecordset. Both routines read filter state that must be
' set before they are called: the month range glfDtMesInicial/glfDtMesFinal, the unit code
' glfCdUG, the year of glbDtMovimento, and, for CalculaAnaliticas, glfNivel1, glfNivel2 and
' glfCalculaIRRF. Each query joins Receita/SaldoReceita totals by UNION with totals from
' RelLRFBalancoOrcamentario. CalculaAnaliticas sums per cdConta, and CalculaOutrasReceitas sums
' per the first four category levels. A second call overwrites glbSQL and the snfOutras recordset.
Imports System.Runtime.InteropServices
Imports VBLibrary

Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clsSICONFI_RREO_ANEXO06

    ' Rotina de calcula das analíticas de Receita
    Private Sub CalculaAnaliticas()
        ' The first branch sums Receita/SaldoReceita values per cdConta of RelLRFRCLAnalitica,
        ' pairing each account with the revenues whose category levels match the digits of its
        ' cdNivel. This branch has no prior-year data, so it returns vlArrecadadaAnt as 0.
        glbSQL = "SELECT cdConta, "
        ' With glfDtMesInicial 3 and glfDtMesFinal 4, vlPrevista and vlArrecadadaPeriodo sum
        ' months 1 to 4, and vlArrecadadaBim sums only months 3 and 4.
        glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",VlReceitaPrevista, 0)) AS vlPrevista,"
        glbSQL = glbSQL & "SUM(iif(dtMesMovimento Between " & Val(glfDtMesInicial) & " And " & Val(glfDtMesFinal) & " ,VlReceitaArrecadada,0)) AS vlArrecadadaBim, "
        glbSQL = glbSQL & "SUM(iif(dtMesMovimento <= " & Val(glfDtMesFinal) & ",VlReceitaArrecadada,0)) AS vlArrecadadaPeriodo, 0 AS vlArrecadadaAnt "
        glbSQL = glbSQL & "FROM Receita, SaldoReceita, RelLRFRCLAnalitica "
        glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        ' The first three digits of cdNivel must always match category levels 1 to 3. Each digit
        ' is read as a single character and turned into a number with val.
        glbSQL = glbSQL & " AND val(mid(cdNivel,1,1)) = Receita.cdCategoriaNivel1 "
        glbSQL = glbSQL & " AND val(mid(cdNivel,2,1)) = Receita.cdCategoriaNivel2 "
        glbSQL = glbSQL & " AND val(mid(cdNivel,3,1)) = Receita.cdCategoriaNivel3 "

        ' A zero digit makes the level a wildcard. If digit 4 is 0, the outer IIF gives 1 and the
        ' row passes. If digit 4 is 2, Receita.cdCategoriaNivel4 must equal 2, or the inner IIF
        ' gives 2 and 1 = 2 drops the row. Level 5 uses the two characters at positions 5 and 6 in
        ' the same way.
        glbSQL = glbSQL & " AND 1 =  IIF (VAL(MID(cdNivel, 4, 1)) > 0, "
        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel4 = VAL(MID(cdNivel, 4, 1)), 1, 2), 1) "

        glbSQL = glbSQL & " AND 1 =  IIF (VAL(MID(cdNivel, 5, 2)) > 0, "
        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel5 = VAL(MID(cdNivel, 5, 2)), 1, 2), 1) "
        ' Levels 6 to 8 are compared only when glfNivel1 is 1 and glfNivel2 is 7. They are read
        ' from the two-character pairs at positions 7, 9 and 11 of cdNivel.
        If glfNivel1 = 1 And glfNivel2 = 7 Then
            glbSQL = glbSQL & "AND 1 =  IIF (VAL(MID(cdNivel, 7, 2)) > 0, "
            glbSQL = glbSQL & "IIF(Receita.cdCategoriaNivel6 = VAL(MID(cdNivel, 7, 2)), 1, 2), 1) "

            glbSQL = glbSQL & "AND 1 =  IIF (VAL(MID(cdNivel, 9, 2)) > 0, "
            glbSQL = glbSQL & "IIF(Receita.cdCategoriaNivel7 = VAL(MID(cdNivel, 9, 2)), 1, 2), 1) "


            glbSQL = glbSQL & "AND 1 =  IIF (VAL(MID(cdNivel, 11, 2)) > 0, "
            glbSQL = glbSQL & "IIF(Receita.cdCategoriaNivel8 = VAL(MID(cdNivel, 11, 2)), 1, 2), 1) "
        End If
        ' The same level pair also limits the account type. When the pair is 1/7, it also limits
        ' the accounts to the listed cdConta values. The second branch repeats this block, so both
        ' halves select the same accounts.
        If glfNivel1 = 1 And glfNivel2 = 1 Then
            glbSQL = glbSQL & " AND idTipo = 1"
        ElseIf glfNivel1 = 1 And glfNivel2 = 7 Then
            glbSQL = glbSQL & " AND idTipo = 2 AND cdConta IN(1,2,3,6,10,11)"
        End If
        ' When IRRF is calculated, account 4 is left out here and in the second branch, and the
        ' separate SELECT added further down supplies it instead.
        If glfCalculaIRRF <> 0 Then
            glbSQL = glbSQL & " AND cdConta <> 4"
        End If

        ' A glfCdUG of 9999 adds no unit filter, so every unit is totalled. Any other value limits
        ' the rows to that single unit.
        If Val(glfCdUG) <> 9999 Then ' É Receita de uma entidade específica
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        ' UNION, not UNION ALL, is used, so a row from this branch is merged with any identical
        ' row from the next one.
        glbSQL = glbSQL & " GROUP BY cdConta "

        'INCLUSÃO DAS RECEITAS DESCONTADAS DO BALANÇO ORÇAMENTÁRIO
        glbSQL = glbSQL & " UNION SELECT cdConta, "
        'REVISÃO PARA IMPLANTAÇÃO DA PREVISÃO ATUALIZADA 07/05/2015 - IF'S TORNARAM-SE IMPORTANTES
        glbSQL = glbSQL & "SUM(CASE WHEN dtAno = " & Year(glbDtMovimento) & " THEN vlInicial ELSE 0 END) As vlPrevista, "

        ' Only rows of the year of glbDtMovimento count toward the current columns. vlPrevista
        ' here comes from vlInicial, with no month limit.
        glbSQL = glbSQL & "SUM(CASE WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE WHEN dtMes between " & Val(glfDtMesInicial) & " and " & Val(glfDtMesFinal) & " THEN vlRealizado ELSE 0 END ELSE 0 END) AS vlArrecadadaBim, "
        glbSQL = glbSQL & "SUM(CASE WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE WHEN dtMes <= " & Val(glfDtMesFinal) & " THEN vlRealizado ELSE 0 END ELSE 0 END) As vlArrecadadaPeriodo, "

        ' The prior-year column takes year minus one, the same months up to glfDtMesFinal, and
        ' vlRealizado net of vlReducao.
        glbSQL = glbSQL & "SUM(CASE WHEN dtAno = " & Year(glbDtMovimento) - 1 & " THEN CASE WHEN dtMes <= " & Val(glfDtMesFinal) & " THEN vlRealizado-vlReducao ELSE 0 END ELSE 0 END) AS vlArrecadadoAnt "
        glbSQL = glbSQL & "FROM RelLRFBalancoOrcamentario, RelLRFRCLAnalitica "
        ' QueryEntidadeLRF is joined only when a unit is chosen. It maps cdEntidade to the
        ' requested cdUnidadeGestora through the conditions added below.
        If Val(glfCdUG) <> 9999 Then 'Entidade especifica
            glbSQL = glbSQL & ", QueryEntidadeLRF "
        End If
        ' This branch matches the codes as text, position by position, between cdNivel and
        ' cdCategoriaEconomica, instead of by separate level columns.
        glbSQL = glbSQL & "WHERE SUBSTRING(CONVERT(VARCHAR,cdNivel), 1,1) = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 1,1) "

        glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,cdNivel), 2,1) = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 2,1) "

        glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,cdNivel), 3,1) = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 3,1) "

        ' As in the first branch, a zero digit, or '00' for the two-character levels, leaves that
        ' level unconstrained.
        glbSQL = glbSQL & " AND 1 =  IIF (SUBSTRING(CONVERT(VARCHAR,cdNivel),4,1) > 0, "
        glbSQL = glbSQL & " IIF(SUBSTRING(CONVERT(VARCHAR,cdNivel), 4,1) = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 4,1), 1, 2), 1) "


        glbSQL = glbSQL & " AND 1 =  IIF (SUBSTRING(CONVERT(VARCHAR,cdNivel),5,2) > 0, "
        glbSQL = glbSQL & " IIF(SUBSTRING(CONVERT(VARCHAR,cdNivel), 5,2) = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 5,2), 1, 2), 1) "

        If glfNivel1 = 1 And glfNivel2 = 7 Then
            glbSQL = glbSQL & " AND 1 =  IIF (SUBSTRING(CONVERT(VARCHAR,cdNivel),7,2) > 0, "
            glbSQL = glbSQL & "IIF(SUBSTRING(CONVERT(VARCHAR,cdNivel), 7,2) = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 7,2), 1, 2), 1) "
            glbSQL = glbSQL & " AND 1 =  IIF (SUBSTRING(CONVERT(VARCHAR,cdNivel),9,2) > 0, "
            glbSQL = glbSQL & "IIF(SUBSTRING(CONVERT(VARCHAR,cdNivel), 9,2) = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 9,2), 1, 2), 1) "
            glbSQL = glbSQL & " AND 1 =  IIF (SUBSTRING(CONVERT(VARCHAR,cdNivel),11,2) > 0, "
            glbSQL = glbSQL & "IIF(SUBSTRING(CONVERT(VARCHAR,cdNivel), 11,2) = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 11,2), 1, 2), 1) "
        End If

        If glfNivel1 = 1 And glfNivel2 = 1 Then
            glbSQL = glbSQL & " AND idTipo = 1"
        ElseIf glfNivel1 = 1 And glfNivel2 = 7 Then
            glbSQL = glbSQL & " AND idTipo = 2 AND cdConta IN(1,2,3,6,10,11)"
        End If
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        ' Only entity codes below 100 are included, whether or not a unit is chosen.
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        If glfCalculaIRRF <> 0 Then
            glbSQL = glbSQL & " AND cdConta <> 4"
        End If
        glbSQL = glbSQL & " GROUP BY cdConta"

        'Correção 07/05/2015
        'Implementação do cálculo do IRRF do Balanço Orçamentário (Notas 14 e 15 da APO e a Nota 16 do Varal)
        'Transferidas outras transferências do BO para o DCL, desta forma estas receitas virão direto da tabela de receita

        If glfCalculaIRRF <> 0 Then 'O cálculo do IRFF só se faz necessário para as transferências RGPS
            'Alterei 020 o cálculo do IRRF para somar o Balanço Orçamentário
            glbSQL = glbSQL & " UNION SELECT 4 as cdConta, "
            ' Unlike the first branch, vlPrevista here sums every month, with no upper month
            ' limit.
            glbSQL = glbSQL & "SUM(VlReceitaPrevista) AS vlPrevista, "
            glbSQL = glbSQL & "SUM(iif(dtMesMovimento Between " & Val(glfDtMesInicial) & " And " & Val(glfDtMesFinal) & " ,VlReceitaArrecadada,0)) AS vlArrecadadaBim, "
            glbSQL = glbSQL & "SUM(iif(dtMesMovimento <= " & Val(glfDtMesFinal) & ",VlReceitaArrecadada,0)) AS vlArrecadadaPeriodo, "
            ' The prior-year value for account 4 comes from a scalar subquery that keeps only
            ' category digits 1, 1, 1, 2 and then 4 in positions 5 to 6. No entity or unit
            ' condition is applied inside it.
            glbSQL = glbSQL & " (SELECT "
            glbSQL = glbSQL & "SUM(CASE WHEN dtAno = " & Year(glbDtMovimento) - 1 & " THEN CASE WHEN dtMes <= " & Val(glfDtMesFinal) & " THEN vlRealizado - vlReducao ELSE 0 END ELSE 0 END) AS vlArrecadadoAnt "
            glbSQL = glbSQL & "FROM RelLRFBalancoOrcamentario "
            glbSQL = glbSQL & "WHERE SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 1,1) = 1"
            glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 2,1) = 1"
            glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 3,1) = 1"
            glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 4,1) = 2"
            glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 5,2) = 4"
            glbSQL = glbSQL & " ) AS vlArrecadadaAnt "
            glbSQL = glbSQL & "FROM Receita, SaldoReceita "
            glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
            ' The current-year values for account 4 take level 1 as either 1 or 7, with the
            ' remaining levels fixed at 1, 1, 2, 4.
            glbSQL = glbSQL & " AND (Receita.cdCategoriaNivel1 = 1 OR Receita.cdCategoriaNivel1 = 7)"
            glbSQL = glbSQL & " AND Receita.cdCategoriaNivel2 = 1"
            glbSQL = glbSQL & " AND Receita.cdCategoriaNivel3 = 1"
            glbSQL = glbSQL & " AND Receita.cdCategoriaNivel4 = 2"
            glbSQL = glbSQL & " AND Receita.cdCategoriaNivel5 = 4"
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
            End If
        End If

        ' The ORDER BY sorts the whole union. The result columns take their names from the first
        ' SELECT.
        glbSQL = glbSQL & " ORDER BY cdConta"

        ' The recordset is left open in snfOutras for the caller. On failure the GoTo reaches the
        ' same end point, so nothing further is reported here.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao_Leitura, glbPlataforma, snfOutras) Then GoTo lCalculaAnaliticas_Fim

lCalculaAnaliticas_Fim:
    End Sub


    ' Rotina de calculo das Outras Receitas
    Private Sub CalculaOutrasReceitas()

        ' Sums the Receita/SaldoReceita revenues per the first four category levels and adds the
        ' matching balance rows by UNION. Level 1 must be 1 or 7 in both branches, and level 2
        ' must be above 3 and not 7.
        glbSQL = "SELECT cdCategoriaNivel1 AS Nivel1, cdCategoriaNivel2 AS Nivel2, cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, "
        'REVISÃO PARA IMPLANTAÇÃO DA PREVISÃO ATUALIZADA 07/05/2015 - IF'S TORNARAM-SE IMPORTANTES
        glbSQL = glbSQL & "SUM(VlReceitaPrevista) AS vlPrevista, "
        glbSQL = glbSQL & "SUM(iif(dtMesMovimento Between " & Val(glfDtMesInicial) & " And " & Val(glfDtMesFinal) & " ,VlReceitaArrecadada,0)) AS vlArrecadadaBim, "
        glbSQL = glbSQL & "SUM(iif(dtMesMovimento <= " & Val(glfDtMesFinal) & ",VlReceitaArrecadada,0)) AS vlArrecadadaPeriodo, 0 AS vlArrecadadaAnt "
        glbSQL = glbSQL & "FROM Receita, SaldoReceita "
        glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL = glbSQL & "AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        ' For example, level 2 values 4, 5, 6, 8 and 9 pass this filter, while 1, 2, 3 and 7 are
        ' excluded.
        glbSQL = glbSQL & "AND cdCategoriaNivel1 IN(1,7) AND (cdCategoriaNivel2 > 3 AND cdCategoriaNivel2 <> 7) "
        If Val(glfCdUG) <> 9999 Then ' É Receita de uma entidade específica
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4 "

        'INCLUSÃO DAS RECEITAS DESCONTADAS DO BALANÇO ORÇAMENTÁRIO
        glbSQL = glbSQL & "UNION SELECT val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) AS Nivel1,  "
        ' Levels are cut from cdCategoriaEconomica by character position. A code starting 1922
        ' gives Nivel1 1, Nivel2 9, Nivel3 2 and Nivel4 2, so its rows line up with the first
        ' branch's groups.
        glbSQL = glbSQL & "val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) AS Nivel2, "
        glbSQL = glbSQL & "val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,1)) AS Nivel3, "
        glbSQL = glbSQL & "val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,4,1)) AS Nivel4, "
        'REVISÃO PARA IMPLANTAÇÃO DA PREVISÃO ATUALIZADA 07/05/2015 - IF'S TORNARAM-SE IMPORTANTES
        glbSQL = glbSQL & "SUM(iif(dtAno = " & Year(glbDtMovimento) & ",vlInicial,0)) As vlPrevista, "
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes between " & Val(glfDtMesInicial) & " and " & Val(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlArrecadadaBim, "
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlArrecadadaPeriodo, "
        ' The prior-year column uses year minus one, months up to glfDtMesFinal, and vlRealizado
        ' minus vlReducao. The current-year columns ignore those rows.
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & ",IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlRealizado-vlReducao,0),0)) AS vlArrecadadaAnt "
        glbSQL = glbSQL & "FROM RelLRFBalancoOrcamentario "
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & ", QueryEntidadeLRF "
        End If
        glbSQL = glbSQL & "WHERE val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) IN(1,7) "
        glbSQL = glbSQL & "AND (val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) > 3 AND val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) <> 7) "
        ' Only balance rows with cdFuncao 0 and a nonzero category code are summed.
        glbSQL = glbSQL & "AND cdFuncao = 0 AND cdCategoriaEconomica <> 0 "
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

        ' The GROUP BY repeats the same extraction expressions, so each group matches one Nivel1
        ' to Nivel4 combination.
        glbSQL = glbSQL & " GROUP BY val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)),  "
        glbSQL = glbSQL & "val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)), "
        glbSQL = glbSQL & "val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,1)), "
        glbSQL = glbSQL & "val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,4,1)) "

        glbSQL = glbSQL & " ORDER BY Nivel1, Nivel2, Nivel3, Nivel4"


        ' The result is ordered by the four levels and left open in snfOutras. A failed open just
        ' ends the routine.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao_Leitura, glbPlataforma, snfOutras) Then GoTo lCalculaOutrasReceitas_Fim

lCalculaOutrasReceitas_Fim:
    End Sub


End Class
