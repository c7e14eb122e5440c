' Builds a revenue report grouped by revenue-nature level and a budget and commitment summary,
' then hands off to the print routine. Each query is assembled in the shared glbSQL string and
' opened as a forward-only recordset: revenue into snpRelatorio, expense into snpDespesa, whose
' totals go into locVlOrcado and locvlEmpenhado. After a log entry is written, report
' configuration 103 fills the loc* layout fields. Printing starts only if at least one recordset
' still has a row. snpRelatorio is left open for ImprimeRelatorio2012, so these steps must run in
' this order.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo12


    ''' <summary>
    ''' Relies on glfCdUG, glfFormaApresentarIntra, glfNivel, glfDataInicial, glfDataFinal,
    ''' glbExercicio and glbPrefixoPPA being set beforehand. If any recordset fails to open, it
    ''' exits with no message and no log entry.
    ''' </summary>
    Private Sub ImprimeModeloAte2012()
        '-----------------------------------------------------
        '   Prepara Relação por Nível
        '-----------------------------------------------------
        glbSQL = ""
        ' The eight level columns are the report's keys. ORDER BY 1..8 at the end sorts the whole
        ' UNION by these positions, so a new column placed ahead of them would change the sort.
        glbSQL = glbSQL & " SELECT dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) cdCategoriaNivel1, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,2 ) cdCategoriaNivel2, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,3 ) cdCategoriaNivel3, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,4 ) cdCategoriaNivel4, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,5 ) cdCategoriaNivel5, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,6 ) cdCategoriaNivel6, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,7 ) cdCategoriaNivel7, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,8 ) cdCategoriaNivel8, "
        ' This condition is tested six times and must give the same result each time. It adds the
        ' Tipo column to both SELECTs and to both GROUP BYs, so the halves of the UNION keep the
        ' same column count. Tipo remaps level 1: 7 becomes 2, 2 becomes 3 and 8 becomes 4, while
        ' 1 stays 1.
        If glfCdUG < 9000 Or glfFormaApresentarIntra = 1 Then ' Orçamento Fiscal ou Seguridade
            glbSQL = glbSQL & "        CASE "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 7 THEN 2 "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 2 THEN 3 "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 8 THEN 4 "
            glbSQL = glbSQL & "          ELSE dbo.Funretornanivel (NR.cdNaturezaReceita, 1) "
            glbSQL = glbSQL & "        END AS Tipo, "
        End If
        ' Forecast is summed here while collected is fixed at 0, and the second half does the
        ' reverse. Each level key can therefore appear as two rows. UNION drops a second row only
        ' when every column matches, for example when a key's forecast and collected are both 0.
        glbSQL = glbSQL & "     Sum (Saldo.RecPrevista) AS RecPrevista, "
        glbSQL = glbSQL & "        0 AS RecArrecad "
        glbSQL = glbSQL & " FROM   " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita  H  "
        glbSQL = glbSQL & "     INNER JOIN "
        glbSQL = glbSQL & "     ( "
        glbSQL = glbSQL & "        SELECT   Receita.idNaturezaReceita, "
        glbSQL = glbSQL & "              Receita.idContaRedutora, "
        glbSQL = glbSQL & "              SaldoReceita.dtMovimento, SaldoReceita.cdUnidadeGestora,"
        ' In deduction mode the net forecast plus its seven deduction columns are summed.
        ' Otherwise only the net forecast is used.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            glbSQL = glbSQL & "              Sum ( vlReceitaPrevistaLiquida ) + Sum ( vlPrevDedRenuncia ) + Sum ( vlPrevDedRestituicao ) + Sum ( vlPrevDedDescontoConcedido ) + Sum ( vlPrevDedCompensacao ) + Sum ( vlPrevDedOutrasDeducoes ) + Sum ( vlPrevDedFUNDEB ) + Sum ( vlPrevDedRetificacao ) AS RecPrevista             "
        Else
            glbSQL = glbSQL & "              Sum ( vlReceitaPrevistaLiquida ) AS RecPrevista             "
        End If
        glbSQL = glbSQL & "        FROM         "
        glbSQL = glbSQL & "           Receita "
        ' Pre-aggregates per nature, reducing-account flag, movement date and management unit.
        ' This lets the outer WHERE filter on date, unit and idContaRedutora.
        glbSQL = glbSQL & "           INNER JOIN DATAVIEW_SALDO_RECEITA SaldoReceita ON Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        glbSQL = glbSQL & "        GROUP BY "
        glbSQL = glbSQL & "              Receita.idNaturezaReceita, "
        glbSQL = glbSQL & "              Receita.idContaRedutora, "
        glbSQL = glbSQL & "              SaldoReceita.dtMovimento, SaldoReceita.cdUnidadeGestora "
        ' H links each balance's nature to a parent in the hierarchy table, and NR is that parent.
        ' A balance is therefore added to every parent row the hierarchy lists for it, capped by
        ' the level filter below.
        glbSQL = glbSQL & "     ) Saldo On Saldo.idNaturezaReceita = H.idNaturezaReceita  "
        glbSQL = glbSQL & "     INNER JOIN DATAVIEW_NATUREZA_RECEITA  NR ON NR.idNaturezaReceita = H.idNaturezaReceitaPai    "
        glbSQL = glbSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel NV ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel  "
        ' glfNivel is concatenated directly. For example, 3 keeps natures whose level number is 1,
        ' 2 or 3.
        glbSQL = glbSQL & " WHERE  Nv.nrNivel <= " & glfNivel

        ' When not consolidated, the unit list string is spliced as is after IN, so it must
        ' already be a parenthesised list.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Saldo.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' The forecast window always starts on 1 January of glbExercicio and runs to glfDataFinal,
        ' giving year to date. The collected half uses glfDataInicial instead.
        glbSQL = glbSQL & "        AND Saldo.dtmovimento BETWEEN '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal)
        ' Only balances with idContaRedutora = 1 are counted, in both halves.
        glbSQL = glbSQL & "        AND Saldo.idContaRedutora = 1 "
        ' Level 1 values 1 and 2 are always kept. Under this condition, 8 is also kept, and so is
        ' 7 unless its level 3 is 90 or 99. For example, 7 with level 3 = 99 is dropped, while 7
        ' with level 3 = 10 stays and gets Tipo 2.
        If glfCdUG < 9000 Or glfFormaApresentarIntra = 1 Then 'Órgão Fiscal e Seguridade
            glbSQL = glbSQL & "  AND ( dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) IN ( 1, 2 ) "
            glbSQL = glbSQL & "  OR (dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) IN ( 7 ) AND dbo.funRetornaNivel(NR.cdNaturezaReceita,3 ) NOT IN ( 90, 99 ) ) "
            glbSQL = glbSQL & "  OR dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) IN ( 8 ) )"
        Else
            glbSQL = glbSQL & "  AND dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) IN ( 1, 2 ) "
        End If
        glbSQL = glbSQL & " GROUP  BY  "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,2 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,3 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,4 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,5 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,6 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,7 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,8 ) "

        ' The CASE has to be repeated in GROUP BY because Tipo is not an aggregate. Removing it
        ' from either place breaks the query.
        If glfCdUG < 9000 Or glfFormaApresentarIntra = 1 Then 'Órgão Fiscal e Seguridade
            glbSQL = glbSQL & "        , CASE "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 7 THEN 2 "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 2 THEN 3 "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 8 THEN 4 "
            glbSQL = glbSQL & "          ELSE dbo.Funretornanivel (NR.cdNaturezaReceita, 1) "
            glbSQL = glbSQL & "        END "
        End If
        ' The second half mirrors the first, except for the amount columns and the date window.
        glbSQL = glbSQL & " UNION  "
        glbSQL = glbSQL & " SELECT dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) cdCategoriaNivel1, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,2 ) cdCategoriaNivel2, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,3 ) cdCategoriaNivel3, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,4 ) cdCategoriaNivel4, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,5 ) cdCategoriaNivel5, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,6 ) cdCategoriaNivel6, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,7 ) cdCategoriaNivel7, "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,8 ) cdCategoriaNivel8, "

        If glfCdUG < 9000 Or glfFormaApresentarIntra = 1 Then 'Órgão Fiscal e Seguridade
            glbSQL = glbSQL & "        CASE "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 7 THEN 2 "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 2 THEN 3 "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 8 THEN 4 "
            glbSQL = glbSQL & "          ELSE dbo.Funretornanivel (NR.cdNaturezaReceita, 1) "
            glbSQL = glbSQL & "        END AS Tipo, "
        End If
        glbSQL = glbSQL & "     0 AS RecPrevista, "
        glbSQL = glbSQL & "        Sum(Saldo.RecArrecad ) AS RecArrecad "
        glbSQL = glbSQL & " FROM   " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita  H  "
        glbSQL = glbSQL & "     INNER JOIN "
        glbSQL = glbSQL & "     ( "
        glbSQL = glbSQL & "        SELECT   Receita.idNaturezaReceita, "
        glbSQL = glbSQL & "              Receita.idContaRedutora, "
        glbSQL = glbSQL & "              SaldoReceita.dtMovimento, SaldoReceita.cdUnidadeGestora, "
        ' Same deduction switch as the forecast, applied to collected amounts and their seven
        ' deduction columns.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            glbSQL = glbSQL & "              Sum ( vlReceitaArrecadadaLiquida   ) + Sum ( vlDedRenuncia ) + Sum ( vlDedRestituicao ) + Sum ( vlDedDescontoConcedido ) + Sum ( vlDedCompensacao ) + Sum ( vlDedOutrasDeducoes ) + Sum ( vlDedFUNDEB ) + Sum ( vlDedRetificacao ) AS RecArrecad              "
        Else
            glbSQL = glbSQL & "              Sum ( vlReceitaArrecadadaLiquida   ) AS RecArrecad              "
        End If
        glbSQL = glbSQL & "        FROM         "
        glbSQL = glbSQL & "           Receita "
        glbSQL = glbSQL & "           INNER JOIN DATAVIEW_SALDO_RECEITA SaldoReceita ON Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        glbSQL = glbSQL & "        GROUP BY "
        glbSQL = glbSQL & "              Receita.idNaturezaReceita, "
        glbSQL = glbSQL & "              Receita.idContaRedutora, "
        glbSQL = glbSQL & "              SaldoReceita.dtMovimento, SaldoReceita.cdUnidadeGestora "
        glbSQL = glbSQL & "     ) Saldo On Saldo.idNaturezaReceita = H.idNaturezaReceita  "
        glbSQL = glbSQL & "     INNER JOIN DATAVIEW_NATUREZA_RECEITA  NR ON NR.idNaturezaReceita = H.idNaturezaReceitaPai    "
        glbSQL = glbSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel NV ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel  "
        glbSQL = glbSQL & " WHERE  "

        glbSQL = glbSQL & "     Nv.nrNivel <= " & glfNivel

        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Saldo.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' Collected uses the selected period, from glfDataInicial to glfDataFinal, unlike the
        ' year-to-date forecast.
        glbSQL = glbSQL & "     AND Saldo.dtmovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal)
        glbSQL = glbSQL & "     AND Saldo.idContaRedutora = 1 "
        If glfCdUG < 9000 Or glfFormaApresentarIntra = 1 Then 'Órgão Fiscal e Seguridade
            glbSQL = glbSQL & "  AND ( dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) IN ( 1, 2 ) "
            glbSQL = glbSQL & "  OR (dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) IN ( 7 ) AND dbo.funRetornaNivel(NR.cdNaturezaReceita,3 ) NOT IN ( 90, 99 ) ) "
            glbSQL = glbSQL & "  OR dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) IN ( 8 ) )"
        Else
            glbSQL = glbSQL & "  AND dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ) IN ( 1, 2 ) "
        End If

        glbSQL = glbSQL & " GROUP  BY  "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,1 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,2 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,3 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,4 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,5 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,6 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,7 ), "
        glbSQL = glbSQL & "     dbo.funRetornaNivel(NR.cdNaturezaReceita,8 ) "

        If glfCdUG < 9000 Or glfFormaApresentarIntra = 1 Then 'Órgão Fiscal e Seguridade
            glbSQL = glbSQL & "        , CASE "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 7 THEN 2 "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 2 THEN 3 "
            glbSQL = glbSQL & "          WHEN dbo.Funretornanivel (NR.cdNaturezaReceita, 1) = 8 THEN 4 "
            glbSQL = glbSQL & "          ELSE dbo.Funretornanivel (NR.cdNaturezaReceita, 1) "
            glbSQL = glbSQL & "        END "
        End If
        glbSQL = glbSQL & " ORDER BY 1,2,3,4,5,6,7,8 "

        ' On failure the routine stops before the expense query runs.
        If Not supCreateRecordset(glbSQL, RecordsetTypeEnum.RsOpenForwardOnly, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDefault, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        glbSQL = ""
        ' Budget = original + supplementary net of reversals − reductions + special +
        ' extraordinary credits, summed year to date.
        glbSQL = glbSQL & " SELECT Sum (vlOrcado + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario) AS Orcado, "
        glbSQL = glbSQL & "        0                                                                                   AS Empenhado "
        glbSQL = glbSQL & " FROM   Despesa "
        glbSQL = glbSQL & "     INNER JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa ON Despesa.cdDespesa = SaldoDespesa.cdDespesa AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        glbSQL = glbSQL & " WHERE  dtMovimento BETWEEN '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal)
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' Two single-row aggregates. The first carries only Orcado and the second only Empenhado,
        ' which is gross committed minus annulled for the period.
        glbSQL = glbSQL & " UNION "
        glbSQL = glbSQL & " SELECT 0                                   AS Orcado, "
        glbSQL = glbSQL & "        Sum (vlEmpenhadoBruto ) - Sum (vlAnuladoMenosEstorno) AS Empenhado "
        glbSQL = glbSQL & " FROM   Despesa "
        glbSQL = glbSQL & "     INNER JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa ON Despesa.cdDespesa = SaldoDespesa.cdDespesa AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        glbSQL = glbSQL & " WHERE  dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal)
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If Not supCreateRecordset(glbSQL, RecordsetTypeEnum.RsOpenForwardOnly, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDefault, glbPlataforma, snpDespesa) Then
            Exit Sub
        End If

        ' Both rows are read and added, so the result does not depend on which row comes first.
        ' Each row has 0 in the column it does not carry. A NULL sum, which occurs when no
        ' movement matches, counts as 0. Example: rows (1000, 0) and (0, 400) give locVlOrcado
        ' 1000 and locvlEmpenhado 400.
        If Not snpDespesa.EOF Then
            locVlOrcado = If(IsNull(snpDespesa("Orcado").Value), 0, snpDespesa("Orcado").Value)
            locvlEmpenhado = If(IsNull(snpDespesa("Empenhado").Value), 0, snpDespesa("Empenhado").Value)
            ' After this MoveNext, snpDespesa stays on its second row if there is one. The EOF
            ' test before printing sees that position.
            snpDespesa.MoveNext()
            If Not snpDespesa.EOF Then
                locVlOrcado = locVlOrcado + snpDespesa("Orcado").Value
                locvlEmpenhado = locvlEmpenhado + If(IsNull(snpDespesa("Empenhado").Value), 0, snpDespesa("Empenhado").Value)
            End If
        End If

        ' Months come from CDate on the filter dates. If the period starts in March and ends in
        ' May, the text is "Relatório: mês 3 a 5". If both dates fall in March, it is "Relatório:
        ' mês 3 " with a trailing space.
        glbServico = "Relatório: mês " & Month(CDate(glfDataInicial)) & If(Val(Month(CDate(glfDataFinal))) <> Val(Month(CDate(glfDataInicial))), " a " & Month(CDate(glfDataFinal)), " ")

        ' The config read and the print happen only when funIncluiLog returns True. Otherwise the
        ' routine ends here.
        If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            glbSQL = " SELECT * "
            glbSQL = glbSQL & " FROM ConfiguracaoRelatorio "
            ' Report configuration 103 is read from the CP database, not the movement database
            ' used above.
            glbSQL = glbSQL & " WHERE ConfiguracaoRelatorio.cdRelatorio = " & 103
            If Not supCreateRecordset(glbSQL, RecordsetTypeEnum.RsOpenForwardOnly, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDefault, glbPlataforma, snpConfiguracaoRelatorio) Then
                Exit Sub
            End If
            ' With no configuration row, the loc* layout fields keep whatever values they already
            ' held.
            If Not snpConfiguracaoRelatorio.EOF Then
                locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
                ' Only idRodape = 1 turns the footer on ("S"). Any other value gives "N".
                locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
            End If

            snpConfiguracaoRelatorio.Close()

            ' Exits with message M1950 only when both recordsets are at EOF at this point. A
            ' revenue row or a remaining expense row is enough to print.
            If snpRelatorio.EOF And snpDespesa.EOF Then
                SULibrary.modSULIB.supSMsgBox("M1950 - Não possui registros a serem impressos!", vbExclamation + vbOKOnly)
                snpDespesa.Close()
                snpRelatorio.Close()
                Exit Sub
            End If
            ' snpDespesa is no longer needed because its totals are already in the loc* variables.
            ' snpRelatorio stays open and unread for ImprimeRelatorio2012.
            snpDespesa.Close()
            ImprimeRelatorio2012()
        End If
    End Sub

End Module
