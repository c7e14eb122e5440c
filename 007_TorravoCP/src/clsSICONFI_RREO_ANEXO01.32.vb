' Builds the SQL text for two revenue row groups of a bimonthly budget execution annex. Each group
' combines balances from DATAVIEW_SALDO_RECEITA with rows from RelLRFBalancoOrcamentario through
' UNION ALL, then sums them again per revenue nature. Both functions read the same global filters:
' the start and end months, the management unit code (9999 leaves out the unit filter), the
' institution code, the year of glbDtMovimento and the prefix placed before the PPA database name.
' A NaturezaReceitaRegraSRV instance supplies the subqueries that decide which natures each group
' skips or keeps. Every row carries a constant inOrdem (2 or 16) that tags its group, and the
' functions only return text.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSULIB
Imports SUControls

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Returns one row per nature of level 3 or less, keyed by the first five characters of its
    ''' code, with the description indented three spaces per level, so level 2 gets six spaces.
    ''' </summary>
    Private Function fun_2018_Receitas_Orcamentarias(parNatureReceitaRegraServico As NaturezaReceitaRegraSRV) As String

        ' The builder is assigned and appended to like a String below and returned as String, so
        ' the method depends on its conversions to and from String.
        Dim strSQL As New VBLibrary.AutoStringBuilder

        strSQL = "SELECT 2 AS inOrdem, LEFT(DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita,5) AS dsLinha, SPACE(nrNivelReceita*3) + dsNaturezaReceita AS dsNaturezaReceita, "
        strSQL &= " SUM(vlPrevisaoInicial) AS vlPrevisaoInicial,"
        strSQL &= " SUM(vlPrevisaoAtualizada) AS vlPrevisaoAtualizada,"
        strSQL &= " SUM(vlReceitaRealizadaNoBimestre) AS vlReceitaRealizadaNoBimestre,"
        ' The CASE avoids division by zero when the updated forecast sums to zero; otherwise the
        ' result is realized times 100 over forecast, e.g. 250 against 1000 gives 25.
        strSQL &= " CASE WHEN SUM(vlPrevisaoAtualizada) = 0 THEN 0 "
        strSQL &= "      ELSE SUM(vlReceitaRealizadaNoBimestre) * 100 / SUM(vlPrevisaoAtualizada) "
        strSQL &= "      END AS vlPercentual_1,"
        strSQL &= " SUM(vlReceitaRealizadaAteBimestre) AS vlReceitaRealizadaAteBimestre,"
        strSQL &= " CASE WHEN SUM(vlPrevisaoAtualizada) = 0 THEN 0 "
        strSQL &= "      ELSE SUM(vlReceitaRealizadaAteBimestre) * 100 / SUM(vlPrevisaoAtualizada) "
        strSQL &= "      END AS vlPercentual_2,"
        ' The balance is forecast minus realized to date: 1000 minus 250 gives 750, and it goes
        ' negative when collection exceeds the forecast.
        strSQL &= " SUM(vlPrevisaoAtualizada) - SUM(vlReceitaRealizadaAteBimestre) AS vlSaldo "
        strSQL &= " FROM ("
        ' First branch: balances are posted on a child nature and rolled up to its parent through
        ' the PPA hierarchy table, so each row is keyed by the parent code.
        strSQL &= " SELECT Natureza.cdNaturezaReceita,"
        strSQL &= " SUM(vlReceitaPrevistaInicialMenosDeducoes)          vlPrevisaoInicial,"
        strSQL &= " SUM(vlReceitaPrevistaLiquida)                       vlPrevisaoAtualizada,"
        ' Only months between the start and end month count toward the bimester column, while the
        ' next column sums every month the WHERE clause admits, giving the figure to date.
        strSQL &= " SUM(CASE WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlReceitaArrecadadaLiquida ELSE 0 END) AS vlReceitaRealizadaNoBimestre,"
        strSQL &= " SUM(vlReceitaArrecadadaLiquida)                     vlReceitaRealizadaAteBimestre "
        strSQL &= " FROM DATAVIEW_NATUREZA_RECEITA Natureza"
        strSQL &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia ON (Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai)"
        strSQL &= " INNER JOIN DATAVIEW_SALDO_RECEITA Saldo "
        strSQL &= " ON ( Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita ) "
        strSQL &= " WHERE MONTH(Saldo.dtMovimento) <= " & glfDtMesFinal
        ' 9999 selects all units, so the unit filter is left out.
        If Val(glfCdUG) <> 9999 Then
            strSQL &= " AND Saldo.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        ' Both branches exclude the natures returned by the service subquery, so the two sources
        ' skip the same set.
        strSQL &= "   AND Hierarquia.idNaturezaReceita NOT IN (" & parNatureReceitaRegraServico.ObterSQLBaseAnexo01RREO & ")"

        strSQL &= " GROUP BY Natureza.cdNaturezaReceita"
        strSQL &= " UNION ALL "

        ' Second branch: RelLRFBalancoOrcamentario rows carry their month in dtMes instead of a
        ' movement date.
        strSQL &= " SELECT Natureza.cdNaturezaReceita,"
        strSQL &= " SUM(vlInicial) As vlPrevisaoInicial, "
        ' Updated forecast comes only from the end month's row, while realized amounts are summed
        ' over month ranges.
        strSQL &= " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) AS vlPrevisaoAtualizada, "
        strSQL &= " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0)) As vlReceitaRealizadaNoBimestre, "
        strSQL &= " SUM(IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0)) AS vlReceitaRealizadaAteBimestre "
        strSQL &= " FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia "
        strSQL &= " INNER JOIN RelLRFBalancoOrcamentario Saldo "
        strSQL &= " ON Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita "
        strSQL &= " INNER JOIN DATAVIEW_NATUREZA_RECEITA Natureza ON Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai "
        ' QueryEntidadeLRF is added as a comma join only for a single unit when the institution is
        ' not 2; both of its join conditions below sit under the same test, so they appear exactly
        ' when the table does.
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            strSQL &= ", QueryEntidadeLRF "
        End If
        strSQL &= " WHERE dtAno = " & Year(glbDtMovimento)
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            strSQL &= " AND Saldo.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        ' Only entities below 100 and rows with cdFuncao 0 are read from this table.
        strSQL &= " AND Saldo.cdEntidade < 100"
        strSQL &= " AND Hierarquia.idNaturezaReceita NOT IN (" & parNatureReceitaRegraServico.ObterSQLBaseAnexo01RREO & ")"
        strSQL &= " AND cdFuncao = 0  "
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            strSQL &= " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        strSQL &= " GROUP BY Natureza.cdNaturezaReceita "
        ' From 2019 on, two more branches take natures whose codes match the LIKE pattern and key
        ' them under codes that begin with 1, so their amounts add into those rows of this group.
        If glbExercicio >= 2019 Then
            strSQL &= " UNION ALL "
            ' Level 1 codes have their first character replaced by 1, and level 2 codes have their
            ' first three replaced by 1.9, so a code starting 2.4 continues under 1.9. Level 7
            ' maps to the masked code built from 199, and any other level yields NULL, which the
            ' final inner join drops.
            strSQL &= " SELECT CASE WHEN nrNivelReceita = 1 then "
            strSQL &= "                  '1' + substring(natureza.cdNaturezaReceita ,2,30) "
            strSQL &= "             WHEN nrNivelReceita = 2 Then "
            strSQL &= "                  '1.9' + substring(natureza.cdNaturezaReceita ,4,30) "
            strSQL &= "             WHEN nrNivelReceita = 7 Then '" & modFuncoesGerais.fugAjustaMascaraNaturezaReceita("199") & "'"
            strSQL &= "             END AS cdNaturezaReceita, "
            strSQL &= " SUM(vlReceitaPrevistaInicialMenosDeducoes)          vlPrevisaoInicial,"
            strSQL &= " SUM(vlReceitaPrevistaLiquida)                       vlPrevisaoAtualizada,"
            strSQL &= " SUM(Case When MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " And " & Val(glfDtMesFinal) & " Then vlReceitaArrecadadaLiquida Else 0 End) As vlReceitaRealizadaNoBimestre,"
            strSQL &= " SUM(vlReceitaArrecadadaLiquida)                     vlReceitaRealizadaAteBimestre "
            strSQL &= " FROM DATAVIEW_NATUREZA_RECEITA Natureza"
            strSQL &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia On (Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai)"
            strSQL &= " INNER JOIN DATAVIEW_SALDO_RECEITA Saldo "
            strSQL &= " On ( Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita ) "
            strSQL &= " WHERE MONTH(Saldo.dtMovimento) <= " & glfDtMesFinal
            If Val(glfCdUG) <> 9999 Then
                strSQL &= " And Saldo.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            strSQL &= " AND Hierarquia.idNaturezaReceita IN ( "
            strSQL &= "                                     SELECT NR.IDNATUREZARECEITA "
            strSQL &= "                                            FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZARECEITA NR "
            strSQL &= "                                           WHERE CDNATUREZARECEITA LIKE '2._._._.__._.[2|4|5|6|7|8|9]%') "
            ' nrNivelReceita is grouped as well because the CASE above reads it.
            strSQL &= " GROUP BY Natureza.cdNaturezaReceita, nrNivelReceita"
            strSQL &= " UNION ALL "

            ' This branch applies the same remapping to RelLRFBalancoOrcamentario rows, using the
            ' second branch's unit, entity and function filters.
            strSQL &= " SELECT CASE WHEN nrNivelReceita = 1 then "
            strSQL &= "                  '1' + substring(natureza.cdNaturezaReceita ,2,30) "
            strSQL &= "             WHEN nrNivelReceita = 2 Then "
            strSQL &= "                  '1.9' + substring(natureza.cdNaturezaReceita ,4,30) "
            strSQL &= "             WHEN nrNivelReceita = 7 Then '" & modFuncoesGerais.fugAjustaMascaraNaturezaReceita("199") & "'"
            strSQL &= "             END AS cdNaturezaReceita, "
            strSQL &= " SUM(vlInicial) As vlPrevisaoInicial, "
            strSQL &= " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) As vlPrevisaoAtualizada, "
            strSQL &= " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " And " & Val(glfDtMesFinal) & ",vlRealizado,0)) As vlReceitaRealizadaNoBimestre, "
            strSQL &= " SUM(IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0)) As vlReceitaRealizadaAteBimestre "
            strSQL &= " FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia "
            strSQL &= " INNER JOIN RelLRFBalancoOrcamentario Saldo "
            strSQL &= " On Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita "
            strSQL &= " INNER JOIN DATAVIEW_NATUREZA_RECEITA Natureza ON Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai "
            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                strSQL &= ", QueryEntidadeLRF "
            End If

            strSQL &= " WHERE dtAno = " & Year(glbDtMovimento)

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                strSQL &= " And Saldo.cdEntidade = QueryEntidadeLRF.cdEntidade "
            End If
            strSQL &= " AND Saldo.cdEntidade < 100"
            strSQL &= " AND Hierarquia.idNaturezaReceita IN ( "
            strSQL &= "                                     SELECT NR.IDNATUREZARECEITA "
            strSQL &= "                                            FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZARECEITA NR "
            strSQL &= "                                           WHERE CDNATUREZARECEITA LIKE '2._._._.__._.[2|4|5|6|7|8|9]%') "
            strSQL &= " AND cdFuncao = 0  "
            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                strSQL &= " And QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            strSQL &= " GROUP BY cdNaturezaReceita, nrNivelReceita "

        End If
        ' The union is joined back to the nature view by code to get level and description, so
        ' only codes that exist there with level 3 or less reach the result.
        strSQL &= " ) ReceitaOrcamentaria INNER JOIN DATAVIEW_NATUREZA_RECEITA"
        strSQL &= "   ON ReceitaOrcamentaria.cdNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita "
        strSQL &= "   WHERE nrNivelReceita <= 3"
        strSQL &= " GROUP BY nrNivelReceita, DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita, dsNaturezaReceita "
        ' A row is kept if any one of its four summed amounts is nonzero.
        strSQL &= " HAVING SUM(vlPrevisaoInicial) <> 0 "
        strSQL &= "     OR SUM(vlPrevisaoAtualizada) <> 0 "
        strSQL &= "     OR SUM(vlReceitaRealizadaNoBimestre) <> 0 "
        strSQL &= "     OR SUM(vlReceitaRealizadaAteBimestre) <> 0 "

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the rows for resources collected in earlier years: level 3 natures chosen by the
    ''' service subquery, keyed by the first five code characters, with only initial and updated
    ''' forecast summed and every realized, percentage and balance column set to zero.
    ''' </summary>
    Private Function fun_2018_Receitas_Recursos_Arrecadados_Exercicios_Anteriores(parNatureReceitaRegraServico As NaturezaReceitaRegraSRV) As String

        ' The SQL is written into the shared glbSQL, so any text held there before the call is
        ' replaced and is also what the caller gets back.
        glbSQL = "SELECT 16 as inOrdem, dsLinha, dsNaturezaReceita, "
        glbSQL &= " SUM(vlPrevisaoInicial) AS vlPrevisaoInicial,"
        glbSQL &= " SUM(vlPrevisaoAtualizada) AS vlPrevisaoAtualizada,"
        glbSQL &= " 0 AS vlReceitaRealizadaNoBimestre,"
        glbSQL &= " 0 AS vlPercentual_1,"
        glbSQL &= " SUM(vlReceitaRealizadaAteBimestre) AS vlReceitaRealizadaAteBimestre,"
        glbSQL &= " 0 AS vlPercentual_2,"
        glbSQL &= " 0 AS vlSaldo "
        glbSQL &= " FROM ("
        glbSQL &= " SELECT LEFT(Natureza.cdNaturezaReceita,5) AS dsLinha,"
        ' Codes starting with 9.9.9 get a fixed label instead of their own description. The second
        ' branch repeats this CASE, so the outer GROUP BY can merge both branches under that
        ' label.
        glbSQL &= " SPACE(3) + CASE WHEN LEFT(Natureza.cdNaturezaReceita,5) = '9.9.9' THEN 'Recursos Arrecadados em Exercícios Anteriores - RPPS' ELSE Natureza.dsNaturezaReceita END AS dsNaturezaReceita,"
        glbSQL &= " SUM(vlReceitaPrevistaInicialMenosDeducoes)          vlPrevisaoInicial,"
        glbSQL &= " SUM(vlReceitaPrevistaLiquida)                       vlPrevisaoAtualizada,"
        ' Realized is zero in both branches, so only the forecast sums decide which rows the
        ' HAVING clause keeps.
        glbSQL &= " 0                                                   vlReceitaRealizadaAteBimestre "
        glbSQL &= " FROM DATAVIEW_NATUREZA_RECEITA Natureza"
        glbSQL &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia ON (Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai)"
        glbSQL &= " INNER JOIN DATAVIEW_SALDO_RECEITA Saldo "
        glbSQL &= " ON ( Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita ) "
        glbSQL &= " WHERE nrNivelReceita = 3"

        ' These are the same month and unit filters as the first branch of
        ' fun_2018_Receitas_Orcamentarias.
        glbSQL &= "   AND MONTH(Saldo.dtMovimento) <= " & glfDtMesFinal
        If Val(glfCdUG) <> 9999 Then
            glbSQL &= " AND Saldo.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL &= "   AND Hierarquia.idNaturezaReceita IN (" & parNatureReceitaRegraServico.ObterSQLBaseReceitasRecursosArrecadadosExerciciosAnteriores & ")"

        glbSQL &= " GROUP BY LEFT(Natureza.cdNaturezaReceita,5),"
        glbSQL &= "          dsNaturezaReceita"
        glbSQL &= " UNION ALL "

        ' The second branch reads RelLRFBalancoOrcamentario and takes the updated forecast only
        ' from the end month's row.
        glbSQL &= " SELECT LEFT(cdNaturezaReceita,5) AS dsLinha,"
        glbSQL &= " SPACE(3) + CASE WHEN LEFT(cdNaturezaReceita,5) = '9.9.9' THEN 'Recursos Arrecadados em Exercícios Anteriores - RPPS' ELSE Natureza.dsNaturezaReceita END AS dsNaturezaReceita, "
        glbSQL &= " SUM(vlInicial) As vlPrevisaoInicial, "
        glbSQL &= " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) AS vlPrevisaoAtualizada, "
        glbSQL &= " 0 AS vlReceitaRealizadaAteBimestre "
        glbSQL &= " FROM DATAVIEW_NATUREZA_RECEITA Natureza"
        glbSQL &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia ON Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai"
        glbSQL &= " INNER JOIN RelLRFBalancoOrcamentario Saldo "
        glbSQL &= " ON Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita "
        ' As in fun_2018_Receitas_Orcamentarias, the QueryEntidadeLRF join and its two conditions
        ' are added under the same test.
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL &= ", QueryEntidadeLRF "
        End If
        glbSQL &= " WHERE nrNivelReceita = 3"

        glbSQL &= "   AND dtAno = " & Year(glbDtMovimento)
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL &= " AND Saldo.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        glbSQL &= " AND Saldo.cdEntidade < 100"
        glbSQL &= " AND Hierarquia.idNaturezaReceita IN (" & parNatureReceitaRegraServico.ObterSQLBaseReceitasRecursosArrecadadosExerciciosAnteriores & ")"
        glbSQL &= " AND cdFuncao = 0  "
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL &= " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL &= " GROUP BY LEFT(cdNaturezaReceita,5), dsNaturezaReceita "
        ' The outer query sums both branches again per five-character line and label, so a nature
        ' found in both sources yields a single row.
        glbSQL &= " ) ReceitaOrcamentaria "
        glbSQL &= " GROUP BY dsLinha, dsNaturezaReceita "
        glbSQL &= " HAVING SUM(vlPrevisaoInicial) <> 0 "
        glbSQL &= "     OR SUM(vlPrevisaoAtualizada) <> 0 "
        glbSQL &= "     OR SUM(vlReceitaRealizadaAteBimestre) <> 0 "

        Return glbSQL
    End Function

End Class
